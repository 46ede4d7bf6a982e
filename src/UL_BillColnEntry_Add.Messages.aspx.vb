Imports System.Xml
Imports TTDataAccess
Imports TTDataAccess.DBHelper
Imports System.Web.UI
Imports TTDBCom
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTTextControl
Imports OM_BRS
Imports OM_BRS.OM_BRS
Imports DAL_BRS
Imports DAL_BRS.DAL_BRS
Imports WELNONO.WELNONO
Imports WELNONOFRW.FRW.TTDateWeb
Partial Public Class UL_BillColnEntry_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs the draft (G), history (H) and unauthorised (U) toolbar actions, choosing the branch
    ''' from ToolTxt rather than from Action; any other code falls through and does nothing. Each
    ''' branch has the same shape: first an audit row, then one of two paths. When the screen is in
    ''' view mode, the action is handed to the add page. Otherwise the matching Proc call runs in
    ''' place. The query-string parts come from the hidden field that FnInitScrSessions builds as
    ''' MID|SCR|MPT|ACR.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim StrMnuId As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim StrScrId As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim MptMode As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim StrAccRights As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            If Me.ToolTxt.Value.Trim = "G" Then
                ' Each action writes a screen audit row named after it (GetDraft, History,
                ' GetUnauthorised) with the menu id and today's date, unless blnFrmShowMsg is
                ' True.
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' In view mode the action does not run here. The code is left in Session under the
                ' screen id plus CALLED, the tag is switched, and the entity collection and
                ' dataset are saved before redirecting, so the add page's next load can pick them
                ' up. The Redirect passes False, so the response is not ended and the rest of this
                ' request still runs.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    ' CHILD=YES is what FnVerifyChildPage reads on the next load to set
                    ' IsChildPage again; without it the add page would open as a top-level page
                    ' and show BtnClose instead of BtnParent.
                    If IsChildPage Then
                        Response.Redirect(Me.StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & MptMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(Me.StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & MptMode & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' Outside view mode the tag is changed before ProcGetDraftAction runs and
                    ' storage is written after it, so the saved state carries both the new tag and
                    ' whatever the procedure left in the collection and dataset.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf Me.ToolTxt.Value.Trim = "H" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(Me.StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & MptMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(Me.StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & MptMode & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' Same order as the draft branch: tag first, then the fetch, then the save to
                    ' storage.
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf Me.ToolTxt.Value.Trim = "U" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(Me.StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & MptMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(Me.StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & MptMode & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' Same order again for unauthorised records: tag, ProcGetUnauthorised, then
                    ' storage.
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch
            ' Exceptions are rethrown unchanged; the page event handlers publish them and send the
            ' user to the error page.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Resolves the code typed in the GetIt box, upper-cased, into a target screen through
    ''' objUIFunctions.FnGetItCommon and opens it; a Nothing result just puts focus back in the box.
    ''' On a hit, the target's menu|screen|path|rights go into the hidden field. The target's CALLED
    ''' entry is built as acronym, type, mode and key fields joined by StrSeperator.
    ''' ProcRetKeyFldValFrmSes reads index 2 as the mode and index 3 onward as keys, so this order
    ''' must stay in step with it.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim GetValue As String = Request.Form("txtGetIt").ToUpper()
            Dim ReturnCol As New Collection
            ReturnCol = objUIFunctions.FnGetItCommon(GetValue, FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(ReturnCol) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            ' Set even before the result is checked; Page_Load on the opened page sees btnGetIt on
            ' its first load, removes it and calls FnGetItAction.
            Session("BtnTriggered") = "btnGetIt"
            If ReturnCol.Item("HasValues") = -1 Then
                Dim StrPgHiddValue As String = Me.HdnPageQryStrVal.Value
                Me.HdnPageQryStrVal.Value = ReturnCol.Item("MnuId") + "|"
                Me.HdnPageQryStrVal.Value += ReturnCol.Item("ScreenId") + "|"
                Me.HdnPageQryStrVal.Value += ReturnCol.Item("MenuPath") + "|"
                Me.HdnPageQryStrVal.Value += ReturnCol.Item("AccessRights")
                ' For example acronym BCE, type N, mode C and KeyFields holding 01 and 0042 give
                ' BCE, N, C, 01, 0042 separated by StrSeperator; KeyFields is appended as one
                ' piece.
                Session.Item(ReturnCol.Item("ScreenId") & "CALLED") = ReturnCol.Item("ScrAcronym") + StrSeperator
                Session.Item(ReturnCol.Item("ScreenId") & "CALLED") += ReturnCol.Item("ScrType") + StrSeperator
                Session.Item(ReturnCol.Item("ScreenId") & "CALLED") += ReturnCol.Item("Mode") + StrSeperator
                Session.Item(ReturnCol.Item("ScreenId") & "CALLED") += ReturnCol.Item("KeyFields")
                ' The mode is also kept under PrntTlBarAXN; FnGetItAction needs both this key and
                ' CALLED before it acts, and Page_PreRender removes both after the target's first
                ' load.
                Session.Item(ReturnCol.Item("ScreenId") & "PrntTlBarAXN") = ReturnCol.Item("Mode")
                ' With SplitLength above 1, types EV and N register PageType as a startup script
                ' that opens the new window, and EV also leaves evScrType for the next Page_Load
                ' to copy into ViewState; every other case redirects this window.
                If ReturnCol.Item("SplitLength") > 1 Then
                    Select Case UCase(ReturnCol.Item("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", ReturnCol.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", ReturnCol.Item("PageType"))
                        Case Else
                            Response.Redirect(ReturnCol.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(ReturnCol.Item("PageType"), False)
                End If
                ' In the new-window cases this page stays open, so its hidden field must keep its
                ' own menu and screen; the value saved at the start is put back here.
                Me.HdnPageQryStrVal.Value = StrPgHiddValue
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the INNERTEXT of every entry in ColnEntVar whose NAME equals ItemName, not only the
    ''' first; no match changes nothing. A Collection item cannot be assigned in place, so the old
    ''' value is removed and the new one added under the same key. With Append the new text follows
    ''' the old: INNERTEXT "AB" plus "C" becomes "ABC".
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim innerText
            For inI As Integer = 0 To UBound(ColnEntVar)
                If ColnEntVar(inI).Item("NAME") = ItemName Then
                    innerText = ColnEntVar(inI).Item("INNERTEXT")
                    ColnEntVar(inI).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(inI).Add(innerText + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(inI).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches, or "" when there is none or
    ''' ColnEntVar is Nothing; Page_Load tests the first letter of evOprtnTag this way, so an empty
    ''' result counts as not view.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            If Not (IsNothing(ColnEntVar)) Then
                For inI As Integer = 0 To UBound(ColnEntVar)
                    If ColnEntVar(inI).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(inI).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Callers pass the XML upper-cased, which also upper-cases entity references; these four are
    ''' turned back to lower case so LoadXml accepts them. The test counts children of the ERRMSG
    ''' root with the given name, which must be upper-cased too. For example
    ''' &lt;ERRMSG&gt;&lt;PROCESS&gt;A &amp;AMP; B&lt;/PROCESS&gt;&lt;/ERRMSG&gt; loads as A
    ''' &amp;amp; B and PROCESS finds one node, giving True; with no match the result stays False.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As New Xml.XmlDocument
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            Dim Node As XmlNode = XDoc.SelectSingleNode("ERRMSG")
            Dim MsgListCount As Integer = Node.SelectNodes(MsgType).Count
            If MsgListCount > 0 Then
                FnIsMsgTypeExist = True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads the button type, default focus and default event from ERRMSG/MSGBOXSET into the ByRef
    ''' arguments; FnShowMsgPage passes its second-button and first-button script words as the last
    ''' two, so DEFFOCUS lands on the second button and DEFEVENT on the first.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As System.Xml.XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim MsgNode As Xml.XmlElement = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = MsgNode("BTNTYPE").InnerText
            StrDefFocus = MsgNode("DEFFOCUS").InnerText
            StrDefEvent = MsgNode("DEFEVENT").InnerText
            MsgNode = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns the XML in StrRtnErrMsg into a client FnDispMsg call. Button settings come from
    ''' MSGBOXSET when the message has one, otherwise from the action code; a code not listed leaves
    ''' them empty. A toolbar script may follow. FnAfterTBaction is added when AfterTbAction is set
    ''' and the message has a Process node; a toolbar rebuild is added when it has Validations. The
    ''' text is registered as the ErrorMsg startup script and kept in ViewState.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim Firstbtnjs As String
        Dim SecondBtnJs As String
        Dim FirstParamJs As String
        Dim StrBtnType As String
        Try
            Dim XDoc As New System.Xml.XmlDocument
            XDoc.LoadXml(StrRtnErrMsg)
            Dim nodeErrMsg As XmlNode = XDoc.SelectSingleNode("ERRMSG")
            ' This local hides the page-level StrScrType used for redirects; what is set here
            ' reaches only HdnScrType and the script.
            Dim StrScrType As String
            If nodeErrMsg.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrBtnType, SecondBtnJs, Firstbtnjs)
            Else
                Select Case Action
                    Case "F", "V", "D" : StrBtnType = "ok" : SecondBtnJs = "ok" : Firstbtnjs = "ok"
                    Case "N", "M", "R" : StrBtnType = "ok" : SecondBtnJs = "ok" : Firstbtnjs = "ok"
                    Case "H", "G", "U", "PB" : StrBtnType = "ok" : SecondBtnJs = "ok" : Firstbtnjs = "ok"
                    Case "Z", "AP" : StrBtnType = "ok" : SecondBtnJs = "ok" : Firstbtnjs = "ok"
                    Case "P" : StrBtnType = "ok" : SecondBtnJs = "ok" : Firstbtnjs = "ok"
                    ' For C, A and E, a BRExceptions node turns the box into yes/no and adds
                    ' resource P038 after the existing MSGVALUE text; both arguments are
                    ' upper-cased as FnIsMsgTypeExist requires.
                    Case "C", "A", "E"
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnType = "yesno" : SecondBtnJs = "yes" : Firstbtnjs = "no"
                        Else
                            StrBtnType = "ok" : SecondBtnJs = "ok" : Firstbtnjs = "ok"
                        End If
                    ' CN gives a yes/no box with resource P039 as extra text only when the page
                    ' has a child page.
                    Case "CN"
                        If blnHasChildPage Then
                            FirstParamJs = objTdll.FNReadResource("P039", strlang, "MSG") : StrBtnType = "yesno" : SecondBtnJs = "yes" : Firstbtnjs = "yes"
                        Else
                            StrBtnType = "ok" : SecondBtnJs = "ok" : Firstbtnjs = "ok"
                        End If
                End Select
            End If
            ' An E action whose message has no MSGVALUE text shows nothing: the screen is refilled
            ' from the dataset and no script is registered.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
                Exit Function
            End If
            Dim StrMsgFunction As String
            ' The message and extra text go through JavaScriptStringEncode so quotes and line
            ' breaks in them are escaped inside the single-quoted arguments; the button words are
            ' inserted as they are.
            StrMsgFunction = "<SCRIPT language='javascript'>FnDispMsg('" + HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" + StrBtnType + "', 'Alert',true,'" + SecondBtnJs + "','" + Firstbtnjs + "','" + HttpUtility.JavaScriptStringEncode(FirstParamJs) + "');"
            If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                ' Screen type comes from ViewState ScrType, set by Page_Load from evScrType,
                ' otherwise Y with a child page and N without.
                If Me.ViewState("ScrType") <> Nothing Then
                    StrScrType = Me.ViewState("ScrType")
                Else
                    If blnHasChildPage Then
                        StrScrType = "Y"
                    Else
                        StrScrType = "N"
                    End If
                End If
                HdnScrType.Value = Trim(StrScrType)
                StrMsgFunction += "FnAfterTBaction('" + Trim(StrScrType) + "');"
            Else
                If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                    ' A validation failure puts ToolTxt back to the action stored in PreTBAction
                    ' and rebuilds the toolbar for that state.
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    If Me.ViewState("ScrType") <> Nothing Then
                        StrScrType = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            StrScrType = "Y"
                        Else
                            StrScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    StrMsgFunction += "objTB.Build('" + Trim(StrScrType) + "');objTB.fnChangeTBBtn('" + Trim(StrScrType) + "');"
                End If
            End If
            StrMsgFunction += "</SCRIPT>"
            RegisterStartupScript("ErrorMsg", StrMsgFunction)
            Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the first TagName element to the current MSGVALUE text followed by value, whatever
    ''' TagName is, and returns the whole document. InnerXml parses the result as markup: MSGVALUE
    ''' "Limit reached." plus " Continue?" gives "Limit reached. Continue?".
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim Xdoc As New Xml.XmlDocument
            Xdoc.LoadXml(XMLStr)
            Dim XElement As Xml.XmlElement = Xdoc.GetElementsByTagName(TagName).Item(0)
            XElement.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return Xdoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner markup of the first element with that name anywhere in the document, or ""
    ''' when there is none; FnShowMsgPage uses the empty result to skip E messages.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim Xdoc As New Xml.XmlDocument
            Xdoc.LoadXml(Str)
            Dim nodeList As Xml.XmlNodeList = Xdoc.GetElementsByTagName(TagName)
            If nodeList.Count > 0 Then
                Return nodeList.Item(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns part N, counted from 1, of a |-separated value, or "" when there are fewer than N
    ''' parts. For "10|25|Main|F", 2 gives "25" and 4 gives "F"; for "10|25", 4 gives "". The
    ''' four-slot array is replaced by Split's result, so its declared size sets no limit.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrTemp(4) As String
            StrTemp = Split(Value, "|")
            If StrTemp.Length >= ForMenuOrScreenOrPathOrRights Then
                Return StrTemp(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes the session's UNQID, the screen id and the key fields to
    ''' objUIFunctions.FnGetUnAuthorizedId and returns its string array as received; the three-slot
    ''' array is replaced by that result.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim UnAuthId(2) As String
            UnAuthId = objUIFunctions.FnGetUnAuthorizedId(Session("UNQID"), ScrId, KeyFields)
            Return UnAuthId
        Catch
            Throw
        End Try
    End Function

End Class
