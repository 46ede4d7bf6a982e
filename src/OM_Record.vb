Imports System.Xml
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONOFRW.FRW.TTDeveloper

''' <summary>
''' The record life cycle that every object manager (OM) shares. A page sends the request XML
''' (entity variables, the DETAIL dataset, ERRMSG); the OM answers String(): (0) "-1" on success,
''' (1) the reply XML with the ERRMSG the page shows.
''' A record is one row of the screen's header table (and its grid rows in the detail tables),
''' keyed by the key columns and by its status: A authorised, U unauthorised, F draft,
''' H a previous authorised version.
''' </summary>
Public MustInherit Class OM_Record
    Public Property ScrXmlCaption As String
    Public Property ScrXmlSchema As String

    Protected ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Protected objXmlMsg As New clsXMLMessage
    Protected objTdll As New StrManip
    Protected ColnEntVar() As Collection
    Protected dsFlds As DataSet
    Protected blnAllowOverride As Boolean
    Private StrRtnErrMsg As Object
    Private StrRowStatus As String = "U"

    Private Shared ReadOnly ArrEntNames() As String = [Enum].GetNames(GetType(enumColnEntVar)).Where(Function(s) s <> "Cnt").ToArray
    Private Shared ReadOnly DicColumns As New System.Collections.Concurrent.ConcurrentDictionary(Of String, List(Of String))

#Region "What each OM declares"
    ''' <summary>The table of the record; its columns take the dsFlds values of the same name.</summary>
    Protected MustOverride ReadOnly Property StrHdrTable As String
    ''' <summary>The key columns of the record (their values come from dsFlds by name).</summary>
    Protected MustOverride ReadOnly Property ArrKeyCols As String()
    ''' <summary>Grid rows kept with the record: dsFlds table, its column with the grid XML, database table[, grid XML table].</summary>
    Protected Overridable ReadOnly Property ArrGrids As String()()
        Get
            Return New String()() {}
        End Get
    End Property

    ''' <summary>
    ''' True when screens with other keys keep their records in the same tables: each screen then
    ''' finds only its own records (the tables have a ScrId column).
    ''' </summary>
    Protected Overridable ReadOnly Property blnByScreen As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>What N answers when a record with the keys exists.</summary>
    Protected Overridable ReadOnly Property StrExistsMsg As String
        Get
            Return "A record with these keys already exists."
        End Get
    End Property

    ''' <summary>Rules checked before a record is confirmed; a message refuses it.</summary>
    Protected Overridable Function FnValidate() As String
        Return ""
    End Function

    ''' <summary>A UI event of the screen; a message refuses it.</summary>
    Protected Overridable Function FnUIEvent(ByVal StrCtlName As String) As String
        Return ""
    End Function

    ''' <summary>What a screen adds to dsFlds once its record is read.</summary>
    Protected Overridable Sub FnAfterLoad(ByVal StrStatus As String)
    End Sub

    ''' <summary>What a screen does to its other tables once its record is confirmed (C); text to add to the message.</summary>
    Protected Overridable Function FnAfterConfirm() As String
        Return ""
    End Function

    ''' <summary>
    ''' What a screen does to its other tables before its record is authorised (A) or rejected (R).
    ''' Deleting a record rejects (R) its pending change and then the record itself, FnPendingRows reading the rows of each;
    ''' FnStatusRows gives the rows of the version that is set aside and of the one that stands.
    ''' </summary>
    Protected Overridable Sub FnBeforeStatus(ByVal StrTag As String)
    End Sub

    ''' <summary>A new record (N) starts with empty grids; a message refuses it.</summary>
    Protected Overridable Function FnOnNew() As String
        For Each ArrGrid As String() In ArrGrids
            FnDsRow(ArrGrid(0))(ArrGrid(1)) = FnGridXml(FnEmptyGrid(ArrGrid), ArrGrid)
        Next
        Return ""
    End Function

    ''' <summary>The screen's processing (E); a message refuses it.</summary>
    Protected Overridable Function FnExecute() As String
        Return "Nothing to process on this screen."
    End Function
#End Region

#Region "Entry points called by the pages"
    Public Function FnInitPage(ByVal StrXml As String, ByVal blnOverride As Boolean) As String()
        Try
            FnReadRequest(StrXml, blnOverride)
            Return FnReply(True, "")
        Catch
            Throw
        End Try
    End Function

    Public Function FnFetchFrmDB(ByVal StrXml As String, ByVal blnOverride As Boolean) As String()
        Try
            FnReadRequest(StrXml, blnOverride)
            Dim StrTag As String = Right(FnEnt("evOprtnTag"), 1)
            Select Case StrTag
                Case "N"
                    If FnKeyMissing() Then Return FnReply(False, "Enter all the key fields.")
                    If FnKeyTaken() Then Return FnReply(False, StrExistsMsg)
                    Dim StrMsg As String = FnOnNew()
                    Return FnReply(StrMsg = "", StrMsg)
                Case "M", "V"
                    If Not FnLoad("A") Then Return FnReply(False, "No authorised record with these keys.")
                    FnSetEnt("evRecModifiedStatus", IIf(FnExists("U"), "Y", ""))
                Case "U"
                    If Not FnLoad("U") Then Return FnReply(False, "No record with these keys is waiting for authorisation.")
                Case "G"
                    If Not FnLoad("F") Then Return FnReply(False, "No draft with these keys.")
                Case "H"
                    If Not FnLoad("H") Then Return FnReply(False, "No previous version of this record.")
                Case Else
                    Return FnReply(False, "Unknown action " & StrTag & ".")
            End Select
            Return FnReply(True, "")
        Catch
            Throw
        End Try
    End Function

    Public Function FnSetToDB(ByVal StrXml As String, ByVal blnOverride As Boolean) As String()
        Try
            FnReadRequest(StrXml, blnOverride)
            Dim StrTag As String = FnEnt("evOprtnTag")
            Dim StrMsg As String
            If "CF".Contains(Right(StrTag, 1)) Then
                If Not "NMG".Contains(Left(StrTag, 1)) Then Return FnReply(False, "Add, modify or resume a draft before saving.")
                If FnKeyMissing() Then Return FnReply(False, "Enter all the key fields.")
            End If
            Select Case Right(StrTag, 1)
                Case "C"
                    If Left(StrTag, 1) = "N" AndAlso FnKeyTaken() Then Return FnReply(False, StrExistsMsg)
                    If Left(StrTag, 1) = "M" AndAlso Not FnExists("A") Then Return FnReply(False, "No authorised record with these keys.")
                    StrMsg = FnValidate()
                    If StrMsg <> "" Then Return FnReply(False, StrMsg)
                    FnDelete("F")
                    FnSave("U")
                    StrMsg = FnAfterConfirm()
                    Return FnReply(True, Trim("Record saved; it waits for authorisation. " & StrMsg), "Process")
                Case "F"
                    FnSave("F")
                    Return FnReply(True, "Draft saved.", "Process")
                Case "A"
                    If Not FnExists("U") Then Return FnReply(False, "No record with these keys is waiting for authorisation.")
                    FnBeforeStatus("A")
                    FnSetStatus("A", "H")
                    FnSetStatus("U", "A")
                    Return FnReply(True, "Record authorised.", "Process")
                Case "R"
                    If Not FnExists("U") Then Return FnReply(False, "No record with these keys is waiting for authorisation.")
                    FnBeforeStatus("R")
                    FnDelete("U")
                    FnSetEnt("evRecStatus", "Rejected")
                    Return FnReply(True, "Record rejected.", "Process")
                Case "E"
                    StrMsg = FnExecute()
                    If StrMsg <> "" Then Return FnReply(False, StrMsg)
                    Return FnReply(True, "Processing done.", "Process")
                Case "P"
                    If Not FnExists("A") AndAlso Not FnExists("U") Then Return FnReply(False, "No record with these keys to print.")
                    dsFlds.Tables("TBLCONTROLDEF").Rows(0)("URL") = "/Includes/TTReport.aspx?TBL=" & StrHdrTable & "&KEY=" & System.Web.HttpUtility.UrlEncode(FnKeyFields())
                    Return FnReply(True, "")
            End Select
            Return FnReply(False, "Unknown action " & StrTag & ".")
        Catch
            Throw
        End Try
    End Function

    Public Function FnDeleteFrmDB(ByVal StrXml As String, ByVal blnOverride As Boolean) As String()
        Try
            FnReadRequest(StrXml, blnOverride)
            If Not FnExists("A") Then Return FnReply(False, "No authorised record with these keys.")
            For Each StrStatus As String In {"U", "A"}
                StrRowStatus = StrStatus
                FnBeforeStatus("R")
            Next
            StrRowStatus = "U"
            FnDelete("A")
            FnDelete("U")
            FnDelete("F")
            Return FnReply(True, "Record deleted.", "Process")
        Catch
            Throw
        End Try
    End Function

    Public Function FnCallFrmUIEvent(ByVal StrXml As String, ByVal StrCtlName As String, ByVal StrEventName As String, ByVal blnOverride As Boolean) As String()
        Try
            FnReadRequest(StrXml, blnOverride)
            Dim StrMsg As String = FnUIEvent(StrCtlName)
            Return FnReply(StrMsg = "", StrMsg)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>The list items of a purpose (text, value) as DataSet XML.</summary>
    Public Function FnRtnListItem(ByVal StrPurpose As String, ByVal StrXml As String, Optional ByVal blnOverride As Boolean = False) As String
        Try
            Dim dsList As New DataSet
            dsList.Tables.Add(ObjWELNONO.FnGetDataTable("SELECT Descr, Value FROM SAM_tGeneral WHERE Purpose = @Purpose ORDER BY SortOrder", "@Purpose", StrPurpose))
            Return dsList.GetXml
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Request and reply"
    Private Sub FnReadRequest(ByVal StrXml As String, ByVal blnOverride As Boolean)
        blnAllowOverride = blnOverride
        ReDim ColnEntVar(ArrEntNames.Length - 1)
        For IntIdx As Integer = 0 To ArrEntNames.Length - 1
            ColnEntVar(IntIdx) = New Collection
            ColnEntVar(IntIdx).Add("", "INNERTEXT")
            ColnEntVar(IntIdx).Add(ArrEntNames(IntIdx), "NAME")
        Next
        dsFlds = Nothing
        objXmlMsg.FnGetEntityXML(StrXml, ColnEntVar, dsFlds, StrRtnErrMsg)
        FnSetEnt("evOMSplValue", "")
        FnSetEnt("evOMSessionValue", "")
    End Sub

    ''' <summary>The reply: status, and the message of the given type (Validations when refused).</summary>
    Protected Function FnReply(ByVal blnSuccess As Boolean, ByVal StrMsg As String, Optional ByVal StrType As String = "Validations") As String()
        Dim StrErr As String = "<ERRMSG></ERRMSG>"
        If StrMsg <> "" Then
            If Not blnSuccess Then StrType = "Validations"
            StrErr = objXmlMsg.FuncAppendMessage(StrErr, "", StrType, StrMsg, "")
        End If
        Return New String() {IIf(blnSuccess, "-1", "0"), objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErr)}
    End Function

    Protected Function FnEnt(ByVal StrName As String) As String
        For Each ColEnt As Collection In ColnEntVar
            If ColEnt("NAME") = StrName Then Return Convert.ToString(ColEnt("INNERTEXT"))
        Next
        Return ""
    End Function

    Protected Sub FnSetEnt(ByVal StrName As String, ByVal StrValue As String)
        For Each ColEnt As Collection In ColnEntVar
            If ColEnt("NAME") = StrName Then
                ColEnt.Remove("INNERTEXT")
                ColEnt.Add(StrValue, "INNERTEXT")
            End If
        Next
    End Sub

    ''' <summary>Row 0 of a dsFlds table.</summary>
    Protected Function FnDsRow(ByVal StrTable As String) As DataRow
        Dim dtRow As DataTable = dsFlds.Tables(StrTable)
        If dtRow.Rows.Count = 0 Then dtRow.Rows.Add(dtRow.NewRow)
        Return dtRow.Rows(0)
    End Function

    ''' <summary>The value of a column in the first dsFlds table that has it; Nothing when none has.</summary>
    Protected Function FnFldVal(ByVal StrCol As String) As String
        For Each dtFlds As DataTable In dsFlds.Tables
            If dtFlds.Columns.Contains(StrCol) Then Return FnDsVal(dtFlds.TableName, StrCol)
        Next
        Return Nothing
    End Function

    ''' <summary>A value of row 0 of a dsFlds table, "" when null.</summary>
    Protected Function FnDsVal(ByVal StrTable As String, ByVal StrCol As String) As String
        Return Trim(Convert.ToString(FnDsRow(StrTable)(StrCol)))
    End Function
#End Region

#Region "Record storage"
    Protected Function FnKeyWhere(ByVal LstParams As List(Of Object)) As String
        Dim StrWhere As String = ""
        For Each StrKey As String In ArrKeyCols
            StrWhere &= " AND " & StrKey & " = @k" & StrKey
            LstParams.Add("@k" & StrKey)
            LstParams.Add(FnFldVal(StrKey))
        Next
        If blnByScreen Then
            StrWhere &= " AND ScrId = @kScrId"
            LstParams.AddRange({"@kScrId", FnEnt("evScrId")})
        End If
        Return StrWhere
    End Function

    ''' <summary>The rows of the record waiting for authorisation (while deleting, of the version being taken back) in one of its tables, with a further condition.</summary>
    Protected Function FnPendingRows(ByVal StrTable As String, ByVal StrWhere As String, ByVal ParamArray ArrMore() As Object) As DataTable
        Return FnVersionRows(StrRowStatus, StrTable, StrWhere, ArrMore)
    End Function

    ''' <summary>
    ''' While the pending change is authorised or taken back, the rows of the authorised record
    ''' (none when the authorised record itself is taken back).
    ''' </summary>
    Protected Function FnAuthorisedRows(ByVal StrTable As String, ByVal StrWhere As String, ByVal ParamArray ArrMore() As Object) As DataTable
        Return FnVersionRows(IIf(StrRowStatus = "U", "A", ""), StrTable, StrWhere, ArrMore)
    End Function

    ''' <summary>
    ''' The rows of the version that authorising (A, the authorised record) or rejecting (R, the pending change) sets aside,
    ''' and of the version that stands after it: a take-back undoes the first and sets the second again as that version set them.
    ''' </summary>
    Protected Function FnStatusRows(ByVal StrTag As String, ByVal StrTable As String, ByVal StrWhere As String, ByVal ParamArray ArrMore() As Object) As DataTable()
        Dim ArrRows As DataTable() = {FnPendingRows(StrTable, StrWhere, ArrMore), FnAuthorisedRows(StrTable, StrWhere, ArrMore)}
        If StrTag = "A" Then Array.Reverse(ArrRows)
        Return ArrRows
    End Function

    Private Function FnVersionRows(ByVal StrStatus As String, ByVal StrTable As String, ByVal StrWhere As String, ByVal ArrMore() As Object) As DataTable
        Dim LstParams As New List(Of Object)(ArrMore) From {"@RowStatus", StrStatus}
        Return ObjWELNONO.FnGetDataTable("SELECT * FROM " & StrTable & " WHERE RecStatus = @RowStatus" & FnKeyWhere(LstParams) & StrWhere, LstParams.ToArray)
    End Function

    Private Function FnKeyMissing() As Boolean
        Return ArrKeyCols.Any(Function(k) FnFldVal(k) = "")
    End Function

    ''' <summary>The key values joined by the GetIt delimiter.</summary>
    Protected Function FnKeyFields() As String
        Return String.Join("/", ArrKeyCols.Select(Function(k) FnFldVal(k)).ToArray)
    End Function

    Protected Function FnExists(ByVal StrStatus As String) As Boolean
        Dim LstParams As New List(Of Object)({"@Status", StrStatus})
        Return CInt(ObjWELNONO.FnExecuteScalar("SELECT COUNT(*) FROM " & StrHdrTable & " WHERE RecStatus = @Status" & FnKeyWhere(LstParams), LstParams.ToArray)) > 0
    End Function

    ''' <summary>An authorised or unauthorised record has the keys.</summary>
    Private Function FnKeyTaken() As Boolean
        Return FnExists("A") OrElse FnExists("U")
    End Function

    ''' <summary>The columns of a table, read once (the schema does not change while the site runs).</summary>
    Private Function FnColumns(ByVal StrTable As String) As List(Of String)
        Return DicColumns.GetOrAdd(StrTable, Function(t) ObjWELNONO.FnGetDataTable("PRAGMA table_info(" & t & ")").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("name"))).ToList)
    End Function

    ''' <summary>Writes the record from dsFlds with the given status, replacing the one it had.</summary>
    Private Sub FnSave(ByVal StrStatus As String)
        FnDelete(StrStatus)
        Dim LstKeys As New List(Of Object)
        Dim IntVersion As Integer = CInt(ObjWELNONO.FnExecuteScalar("SELECT IFNULL(MAX(Version), 0) + 1 FROM " & StrHdrTable & " WHERE 1 = 1" & FnKeyWhere(LstKeys), LstKeys.ToArray))
        Dim dicStatus As New Dictionary(Of String, Object) From {
            {"RecStatus", StrStatus}, {"Version", IntVersion}, {"KeyFields", FnKeyFields()},
            {"ModifiedBy", FnEnt("evUsrId")}, {"ModifiedDate", FnEnt("evDateTime")}, {"ScrId", FnEnt("evScrId")}}
        FnInsertRow(StrHdrTable, Nothing, dicStatus)
        For Each ArrGrid As String() In ArrGrids
            Dim dsGrid As DataSet = objTdll.FnXMLToDS(FnDsVal(ArrGrid(0), ArrGrid(1)), "")
            If dsGrid.Tables.Count = 0 Then Continue For
            For Each StrKey As String In ArrKeyCols
                dicStatus(StrKey) = FnFldVal(StrKey)
            Next
            For Each rowGrid As DataRow In dsGrid.Tables(0).Rows
                FnInsertRow(ArrGrid(2), rowGrid, dicStatus)
            Next
        Next
        FnSetEnt("evRecStatus", FnStatusName(StrStatus))
    End Sub

    Private Sub FnInsertRow(ByVal StrTable As String, ByVal rowData As DataRow, ByVal dicFixed As Dictionary(Of String, Object))
        Dim LstCols As New List(Of String)
        Dim LstParams As New List(Of Object)
        For Each StrCol As String In FnColumns(StrTable)
            Dim StrFldVal As String = If(rowData Is Nothing, FnFldVal(StrCol), Nothing)
            If dicFixed.ContainsKey(StrCol) Then
                LstParams.AddRange({"@" & StrCol, dicFixed(StrCol)})
            ElseIf StrFldVal IsNot Nothing Then
                LstParams.AddRange({"@" & StrCol, StrFldVal})
            ElseIf rowData IsNot Nothing AndAlso rowData.Table.Columns.Contains(StrCol) Then
                ' A grid cell read back from the page holds "&nbsp;" when it was empty.
                LstParams.AddRange({"@" & StrCol, Replace(Convert.ToString(rowData(StrCol)), "&nbsp;", "")})
            Else
                Continue For
            End If
            LstCols.Add(StrCol)
        Next
        ObjWELNONO.FnExecuteNonQuery("INSERT INTO " & StrTable & " (" & String.Join(", ", LstCols) & ") VALUES (@" & String.Join(", @", LstCols) & ")", LstParams.ToArray)
    End Sub

    Private Sub FnDelete(ByVal StrStatus As String)
        For Each StrTable As String In FnRecordTables()
            Dim LstParams As New List(Of Object)({"@Status", StrStatus})
            ObjWELNONO.FnExecuteNonQuery("DELETE FROM " & StrTable & " WHERE RecStatus = @Status" & FnKeyWhere(LstParams), LstParams.ToArray)
        Next
    End Sub

    Private Sub FnSetStatus(ByVal StrFrom As String, ByVal StrTo As String)
        For Each StrTable As String In FnRecordTables()
            Dim LstParams As New List(Of Object)({"@From", StrFrom, "@To", StrTo, "@By", FnEnt("evUsrId"), "@Date", FnEnt("evDateTime")})
            Dim StrSet As String = IIf(StrTable = StrHdrTable, ", ModifiedBy = @By, ModifiedDate = @Date", "")
            ObjWELNONO.FnExecuteNonQuery("UPDATE " & StrTable & " SET RecStatus = @To" & StrSet & " WHERE RecStatus = @From" & FnKeyWhere(LstParams), LstParams.ToArray)
        Next
        If StrTo <> "H" Then FnSetEnt("evRecStatus", FnStatusName(StrTo))
    End Sub

    Private Function FnRecordTables() As List(Of String)
        Dim LstTables As New List(Of String) From {StrHdrTable}
        For Each ArrGrid As String() In ArrGrids
            LstTables.Add(ArrGrid(2))
        Next
        Return LstTables
    End Function

    ''' <summary>Reads the record with the given status (the latest version) into dsFlds.</summary>
    Protected Function FnLoad(ByVal StrStatus As String) As Boolean
        Dim LstParams As New List(Of Object)({"@Status", StrStatus})
        Dim dtHdr As DataTable = ObjWELNONO.FnGetDataTable("SELECT * FROM " & StrHdrTable & " WHERE RecStatus = @Status" & FnKeyWhere(LstParams) & " ORDER BY Version DESC LIMIT 1", LstParams.ToArray)
        If dtHdr.Rows.Count = 0 Then Return False
        Dim rowHdr As DataRow = dtHdr.Rows(0)
        ' The record's values go to every dsFlds table that shows them (an entry row repeats some).
        For Each dtFlds As DataTable In dsFlds.Tables
            FnCopyRow(rowHdr, FnDsRow(dtFlds.TableName))
        Next
        For Each ArrGrid As String() In ArrGrids
            LstParams = New List(Of Object)({"@Status", StrStatus, "@Version", rowHdr("Version")})
            Dim dtGrid As DataTable = ObjWELNONO.FnGetDataTable("SELECT * FROM " & ArrGrid(2) & " WHERE RecStatus = @Status AND Version = @Version" & FnKeyWhere(LstParams) & " ORDER BY rowid", LstParams.ToArray)
            FnDsRow(ArrGrid(0))(ArrGrid(1)) = FnGridXml(dtGrid, ArrGrid)
        Next
        FnSetEnt("evRecStatus", FnStatusName(StrStatus))
        FnSetEnt("evModifiedBy", Convert.ToString(rowHdr("ModifiedBy")))
        FnSetEnt("evModifiedDate", Convert.ToString(rowHdr("ModifiedDate")))
        FnAfterLoad(StrStatus)
        Return True
    End Function

    ''' <summary>
    ''' Grid rows as the grid XML the pages bind, with its schema (without the life cycle columns);
    ''' the table is named by the grid's fourth entry, else "Table".
    ''' </summary>
    Protected Function FnGridXml(ByVal dtGrid As DataTable, Optional ByVal ArrGrid As String() = Nothing) As String
        For Each StrCol As String In {"RecStatus", "Version", "KeyFields"}
            If dtGrid.Columns.Contains(StrCol) Then dtGrid.Columns.Remove(StrCol)
        Next
        ' An empty value is written as an empty element, so that a page that reads the XML back
        ' without its schema still finds every column.
        For Each rowGrid As DataRow In dtGrid.Rows
            For Each colGrid As DataColumn In dtGrid.Columns
                If IsDBNull(rowGrid(colGrid)) AndAlso colGrid.DataType Is GetType(String) Then rowGrid(colGrid) = ""
            Next
        Next
        Dim dsGrid As New DataSet
        Dim swGrid As New IO.StringWriter
        dtGrid.TableName = If(ArrGrid IsNot Nothing AndAlso ArrGrid.Length > 3, ArrGrid(3), "Table")
        If dtGrid.DataSet IsNot Nothing Then dtGrid.DataSet.Tables.Remove(dtGrid)
        dsGrid.Tables.Add(dtGrid)
        dsGrid.WriteXml(swGrid, XmlWriteMode.WriteSchema)
        Return swGrid.ToString
    End Function

    ''' <summary>A grid with the columns of its database table and no rows.</summary>
    Protected Function FnEmptyGrid(ByVal ArrGrid As String()) As DataTable
        Return ObjWELNONO.FnGetDataTable("SELECT * FROM " & ArrGrid(2) & " WHERE 0 = 1")
    End Function

    ''' <summary>The rows of a grid's XML; an empty grid when it holds none.</summary>
    Protected Function FnGridRows(ByVal ArrGrid As String()) As DataTable
        Dim dsGrid As DataSet = objTdll.FnXMLToDS(FnDsVal(ArrGrid(0), ArrGrid(1)), "")
        Return IIf(dsGrid.Tables.Count > 0, dsGrid.Tables(0), FnEmptyGrid(ArrGrid))
    End Function

    ''' <summary>
    ''' Puts the entry row (row 0 of a dsFlds table) into a grid: as a new row numbered after the
    ''' others, or in place of the row with the entry's Rownum. Columns the entry row lacks take
    ''' the record's values of that name. Nothing when the row to replace is not in the grid.
    ''' </summary>
    Protected Function FnPutGridRow(ByVal ArrGrid As String(), ByVal StrEntryTable As String, ByVal blnReplace As Boolean) As DataTable
        Dim dtRows As DataTable = FnGridRows(ArrGrid)
        Dim rowGrid As DataRow
        If blnReplace Then
            rowGrid = dtRows.Select("Rownum = '" & FnDsVal(StrEntryTable, "Rownum").Replace("'", "") & "'").FirstOrDefault
            If rowGrid Is Nothing Then Return Nothing
        Else
            rowGrid = dtRows.NewRow
            rowGrid("Rownum") = CStr(dtRows.Rows.Count + 1)
            dtRows.Rows.Add(rowGrid)
        End If
        For Each colGrid As DataColumn In dtRows.Columns
            If colGrid.ColumnName = "Rownum" Then Continue For
            Dim StrValue As String = If(dsFlds.Tables(StrEntryTable).Columns.Contains(colGrid.ColumnName), FnDsVal(StrEntryTable, colGrid.ColumnName), FnFldVal(colGrid.ColumnName))
            If StrValue IsNot Nothing Then rowGrid(colGrid) = StrValue
        Next
        Return dtRows
    End Function

    Private Sub FnCopyRow(ByVal rowFrom As DataRow, ByVal rowTo As DataRow)
        For Each colTo As DataColumn In rowTo.Table.Columns
            If rowFrom.Table.Columns.Contains(colTo.ColumnName) AndAlso Not IsDBNull(rowFrom(colTo.ColumnName)) _
                    AndAlso (colTo.DataType Is GetType(String) OrElse Convert.ToString(rowFrom(colTo.ColumnName)) <> "") Then
                rowTo(colTo) = rowFrom(colTo.ColumnName)
            End If
        Next
    End Sub

    Private Function FnStatusName(ByVal StrStatus As String) As String
        Select Case StrStatus
            Case "A" : Return "Authorised"
            Case "U" : Return "Unauthorised"
            Case "F" : Return "Draft"
            Case Else : Return "History"
        End Select
    End Function
#End Region
End Class
