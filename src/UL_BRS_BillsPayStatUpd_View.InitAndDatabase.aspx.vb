' Page setup and data-access helpers for an ASP.NET page. They rebuild a pipe-delimited header of
' menu, screen, menu-path and access-rights values, restore key fields and the toolbar mode from
' session strings, and turn a task-group table into client script. They also carry the page's
' dataset to and from a backend object. FnInitScrSessions must build the header in
' HdnPageQryStrVal before FnGetItAction runs, because FnGetItAction takes the screen ID from it to
' form session keys. Every database method follows one order: copy controls into dsFlds with
' FnAssignToDataset, stamp evDateTime, serialize dsFlds for objOMan, parse the reply's second
' element back into dsFlds, and return its first element as the message.
Imports System.Xml
Imports TTDateWeb
Imports TTtext

Partial Public Class UL_BRS_BillsPayStatUpd_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Builds the header as MENUID|SCRID|MENUPATH|ACCESSRIGHTS. Each part comes from the query
    ''' string when present, or else is carried over from the header kept in the hidden field from
    ''' the previous request.
    ''' </summary>
    Private Function FnInitScrSessions()
        Dim StrPageQryStr As String

        Try
            ' The old header is captured before the hidden field is overwritten, because each
            ' else-branch below still has to read parts from it.
            StrPageQryStr = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrPageQryStr, EnumHdrEntities.MENUID) & "|"
            End If
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrPageQryStr, EnumHdrEntities.SCRID) & "|"
            End If
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrPageQryStr, EnumHdrEntities.MENUPATH) & "|"
            End If
            If Request.QueryString("ACR") <> "" Then
                ' The access-rights part is last, so no trailing pipe follows it.
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrPageQryStr, EnumHdrEntities.ACCESSRIGHTS)
            End If

            ' HdnStrTag changes only when the new header has non-empty access rights; otherwise it
            ' keeps its earlier value.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Ctrl is late-bound, so any object with a Checked property works; an object without one
    ''' raises a runtime error that is rethrown. Checked maps to "Y" and unchecked to "N".
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            ' Only an exact uppercase "Y" checks the control; "y", "" or any other value clears
            ' it.
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns DBNull into "" for "String" and into 0 for the four numeric type names; the type name
    ''' is trimmed and compared case-insensitively. Any other type name leaves DBNull unchanged.
    ''' Every line break is then stripped and the result trimmed, so "ab" &amp; vbCrLf &amp; " c "
    ''' becomes "ab c", and a numeric null comes back as "0".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Dim StrTypeUC As String
        Try
            StrTypeUC = UCase(Trim(StrType))
            Select Case StrTypeUC
                Case UCase("String")
                    If IsDBNull(strValue) = True Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) = True Then
                        strValue = 0
                    End If
            End Select
            strValue = Replace(strValue, Chr(13) & Chr(10), "")
            strValue = Replace(strValue, Chr(13), "")
            strValue = Replace(strValue, Chr(10), "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    Private Function FnVerifyChildPage()
        Try
            ' A missing CHILD parameter means not a child page. Only "YES" or "NO" change the
            ' flag; any other value leaves IsChildPage as it was.
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            Else
                If Request.QueryString("CHILD") = "YES" Then
                    IsChildPage = True
                ElseIf Request.QueryString("CHILD") = "NO" Then
                    IsChildPage = False
                End If
            End If

            ' The flag is kept in ViewState so later postbacks, which may lack the query string,
            ' can still read it.
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Acts only when both session entries, keyed by this screen's ID plus a suffix, exist. It then
    ''' copies the stored toolbar action into evOprtnTag and restores the key fields and mode from
    ''' the CALLED string.
    ''' </summary>
    Private Function FnGetItAction()
        Dim strPrimaryKey As String

        Try
            strPrimaryKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strPrimaryKey & "PrntTlBarAXN") IsNot Nothing Then
                If Session(strPrimaryKey & "CALLED") IsNot Nothing Then

                    FnChangeColValues("evOprtnTag", Session(strPrimaryKey & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(strPrimaryKey & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Emits one FnTaskGroupsProp call per TBLOMTASK row with a non-empty CTLID, passing the flags
    ''' lowercased. Rows without a CTLID are skipped entirely, including their focus target. With no
    ''' qualifying rows the result stays Nothing, which VB treats as equal to "".
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Dim Counter As Integer
        Dim strScript As String
        Dim strCtrlID As String
        Dim strEnable As String
        Dim strVISIBLE As String
        Dim strReadOnly As String
        Dim strFocusToCtrl As String
        Dim strRowHide As String
        Dim strClearCtl As String
        Try
            For Counter = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(Counter)
                    strCtrlID = ""
                    strCtrlID = Trim(FnChkDBNull(.Item("CTLID"), "String"))
                    strEnable = LCase(Trim(FnChkDBNull(.Item("ENABLE"), "String")))
                    strVISIBLE = LCase(Trim(FnChkDBNull(.Item("VISIBLE"), "String")))
                    strReadOnly = LCase(Trim(FnChkDBNull(.Item("READONLY"), "String")))
                    strRowHide = LCase(Trim(FnChkDBNull(.Item("ROWHIDE"), "String")))
                    strClearCtl = LCase(Trim(FnChkDBNull(.Item("CLEARCTL"), "String")))
                    strFocusToCtrl = Trim(FnChkDBNull(.Item("FOCUSTOCTRL"), "String"))
                    If strCtrlID <> "" Then
                        strScript = strScript & "FnTaskGroupsProp('" & strCtrlID & "','" & strEnable & "','" & strVISIBLE & "','" & strReadOnly & "','" & strRowHide & "','" & strClearCtl & "')" & vbCrLf
                        ' When several rows name a focus control, each one overwrites
                        ' ViewState("FocusToCtrl"), so the last row's control is the one stored.
                        If strFocusToCtrl <> "" Then
                            ViewState("FocusToCtrl") = strFocusToCtrl
                            Me.SetFocus(strFocusToCtrl)
                        End If
                    End If
                End With
            Next
            Return strScript
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The generated script is saved in ViewState either way. Only the second argument to
    ''' ProcRegStartOMTask changes, set True when the "OMTask" startup key is already registered.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Dim StrScript As String
        Try

            StrScript = FnOMTaskGroupsProp(dsFlds)
            If StrScript <> "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = StrScript
                    ProcRegStartOMTask(StrScript, False)
                Else
                    ViewState("OMTaskGroup") = StrScript
                    ProcRegStartOMTask(StrScript, True)
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the DETAIL/Table row whose PageCtlName equals StrName and overwrites that row's first
    ''' PageCtlCaption with ResValue, changing xmlDoc in place. ResValue is returned only when a
    ''' caption was actually written; otherwise strCaptn comes back unchanged.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, _
                            ByVal StrName As String, ByVal ResValue As String) As String

        Dim isCaptionSet As Boolean
        Dim CapAttrNodes As XmlNodeList
        Dim node As XmlNode
        Dim qryStr As String
        Try
            isCaptionSet = False

            ' In VB an empty string compares equal to Nothing, so an empty ResValue also skips the
            ' lookup.
            If ResValue <> Nothing Then
                'given only detail section here so corresponding caption tag is of no
                'use qdded below for that purpose(to fetch pagectlname)
                qryStr = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                node = xmlDoc.SelectSingleNode(qryStr)
                If Not IsNothing(node) Then
                    CapAttrNodes = node.ParentNode.SelectNodes("PageCtlCaption")
                    If CapAttrNodes.Count > 0 Then
                        CapAttrNodes.Item(0).InnerText = ResValue
                        isCaptionSet = True
                    End If
                End If
            End If

            If isCaptionSet = True Then
                Return ResValue
            Else
                Return strCaptn
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits evOMSessionValue on commas into key|value pairs and copies each pair into Session.
    ''' For example, "K1|V1,K2|V2" sets Session("K1") to "V1" and Session("K2") to "V2". Empty
    ''' entries and entries with an empty key are skipped. An entry without "|" has no element 1,
    ''' and the resulting error is rethrown.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Dim strKeyValue() As String
        Dim IncrCtr, ubndCtr As Integer
        Dim strSessKey() As String
        Try
            If FnRtnColValue("evOMSessionValue") <> "" Then
                strKeyValue = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                ubndCtr = strKeyValue.Length - 1
                For IncrCtr = 0 To ubndCtr
                    If strKeyValue(IncrCtr) <> "" Then
                        ReDim strSessKey(2)
                        strSessKey = FnSplit(strKeyValue(IncrCtr), "|")
                        If strSessKey(0) <> "" Then
                            Session(strSessKey(0)) = strSessKey(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function


    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID

                Case Else

            End Select
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Moves a pending toolbar change, kept as text split on "#" whose first part is a mode,
    ''' between HdnDynTlBrChange and ViewState("DynTlBar"). Normally it parks the change in
    ''' ViewState when its mode differs from ToolTxt; on the error path it restores the change only
    ''' when the modes match. Example: hidden "A#x" with ToolTxt "M" is parked; a later error call
    ''' with ToolTxt "A" puts "A#x" back.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Dim DynTaskToolValue() As String
        Dim MyDynTaskToolValue() As String
        Try
            If IsFrmErrMsg = False Then
                If HdnDynTlBrChange.Value <> "" Then
                    DynTaskToolValue = Split(HdnDynTlBrChange.Value, "#")
                    If DynTaskToolValue(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If

            Else
                If ViewState("DynTlBar") <> "" Then
                    MyDynTaskToolValue = Split(ViewState("DynTlBar"), "#")
                    If MyDynTaskToolValue(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Parts 0 and 1 of KeyWords are not read here. Parts 3 to 7 fill TXTBrID, TXTBRSPrdID,
    ''' TXTBRSAcctId, TTDFromDate and TTDToDate in that order, and part 2 selects the mode. The loop
    ''' stops at the last part present, so a shorter string fills fewer fields and parts after 7 are
    ''' ignored.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Dim IncrCtr, ubndCtr As Integer
        Dim StrParam() As String
        Dim ForProperty As String
        Try
            StrParam = Split(KeyWords, StrSeperator)
            ubndCtr = StrParam.Length - 1
            For IncrCtr = 3 To ubndCtr
                Select Case IncrCtr
                    Case 3
                        TXTBrID.Text = StrParam(3).ToString
                    Case 4
                        TXTBRSPrdID.Text = StrParam(4).ToString
                    Case 5
                        TXTBRSAcctId.Text = StrParam(5).ToString
                    Case 6
                        TTDFromDate.Text = StrParam(6).ToString
                    Case 7
                        TTDToDate.Text = StrParam(7).ToString

                End Select
            Next
            If StrParam.Length > 2 Then
                ForProperty = StrParam(2)
                Select Case ForProperty
                    ' Mode "C" is stored as "C", but the toolbar actions are run as "M".
                    Case "C"
                        ToolTxt.Value = StrParam(2)
                        FnToolbarActions("M", True)

                    ' An empty mode part becomes "Z", the same mode used when the string is too
                    ' short.
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)

                    Case Else
                        ToolTxt.Value = StrParam(2)
                        FnToolbarActions(ToolTxt.Value, True)

                End Select
            Else
                ' A string with fewer than three parts sets "Z" without running the toolbar actions.
                ToolTxt.Value = "Z"
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Stores the first letter of the current operation, with "G" mapped to "N", in
    ''' Session("ParentPgAction"). ViewState("OprtnTagTemp") takes priority over the evOprtnTag
    ''' column; an empty value there counts as Nothing and falls through to the column.
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(FnRtnColValue("evOprtnTag"), 1)
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnRetSessionVar()
        Try

            ' A screen of type "V" is always forced to "V", whatever the session holds.
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else

                ToolTxt.Value = Session("ParentPgAction")

            End If
            ' The mode is written to evOprtnTag before FnAssignToDataset so the dataset carries
            ' the restored mode.
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
            Exit Function
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Saves through objOMan.FnSetToDB. The reply array holds the message at index 0 and the result
    ''' XML at index 1.
    ''' </summary>
    Public Function FnSaveValues()
        Dim StrStorFMsg() As String
        Try
            FnAssignToDataset()
            ' The timestamp is the date in Global_asax.DateFormat, two spaces, then the time of
            ' day.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrStorFMsg = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            'Generate Ctrl array from Output XML Message
            objXmlMsg.FuncGetXMLString(StrStorFMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Return Messagge from OM
            Return StrStorFMsg(0)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fetches through FnFetchFrmDB. The request is built only from ColnEntVar and dsFlds, so what
    ''' is fetched depends on the fields set there beforehand, such as evOprtnTag.
    ''' </summary>
    Public Function FnRetValues() As String
        Dim StrStorFMsg() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrStorFMsg = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            'Generate Ctrl array from Output XML Message
            objXmlMsg.FuncGetXMLString(StrStorFMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Return Messagge from OM
            Return (StrStorFMsg(0))
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same body as FnRetValues; what it fetches differs only through the values already in
    ''' ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Dim StrStorFMsg() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrStorFMsg = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            'Generate Ctrl array from Output XML Message
            objXmlMsg.FuncGetXMLString(StrStorFMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Return Messagge from OM
            Return (StrStorFMsg(0))
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same body as FnRetValues; which records come back depends only on the values already in
    ''' ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Dim StrStorFMsg() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrStorFMsg = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            'Generate Ctrl array from Output XML Message
            objXmlMsg.FuncGetXMLString(StrStorFMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Return Messagge from OM
            Return (StrStorFMsg(0))
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same body as FnRetValues; the draft request is told apart only by the values already in
    ''' ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Dim StrStorFMsg() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrStorFMsg = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            'Generate Ctrl array from Output XML Message
            objXmlMsg.FuncGetXMLString(StrStorFMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Return Messagge from OM
            Return (StrStorFMsg(0))
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Deletes through FnDeleteFrmDB, using the same request and reply handling as the other data
    ''' methods.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Dim StrStorFMsg() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            StrStorFMsg = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            'Generate Ctrl array from Output XML Message
            objXmlMsg.FuncGetXMLString(StrStorFMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Return Messagge from OM
            Return (StrStorFMsg(0))
        Catch
            Throw
        End Try
    End Function


End Class
