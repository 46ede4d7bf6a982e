Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_BillsPayEntry_Add
    Inherits System.Web.UI.Page

#Region " Events Initiated from Page "

    ''' <summary>
    ''' A failure during initialisation is published, turned into a localized message in TTErrMsg
    ''' and shown on the shared error page. The other handlers below do the same.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'To Set Time Out Period in JavaScript After Page Load
            Dim strJs As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & CStr(Session.Timeout * 60 * 1000) & ")</script>"
            Page.RegisterStartupScript("SessionExp", strJs)
            'Check for session expiry
            If Session.Item("evUsrId") = "" Then
                Dim strJS1 As String
                ' An empty user id sends the browser to the login page and stops the load before
                ' any state is read or saved.
                strJS1 = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                Page.RegisterStartupScript("Login", strJS1)
                Exit Sub
            End If

            ' The query string is read only on the first load. Postbacks take the child flag from
            ' ViewState and the identifiers from the posted hidden field.
            If Not Page.IsPostBack Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = CBool(ViewState("IsChildPage"))
            End If
            Session("UNQID") = Session.SessionID
            Dim strNxtScreen() As String
            ' The menu check runs on every request, first load and postback alike, using the menu
            ' id taken from the hidden value.
            strNxtScreen = objSecurity.FuncisMnuValid(Session("UNQID"), _
                            Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, Session("evBrId"), _
                            Session("evJobRole"), StrErrMsg)
            ' "-1" = menu allowed; otherwise element 1 holds the message.
            If strNxtScreen(0) <> "-1" Then
                ' On a refused menu the message is shown once, and the flag set here makes any
                ' later postback of this page call ProcBtnUp instead. Both exits skip the state
                ' saving at the end of the method.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                End If
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = strNxtScreen(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            Else
                ' The screen type arrives once through the session. It is moved into ViewState and
                ' HdnScrType and then cleared, so it applies to this page only.
                If (Session("evScrType") <> Nothing) And (Trim(Session("evScrType")) <> "") Then
                    ViewState("ScrType") = Trim(Session("evScrType"))
                    Session("evScrType") = ""
                    HdnScrType.Value = Trim(ViewState("ScrType"))
                End If
                ' The entity collection is restored before anything below reads evOprtnTag.
                GetEntColFrmStorage()
                'Check for Refresh
                ProcRefreshSessions()
                If Not Page.IsPostBack Then
                    If IsChildPage = False Then
                        ' BtnClose starts hidden, and BtnParent does too unless this is a child
                        ' page. The non-view branch further down shows one of them again.
                        BtnParent.Visible = False
                    End If
                    BtnClose.Visible = False
                    ' Tag "V": the dataset comes from the session.
                    If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        FnInitDataset()
                        procInitEntVar()
                    Else
                        GetDsfldsFrmSession()
                    End If
                    ProcAsgnEntValues()
                    ' The caption XML is built and localized by ProcAsgnValToCaptn. It is kept in
                    ' objOMan and ViewState together with the dataset schema, because postbacks do
                    ' not rebuild either and read them back in the Else branch below.
                    StrXmlCaption = FnXMLforCaption()
                    Dim doc As New XmlDocument
                    doc.LoadXml(StrXmlCaption)
                    ProcAsgnValToCaptn(doc)
                    StrXmlCaption = doc.InnerXml
                    objOMan.ScrXmlCaption = StrXmlCaption
                    ViewState("StrXmlCaption") = StrXmlCaption
                    StrDetXmlSchema = dsFlds.GetXmlSchema()
                    objOMan.ScrXmlSchema = StrDetXmlSchema
                    ViewState("StrDetXmlSchema") = StrDetXmlSchema
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                    FnFillcombo(CBOInstrTypCd, "INSTRTYP")
                    If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        ProcViewPgOpenAction()
                    End If
                    ' BtnTriggered is removed as soon as it is read, so each marker takes effect
                    ' on one load only.
                    If Session("BtnTriggered") Is Nothing = False Then
                        If Session("BtnTriggered") = "btnGetIt" Then
                            Session.Remove("BtnTriggered")
                            FnGetItAction()
                        ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                            Dim prevScreen As String
                            Session.Remove("BtnTriggered")
                            Session.Remove("PrntIDs")
                            ' This is the return path. The saved toolbar action becomes the tag,
                            ' and the stored collection and dataset are reloaded. The screen's
                            ' saved dataset is parked in Session("Dsflds") while the task,
                            ' retrieval and toolbar action run. It is then put back as dsFlds and
                            ' the controls are filled from it again, so the saved data wins over
                            ' what the action loaded.
                            prevScreen = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
                            ' Without a saved action the load ends here, before the state saving
                            ' at the end of the method.
                            If prevScreen = "" Then Exit Sub
                            FnChangeColValues("evOprtnTag", prevScreen, False)
                            GetEntColFrmStorage()
                            GetDsfldsFrmSession()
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

                    ' Outside view mode, a child page takes its action from the parent through
                    ' FnRetSessionVar. A top-level page with no action or with Z runs Cancel.
                    If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                        If IsChildPage Then
                            BtnParent.Visible = True
                            FnInitDataset()
                            ' FnRetSessionVar also copies the controls into the dataset just
                            ' initialised.
                            FnRetSessionVar()
                        Else
                            BtnClose.Visible = True
                            If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                                ProcCancelAction()
                            End If
                        End If
                        ' Any result other than "-1" ends the load. The message in StrRtnErrMsg is
                        ' shown, with the first letter of the tag as the action code.
                        Dim PageInitResult = FnPageInitFuncs()
                        'Display Error Message
                        If PageInitResult <> "-1" Then
                            ViewState("IsFromPostBack") = "True"
                            FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                            Exit Sub
                        End If
                        FnRetriveFromDs()
                        ' HdnDynTlBrChange takes the form "action#rest". FnRecModifyStatus
                        ' compares the part before the first # with ToolTxt.
                        HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                        ' DefaultOMTask keeps whatever task script the first load produced.
                        ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                    End If
                Else
                    ' On postback the caption and schema come back from ViewState and are handed
                    ' to objOMan again. The entity collection and dataset are restored from
                    ' storage.
                    StrDetXmlSchema = ViewState("StrDetXmlSchema")
                    StrXmlCaption = ViewState("StrXmlCaption")
                    objOMan.ScrXmlCaption = StrXmlCaption
                    objOMan.ScrXmlSchema = StrDetXmlSchema
                    GetEntColFrmStorage()
                    GetDsfldsFrmSession()
                End If

                ' Saved on every request that reaches this point, so the next request can restore
                ' them. The early exits above skip this.
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim StrPrevList As String
            StrPrevList = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' The parent keys are read by Page_Load on the first load only.
            If Not Page.IsPostBack Then
                ' Removing the keys after the first render means this screen sees them again only
                ' if they are set anew, as FnGetIt and FnGHUToolBarAction do before sending the
                ' user here.
                If Session(StrPrevList & "PrntTlBarAXN") Is Nothing = False Then
                    Session.Remove(StrPrevList & "PrntTlBarAXN")
                End If
                If Session(StrPrevList & "CALLED") Is Nothing = False Then
                    Session.Remove(StrPrevList & "CALLED")
                End If
            End If
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            ' Startup scripts last for one response only, so the task group script saved in
            ' ViewState is registered again on every render, postbacks included.
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            Dim StrScr As String
            StrScr = "<script language=JavaScript>"
            StrScr = StrScr + "fnOnProcessEnd();<"
            StrScr = StrScr + "/script>"
            ' The end-of-process call is added to every response that gets this far, whatever ran
            ' before it.
            RegisterStartupScript("OnProcessEnd", StrScr)
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Hidden button posted by the client toolbar; the chosen action code is already in ToolTxt.
    ''' </summary>
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' "1" resets the current and previous action to Cancel.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                ' Any other value runs the draft, history or unauthorised handling selected by
                ' ToolTxt.
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region " Page Functions "

    Private Function FnInitScrSessions()
        Try
            Dim HdnPageQryStrValTmp As String
            ' A query-string part, when given, replaces the old part in the same slot.
            HdnPageQryStrValTmp = HdnPageQryStrVal.Value

            ' The result always has four parts in the order MID|SCR|MPT|ACR, which is the order
            ' FnRetPageHdnVal reads. With MID=5 in the query and an old value of "1|S9|P|R", it
            ' becomes "5|S9|P|R".
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(HdnPageQryStrValTmp, EnumHdrEntities.MENUID) & "|"
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(HdnPageQryStrValTmp, EnumHdrEntities.SCRID) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(HdnPageQryStrValTmp, EnumHdrEntities.MENUPATH) & "|"
            End If

            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(HdnPageQryStrValTmp, EnumHdrEntities.ACCESSRIGHTS)
            End If

            ' HdnStrTag is overwritten only when the rights part is present, so an empty rights
            ' part keeps its posted value.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a trimmed string with all CR and LF removed, so "ab" followed by CRLF and a space
    ''' gives "ab". A numeric DBNull comes back as "0". Type names are matched case-insensitively.
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue As Object, ByVal StrType As Object)
        Try
            ' DBNull becomes "" for String and 0 for the numeric types.
            Select Case UCase(Trim(CStr(StrType)))
                Case UCase("String")
                    If IsDBNull(strValue) = True Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) = True Then
                        strValue = 0
                    End If
            End Select
            strValue = Replace(strValue, ControlChars.CrLf, "")
            strValue = Replace(strValue, ControlChars.Cr, "")
            strValue = Replace(strValue, ControlChars.Lf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A CHILD value other than YES or NO leaves IsChildPage unchanged. Storing the flag in
    ''' ViewState lets Page_Load restore it on postbacks, when this method is not called.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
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

    ''' <summary>
    ''' Acts only when both session keys written by FnGetIt are present. The mode becomes the tag,
    ''' and ProcRetKeyFldValFrmSes fills the key fields and runs the mode's toolbar action.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim strScrName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strScrName & "PrntTlBarAXN") Is Nothing _
                    AndAlso Not Session(strScrName & "CALLED") Is Nothing Then
                FnChangeColValues("evOprtnTag", Session(strScrName & "PrntTlBarAXN"), False)
                Call ProcRetKeyFldValFrmSes(Session(strScrName & "CALLED"))
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds one FnTaskGroupsProp call for each TBLOMTASK row with a non-empty CTLID. The flags
    ''' are lowercased and the calls are separated by CRLF. With no such row the string is never
    ''' assigned and Nothing is returned, which the = "" test in FnGetOMTaskGroup treats as empty.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim i As Integer
            Dim dr As DataRow
            Dim CtrlNm As String
            Dim Enable As String
            Dim Visible As String
            Dim [Readonly] As String
            Dim RowHide As String
            Dim ClrCtrl As String
            Dim FocusCtrl As String
            Dim strClTaskCodes As String

            For i = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                dr = dsFlds.Tables("TBLOMTASK").Rows(i)
                CtrlNm = Trim(FnChkDBNull(dr.Item("CTLID"), "String"))
                Enable = LCase(Trim(FnChkDBNull(dr.Item("ENABLE"), "String")))
                Visible = LCase(Trim(FnChkDBNull(dr.Item("VISIBLE"), "String")))
                [Readonly] = LCase(Trim(FnChkDBNull(dr.Item("READONLY"), "String")))
                RowHide = LCase(Trim(FnChkDBNull(dr.Item("ROWHIDE"), "String")))
                ClrCtrl = LCase(Trim(FnChkDBNull(dr.Item("CLEARCTL"), "String")))
                FocusCtrl = Trim(FnChkDBNull(dr.Item("FOCUSTOCTRL"), "String"))

                If CtrlNm <> "" Then
                    strClTaskCodes = strClTaskCodes & "FnTaskGroupsProp('" & CtrlNm & "','" & Enable & "','" & Visible & _
                                     "','" & [Readonly] & "','" & RowHide & "','" & ClrCtrl & "')" & ControlChars.CrLf
                    ' The last focus control named wins.
                    If FocusCtrl <> "" Then
                        ViewState("FocusToCtrl") = FocusCtrl
                    End If
                End If
                dr = Nothing
            Next i
            Return strClTaskCodes
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A non-empty script is kept in ViewState so Page_PreRender can register it again on later
    ''' postbacks. It is registered now, with True as the second argument when an "OMTask" script
    ''' already exists. Focus then moves to the last control named in FOCUSTOCTRL, which stays in
    ''' ViewState across requests.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim strClTaskCodes As String
            strClTaskCodes = FnOMTaskGroupsProp(dsFlds)
            If Not strClTaskCodes = "" Then
                ViewState("OMTaskGroup") = strClTaskCodes
                If IsStartupScriptRegistered("OMTask") = False Then
                    ProcRegStartOMTask(strClTaskCodes, False)
                Else
                    ProcRegStartOMTask(strClTaskCodes, True)
                End If
                If ViewState("FocusToCtrl") <> Nothing Then
                    Call SetFocus(ViewState("FocusToCtrl"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the DETAIL/Table row whose PageCtlName equals StrName, sets its PageCtlCaption to
    ''' ResValue and returns ResValue. If no row or caption node matches, the XML is untouched and
    ''' strCaptn is returned. With StrName "TXTBrID" and ResValue "Branch", that row's caption
    ''' becomes "Branch".
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim nodeLst As XmlNodeList
            Dim nodCaptn As XmlNode
            Dim blnCaptnAsgned As Boolean = False
            ' An empty resource leaves the default caption.
            If Not ResValue = Nothing Then
                nodCaptn = xmlDoc.SelectSingleNode("DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName")
                If Not IsNothing(nodCaptn) Then
                    nodeLst = nodCaptn.ParentNode.SelectNodes("PageCtlCaption")
                    If nodeLst.Count > 0 Then
                        nodeLst.Item(0).InnerText = ResValue
                        blnCaptnAsgned = True
                    End If
                End If
            End If
            If blnCaptnAsgned Then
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
            Dim intCount As Integer
            Dim ArrPageValues() As String
            Dim ArrOMValues() As String
            ' Format "key|value,key|value".
            If FnRtnColValue("evOMSessionValue") <> "" Then
                ArrPageValues = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                ' "A|1,B|2" sets Session("A") to "1" and Session("B") to "2". Empty entries, such
                ' as the one after a trailing comma, and entries with an empty key are skipped.
                For intCount = 0 To ArrPageValues.Length - 1
                    If ArrPageValues(intCount) <> "" Then
                        ArrOMValues = FnSplit(ArrPageValues(intCount), "|")
                        If ArrOMValues(0) <> "" Then
                            Session(ArrOMValues(0)) = ArrOMValues(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Thin wrapper over Split; an empty Value gives a one-element array holding "".
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Keeps HdnDynTlBrChange in step with the current action. Its value has the form
    ''' "action#rest", as set in Page_Load, and IsFrmErrMsg chooses between parking it and restoring
    ''' it.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim AryTmp() As String
            If IsFrmErrMsg = False Then
                ' An entry of another action is parked in ViewState and cleared.
                If HdnDynTlBrChange.Value <> "" Then
                    AryTmp = Split(HdnDynTlBrChange.Value, "#")
                    If AryTmp(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' The parked entry comes back once the action matches it again.
                If ViewState("DynTlBar") <> "" Then
                    AryTmp = Split(ViewState("DynTlBar"), "#")
                    If AryTmp(0) = ToolTxt.Value Then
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
    ''' Stamps evDateTime and sends the entity collection and dataset as XML to the object manager
    ''' for the strPurpose list. The drop-down is rebuilt from the first returned table and always
    ''' starts with a "&lt;Select&gt;" item whose value is empty.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim ds As DataSet
            Dim i As Integer
            Dim strSelValue As String = ""

            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            ds = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, (objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))), "")

            ' The previous selection is restored after the reload.
            If Not IsNothing(ctrlName.SelectedItem) Then
                strSelValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))

            If ds.Tables.Count > 0 Then
                Dim objdt As Data.DataTable
                objdt = ds.Tables(0)
                For i = 0 To objdt.Rows.Count - 1
                    ' Column 0 is the text, column 1 the value; one column is both.
                    If objdt.Columns.Count > 1 Then
                        ctrlName.Items.Add(New ListItem(objdt.Rows(i)(0), objdt.Rows(i)(1)))
                    Else
                        ctrlName.Items.Add(New ListItem(objdt.Rows(i)(0), objdt.Rows(i)(0)))
                    End If
                Next
                objdt = Nothing
            End If
            ' The earlier selection is chosen again only if a reloaded item still has that value;
            ' otherwise the list shows "<Select>".
            If Not IsNothing(ctrlName.Items.FindByValue(CStr(FnChkDBNull(strSelValue, "String")))) Then ctrlName.Items.FindByValue(CStr(FnChkDBNull(strSelValue, "String"))).Selected = True
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' KeyWords is the CALLED value built by FnGetIt: acronym, screen type, mode, then key fields,
    ''' joined by StrSeperator. Parts past 7 are ignored. A value of two parts or fewer only sets
    ''' ToolTxt to Z, without running an action.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim ArrKeyWrds() As String
            Dim intCount As Integer
            ArrKeyWrds = Split(KeyWords, StrSeperator)
            ' Parts 3 to 7: branch, BRS product, BRS account, from date, to date.
            For intCount = 3 To ArrKeyWrds.Length - 1
                Select Case intCount
                    Case 3
                        TXTBrID.Text = ArrKeyWrds(3).ToString
                    Case 4
                        TXTBRSPrdID.Text = ArrKeyWrds(4).ToString
                    Case 5
                        TXTBRSAcctId.Text = ArrKeyWrds(5).ToString
                    Case 6
                        TTDFrmDt.Text = ArrKeyWrds(6).ToString
                    Case 7
                        TTDToDt.Text = ArrKeyWrds(7).ToString
                End Select
            Next
            ' Part 2 is the mode: "C" runs Modify, "" Cancel, any other code itself.
            If ArrKeyWrds.Length > 2 Then
                ' With mode "C", ToolTxt shows "C" while the action actually run is Modify ("M").
                Select Case ArrKeyWrds(2)
                    Case "C"
                        ToolTxt.Value = ArrKeyWrds(2)
                        Call FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        Call FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = ArrKeyWrds(2)
                        Call FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnRetSessionVar()
        Try
            ' A view-type screen always opens in View.
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            ' The action is recorded in the tag before the controls are copied into the dataset.
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            Call FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

#End Region

#Region " Object Manager Calls "

    ''' <summary>
    ''' Copies the controls into the dataset, stamps evDateTime and sends the entity collection and
    ''' dataset as XML to FnSetToDB. Element 1 of the reply is parsed back into the collection, the
    ''' dataset and StrRtnErrMsg, and element 0 is returned. The other methods in this region follow
    ''' the same steps.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOvr() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOvr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = ArrOvr(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' FnRetValues, FnGetUnauthorised, FnGetHistoryValues and FnGetDraftValues all make the same
    ''' FnFetchFrmDB call. What comes back differs only through blnAllowOverride and the contents of
    ''' the collection and dataset at the time, such as evOprtnTag.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOvr() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOvr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = ArrOvr(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetUnauthorised() As String
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOva() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOva(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = ArrOva(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetHistoryValues() As String
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOva() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOva(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = ArrOva(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetDraftValues() As String
        Try
            Call FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString), False)
            Dim ArrOva() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            Call objXmlMsg.FuncGetXMLString(ArrOva(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = ArrOva(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same steps as the other calls, sent to FnDeleteFrmDB.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date(), Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strOutPut() As String
            strOutPut = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strOutPut(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = strOutPut(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
