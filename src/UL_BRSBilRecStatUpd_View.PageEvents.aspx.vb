Imports System.Xml
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_BRSBilRecStatUpd_View
    Inherits System.Web.UI.Page

#Region "Page Events"

    ''' <summary>
    ''' Any failure while setting up components is published, turned into a message through
    ''' TTException.GetErrMsg with strlang and stored under TTErrMsg in session, and the browser is
    ''' sent to the shared error page. Page_Load and Page_PreRender use the same three steps.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Err.Number and Err.Description are the VB Err object's values for the exception just
            ' caught, so they describe the same failure as ex.
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Opened with a stored tag starting with V, the page shows the dataset stored under the screen
    ''' id (the Add page's or its own); otherwise it starts empty and calls FnInitPage.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The client timer calls FnSessionEnded after 60 * 60 * 1000 = 3,600,000 ms, which is
            ' one hour. The script is registered on every load, so each render gets a fresh timer.
            Dim sbChkJs As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & 60 * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", sbChkJs)

            ' Session returns an Object, and with late binding a missing value compares equal to
            ' an empty string. Both cases therefore open the login page through client script and
            ' end the load before any menu check or state restore.
            If Session("evUsrId") = "" Then
                Dim strLoginWdwScript As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strLoginWdwScript)
                Exit Sub
            End If

            ' On first load the child flag is read from CHILD and the hidden MID|SCR|MPT|ACR value
            ' is rebuilt from the query string. Postbacks take the child flag back from ViewState,
            ' where FnVerifyChildPage saved it.
            If Not (IsPostBack) Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = CBool(ViewState("IsChildPage"))
            End If
            ' The session id is copied under UNQID on each load. The menu check and the audit
            ' calls pass it as their first argument.
            Session("UNQID") = Session.SessionID

            ' FuncisMnuValid gets the session id, the user, the menu id from slot 1 of the hidden
            ' value, the date plus time of day, the branch and the job role. A first element of
            ' "-1" lets the load go on; any other value ends it below.
            Dim strRtnArray() As String = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay().ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            If strRtnArray(0) <> "-1" Then
                If (ViewState("IsFromPostBack") = "True") Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = strRtnArray(1)
                    FnShowMsgPage("PB", False)
                    Exit Sub
                End If
            End If
            ' A screen type left in session by another page is moved into ViewState and the hidden
            ' field. The session entry is then cleared, so the type applies to one load only.
            If (Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "") Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            ' Entity values and the dataset are restored from storage before anything below reads
            ' evOprtnTag.
            GetEntColFrmStorage()
            ProcRefreshSessions()
            If Not (IsPostBack) Then
                ' For a child page BtnParent keeps its state; later steps show BtnParent on child
                ' pages and BtnClose on top-level pages in non-view modes.
                If Not IsChildPage Then BtnParent.Visible = False
                BtnClose.Visible = False
                ' Any tag not starting with V starts with a fresh dataset and fresh entity
                ' variables. A V tag reloads the dataset already stored in session.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()

                ' Captions are built as XML, overwritten from resources by ProcAsgnValToCaptn,
                ' then kept on objOMan and in ViewState. Postbacks reuse them from ViewState
                ' without rebuilding.
                StrXmlCaption = FnXMLforCaption()
                Dim xmlCaptionDoc As New XmlDocument
                xmlCaptionDoc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(xmlCaptionDoc)
                StrXmlCaption = xmlCaptionDoc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption

                ' The dataset schema is kept the same way. The object manager calls below parse
                ' each returned XML string against StrDetXmlSchema.
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                ' One PageLoad audit row is written per first load; postbacks write none.
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                ' View-mode opening runs only after captions and schema have been put on objOMan.
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' BtnTriggered is removed before it is acted on, so it drives at most one load.
                If Not (Session("BtnTriggered") Is Nothing) Then
                    ' FnGetItAction needs the PrntTlBarAXN and CALLED keys for this screen.
                    ' PreRender removes them only after this load has used them.
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        Dim sPrntBtnTriggered As String
                        ' The parent's last toolbar action is kept under screen id plus
                        ' PrntTlBarAXN. With no value the load exits here, which also skips the
                        ' storage writes at the end of the method.
                        sPrntBtnTriggered = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                        If sPrntBtnTriggered = "" Then
                            Exit Sub
                        Else
                            ' The stored action becomes the operation tag and the task runs. The
                            ' action is then replayed with blnFrmShowMsg True, so no audit row is
                            ' written for it.
                            FnChangeColValues("evOprtnTag", sPrntBtnTriggered, False)
                            GetEntColFrmStorage()
                            GetDsfldsFrmSession()
                            ' The dataset stored under the screen id is parked in Dsflds so it
                            ' survives the replayed toolbar action. It is put back into dsFlds,
                            ' shown again, and the Dsflds key is removed.
                            Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "Dsflds")
                            FnExecuteTask(False)
                            FnRetriveFromDs()
                            ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                            FnToolbarActions(ToolTxt.Value, True)
                            dsFlds = Session("Dsflds")
                            Session.Remove("Dsflds")
                            FnRetriveFromDs()
                        End If
                    End If
                End If
                ' For any non-view tag, a child page shows BtnParent, starts a fresh dataset and
                ' takes the parent's action from session. A top-level page shows BtnClose and
                ' cancels into the blank state when the action is empty or Z.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    If IsChildPage = True Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then ProcCancelAction()
                    End If

                    Dim strPgInitFuncVal As Object
                    ' FnPageInitFuncs signals success with "-1". Any other value shows a message
                    ' for the mode letter, flags IsFromPostBack and stops the load.
                    strPgInitFuncVal = FnPageInitFuncs()
                    If strPgInitFuncVal <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    ' The current action is put in front of the toolbar change value with a #
                    ' separator, the layout FnRecModifyStatus splits. For example, action M and
                    ' value X give M#X.
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                    ' The task group script stored in ViewState during this first render is kept
                    ' as the default.
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If
            Else
                ' Postbacks do no rebuilding. Schema and captions come back from ViewState, and
                ' entity values and the dataset come back from storage and session.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Each path that reaches this point writes entity values and the dataset back, so the
            ' next request, or a page this one redirects to, finds the current state.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim strJSTest As String, strOLD As String
            strOLD = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' The parent action and CALLED markers for this screen are dropped after the first
            ' render, so at most one load reads them.
            If Not IsPostBack Then
                If Not (Session(strOLD & "PrntTlBarAXN") Is Nothing) Then
                    Session.Remove(strOLD & "PrntTlBarAXN")
                End If
                If Not (Session(strOLD & "CALLED") Is Nothing) Then
                    Session.Remove(strOLD & "CALLED")
                End If
            End If
            ' The task runs at render time unless an ExecuteTask script is already registered in
            ' this request, which keeps it to one registration.
            If Not (IsStartupScriptRegistered("ExecuteTask")) Then
                FnExecuteTask(True)
            End If
            ' ViewState holds Nothing until FnGetOMTaskGroup stores a script. Once stored, the
            ' script is registered again on each render so the client-side control states are
            ' applied again after a postback.
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            strJSTest = "<script language=JavaScript>"
            strJSTest += "fnOnProcessEnd();<"
            strJSTest += "/script>"
            RegisterStartupScript("OnProcessEnd", strJSTest)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "Page Open and GetIt"

    Private Function FnInitScrSessions()
        Try
            Dim StrHDnOldValue As String
            ' "MID|SCR|MPT|ACR": a query value wins, else the old hidden part is kept.
            StrHDnOldValue = HdnPageQryStrVal.Value

            ' For example, with the old value M1|S1|P1|R1 and only ?SCR=S2 in the query string,
            ' the result is M1|S2|P1|R1.
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrHDnOldValue, EnumHdrEntities.MENUID) & "|"
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHDnOldValue, EnumHdrEntities.SCRID) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHDnOldValue, EnumHdrEntities.MENUPATH) & "|"
            End If

            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHDnOldValue, EnumHdrEntities.ACCESSRIGHTS)
            End If

            ' HdnStrTag keeps its earlier value when the access rights part is empty.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnVerifyChildPage()
        Try
            ' A CHILD value other than YES or NO leaves IsChildPage unchanged. Whatever the flag
            ' ends up as is saved for postbacks.
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            ElseIf Request.QueryString("CHILD") = "YES" Then
                IsChildPage = True
            ElseIf Request.QueryString("CHILD") = "NO" Then
                IsChildPage = False
            End If
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetItAction()
        Try
            Dim strParentKey As String

            strParentKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            ' Both the parent action and the CALLED key list must be in session. The action
            ' becomes the tag, and the key list fills the key fields and runs a toolbar action.
            If Not Session(strParentKey & "PrntTlBarAXN") Is Nothing Then
                If Not Session(strParentKey & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(strParentKey & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(CStr(Session(strParentKey & "CALLED")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Slot 2 is the mode; slots 3 to 6 are branch, product, account and up-to date (the page
    ''' has no value date control).
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim StrKeyValue As String
            ' For example, seven parts whose third is M and whose last four are BR1, P1, AC1 and
            ' D1 fill branch, product, account and date with those values and then run toolbar
            ' action M. Parts beyond slot 6 are ignored.
            Dim StrKeyResults() As String = Split(KeyWords, StrSeperator)
            Dim IntCount As Integer
            ' The loop starts at 3 and stops at the last part, so each field is set only when its
            ' slot exists. A string with four or fewer parts fills at most the branch field.
            For IntCount = 3 To (StrKeyResults.Length - 1)
                Select Case IntCount
                    Case 3
                        TXTBrID.Text = StrKeyResults(3).ToString()
                    Case 4
                        TXTBRSPrdId.Text = StrKeyResults(4).ToString()
                    Case 5
                        TXTBRSAcctID.Text = StrKeyResults(5).ToString()
                    Case 6
                        TTDUptoDate.Text = StrKeyResults(6).ToString()
                End Select
            Next
            If StrKeyResults.Length > 2 Then
                StrKeyValue = StrKeyResults(2)
                Select Case StrKeyValue
                    ' Mode C is shown as C in the toolbar but runs the M action. An empty mode
                    ' cancels, and any other letter runs as itself.
                    Case "C"
                        ToolTxt.Value = StrKeyResults(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrKeyResults(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With two or fewer parts, only Z is set and no toolbar action runs.
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnRetSessionVar()
        Try
            ' A V screen type forces view. Otherwise the parent page's action from session becomes
            ' the tag, and the page values are then copied into the dataset.
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Generic Functions"

    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            ' DBNull gives "" (String) or 0 (numeric types); line breaks are removed and the
            ' value trimmed.
            Select Case UCase(Trim(StrType))
                ' For example, a DBNull Int32 becomes 0, which Replace and Trim return as "0". A
                ' String " a" & vbCrLf & "b " comes back as "ab".
                Case UCase("String")
                    If IsDBNull(strValue) Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then
                        strValue = 0
                    End If
            End Select
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    Private Function FnOMTaskGroupsProp(ByVal dsFlds As System.Data.DataSet) As String
        Try
            Dim intCols As Integer
            Dim StrOMTask As String
            Dim strCtlID As String
            Dim StrEnabled As String
            Dim StrVisible As String
            Dim StrReadOnly As String
            Dim StrRowHide As String
            Dim StrClearCtl As String
            Dim StrFocusCtl As String
            ' One FnTaskGroupsProp call per TBLOMTASK row with a CTLID; the last focus control wins.
            For intCols = 0 To (dsFlds.Tables("TBLOMTASK").Rows.Count - 1)
                With dsFlds.Tables("TBLOMTASK").Rows(intCols)
                    strCtlID = ""
                    strCtlID = Trim(FnChkDBNull(.Item("CTLID"), "String"))
                    StrEnabled = LCase(Trim(FnChkDBNull(.Item("ENABLE"), "String")))
                    StrVisible = LCase(Trim(FnChkDBNull(.Item("VISIBLE"), "String")))
                    StrReadOnly = LCase(Trim(FnChkDBNull(.Item("READONLY"), "String")))
                    StrRowHide = LCase(Trim(FnChkDBNull(.Item("ROWHIDE"), "String")))
                    StrClearCtl = LCase(Trim(FnChkDBNull(.Item("CLEARCTL"), "String")))
                    StrFocusCtl = Trim(FnChkDBNull(.Item("FOCUSTOCTRL"), "String"))
                    ' A row without a control id is skipped, its focus value too. Control id and
                    ' focus keep their case, while the other five flags are lowercased. Each kept
                    ' row adds one script line, such as
                    ' FnTaskGroupsProp('ID1','true','false','','','').
                    If strCtlID <> "" Then
                        StrOMTask = StrOMTask & "FnTaskGroupsProp('" & strCtlID & "','" & StrEnabled & _
                                "','" & StrVisible & "','" & StrReadOnly & "','" & StrRowHide & _
                                "','" & StrClearCtl & "')" & vbCrLf
                        If StrFocusCtl <> "" Then
                            ' The focus control is never cleared here, so a value from an earlier
                            ' call stays when no row names one.
                            ViewState("FocusToCtrl") = StrFocusCtl
                        End If
                    End If
                End With
            Next
            ' With no rows, or no row that has a control id, no script text is returned.
            Return StrOMTask
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetOMTaskGroup(ByVal dsFlds As System.Data.DataSet)
        Try
            Dim StrOmTask As String

            StrOmTask = FnOMTaskGroupsProp(dsFlds)

            ' Nothing is stored or registered when there is no script. Otherwise the script goes
            ' into ViewState for PreRender and is registered, with the second argument telling
            ' ProcRegStartOMTask whether an OMTask script already exists in this request.
            If StrOmTask <> "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = StrOmTask
                    ProcRegStartOMTask(StrOmTask, False)
                Else
                    ViewState("OMTaskGroup") = StrOmTask
                    ProcRegStartOMTask(StrOmTask, True)
                End If

                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim StrQuery As String
            Dim StrSelectList As XmlNodeList
            Dim StrNode As XmlNode
            Dim TypeFound As Boolean
            TypeFound = False
            ' A non-empty resource replaces the first PageCtlCaption of the named entry.
            If ResValue <> Nothing Then
                ' When no DETAIL/Table entry has this PageCtlName, or the entry has no
                ' PageCtlCaption, the document is left unchanged and strCaptn is returned.
                StrQuery = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                StrNode = xmlDoc.SelectSingleNode(StrQuery)
                If Not IsNothing(StrNode) Then
                    StrSelectList = StrNode.ParentNode.SelectNodes("PageCtlCaption")
                    If (StrSelectList.Count > 0) Then
                        StrSelectList.Item(0).InnerText = ResValue
                        TypeFound = True
                    End If
                End If
            End If
            If TypeFound Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnAssgnSessValFrmOM()
        Try
            ' "key|value,key|value" from the OM goes into Session.
            If FnRtnColValue("evOMSessionValue") <> "" Then
                ' For example, A|1,B|2 sets Session("A") to 1 and Session("B") to 2. Empty items
                ' and items with an empty key are skipped.
                Dim StrKeyResults() As String = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                Dim IntCnt As Integer
                For IntCnt = 0 To (StrKeyResults.Length - 1)
                    If StrKeyResults(IntCnt) <> "" Then
                        Dim StrSesKeyField(2) As String
                        StrSesKeyField = FnSplit(StrKeyResults(IntCnt), "|")
                        If StrSesKeyField(0) <> "" Then
                            Session(StrSesKeyField(0)) = StrSesKeyField(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This is a thin wrapper over VB Split. An empty Value gives one empty element.
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function

    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If IsFrmErrMsg = False Then
                ' A toolbar change recorded for another action is parked in ViewState.
                If HDNDynTlBrChange.Value <> "" Then
                    Dim arrTlbr() As String = Split(HDNDynTlBrChange.Value, "#")
                    ' For example, with a stored value of M#X and a current action of V, M#X moves
                    ' to ViewState and the field is cleared. A later call with IsFrmErrMsg True
                    ' while the action is M again puts M#X back.
                    If arrTlbr(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HDNDynTlBrChange.Value
                        HDNDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' After a message the parked change comes back when its action is current again.
                If ViewState("DynTlBar") <> "" Then
                    Dim arrTlbr() As String = Split(ViewState("DynTlBar"), "#")
                    If arrTlbr(0) = ToolTxt.Value Then
                        HDNDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Calls to the Object Manager"

    ''' <summary>
    ''' The page values go into the dataset and evDateTime is stamped before the entity collection
    ''' and dataset are serialized for the object manager. Element 1 of the reply is parsed back
    ''' into both, and element 0 is returned to the caller.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            ' blnAllowOverride is sent with the request. The code reads elements 0 and 1 of the
            ' reply.
            Dim StrResString As String() = _
            objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), _
                                    blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This follows the same sequence as FnSaveValues but goes through FnFetchFrmDB, so dsFlds and
    ''' the entity values are replaced by what the fetch returns.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The fetch reply is parsed and element 0 returned only when element 1 is not Nothing.
    ''' Otherwise dsFlds and the entity values keep what the page sent.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            If StrResString(1) <> Nothing Then
                objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
                Return StrResString(0)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This makes the same FnFetchFrmDB call as the other fetches. Any difference in what comes
    ''' back can only come from the entity values sent, such as evOprtnTag.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This is identical to FnGetHistoryValues, so the tag and entity values already set decide
    ''' which records are fetched.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The delete goes through FnDeleteFrmDB, and its reply is parsed into the page state the same
    ''' way as a fetch or save reply.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & Date.Now().TimeOfDay.ToString(), False)

            Dim StrResString As String() = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(StrResString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            Return StrResString(0)
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
