Imports System
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports FSSLIB.Fin.BusRules
Imports FSSLIB.Fin.Operations
Imports FSSLIB.Fin.UIFaces
Imports OM_BRS
Imports TTDBCom.DAF.Common
Imports WELNONOFRW.FRW
Imports WELNONOFRW.UIFACES
Imports WELNONO.ThirdParty.BusRules
Imports System.Web.UI.WebControls

Partial Public Class UL_BillsPayEntry_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Declared WithEvents so that event handlers in the class can be bound to this button with a
    ''' Handles clause.
    ''' </summary>
    Protected WithEvents btnGetIt As Global.System.Web.UI.HtmlControls.HtmlInputButton

    ''' <summary>
    ''' Holds the XML message text, with root ERRMSG, that FnShowMsgPage loads. A copy is kept in
    ''' ViewState "StrRtnErrMsg" so that later postbacks can inspect the last message.
    ''' </summary>
    Private StrRtnErrMsg As String
    ''' <summary>
    ''' Array of two-key Collections (NAME and INNERTEXT). It is built by procInitEntVar or restored
    ''' from the session per screen id.
    ''' </summary>
    Dim ColnEntVar() As Collection

    ''============== TOOLBAR ACTION TRIGGER FUNCTION ============ IT CALLS VARIOUS PROCEDURE AS PER THE DEFINED TOOLBAR ACTION ===============

#Region " TOOLBAR ACTION TRIGGER FUNCTION"
    ''' <summary>
    ''' Handles the GetDraft ("G"), History ("H") and GetUnauthorised ("U") toolbar actions,
    ''' choosing by ToolTxt. Each branch writes an audit entry unless called from the message flow.
    ''' If the operation tag is "V", it records the action in the session, saves the state and
    ''' redirects to StrAddPageName. Otherwise it runs the action on this page and then saves the
    ''' state.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            'to keep the Screen Name and the Screen Type
            ''Page Postback so all the controls loose thier values
            Dim strPageQryStrVal As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim strLastPageQryStrVal As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim strMenuPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim strACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            ''''''''''''''''''''''''''''FOR GETDRAFT ACTION '''''''''''''''''''''''''''''''''
            If ToolTxt.Value.Trim = "G" Then
                'Audit Trail
                If blnFrmShowMsg = False Then
                    'Call the Audit Trail
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ''''''''''''AutoGetDraft(Getting Draft with out user action)'''''''''
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' The session key is the screen id plus "CALLED", and its value is the action
                    ' letter. FnGetIt writes the same key in a longer, separator-joined form.
                    Session.Add(strLastPageQryStrVal & "CALLED", "G")
                    Call FnChangeColValues("evOprtnTag", "G")
                    ' The entitlement collection and dsFlds must be in the session before the
                    ' redirect, because a page loading with the same SCR restores them from there
                    ' by screen id.
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' Passing False to Redirect does not end the request. Child pages get an
                        ' extra CHILD=YES parameter.
                        Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strPageQryStrVal & "&SCR=" & strLastPageQryStrVal & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strPageQryStrVal & "&SCR=" & strLastPageQryStrVal & "&MPT=" & strMenuPath, False)
                    End If
                Else
                    Call FnChangeColValues("evOprtnTag", "G")
                    ' The action runs before the state is stored, so the saved collection and
                    ' dataset reflect the new "G" tag and the results.
                    Call ProcGetDraftAction()
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                End If

                ''''''''''''''''''''''''''FOR History ACTION '''''''''''''''''''''''''''''''''
            ElseIf ToolTxt.Value.Trim = "H" Then
                'Audit Trail
                If blnFrmShowMsg = False Then
                    'Call the Audit Trail
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                '''''''''''''AutoGetHistory(Getting History with out user action)''''''''''''''''''
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strLastPageQryStrVal & "CALLED", "H")
                    Call FnChangeColValues("evOprtnTag", "H")
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strPageQryStrVal & "&SCR=" & strLastPageQryStrVal & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strPageQryStrVal & "&SCR=" & strLastPageQryStrVal & "&MPT=" & strMenuPath, False)
                    End If
                Else
                    Call FnChangeColValues("evOprtnTag", "H")
                    Call ProcGetHistoryAction()
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                End If


                ''''''''''''''''''''''''''FOR Getting the Unauthorised Record ACTION '''''''''''''''''''''''''''''''''
                ''''''''''''AutoGetUnauthorised(Getting Unauthorised with out user action)''''''''''''''''''
            ElseIf ToolTxt.Value.Trim = "U" Then
                'Audit Trail
                If blnFrmShowMsg = False Then
                    'Call the Audit Trail
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If

                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strLastPageQryStrVal & "CALLED", "U")
                    Call FnChangeColValues("evOprtnTag", "U")
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strPageQryStrVal & "&SCR=" & strLastPageQryStrVal & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strPageQryStrVal & "&SCR=" & strLastPageQryStrVal & "&MPT=" & strMenuPath, False)
                    End If
                Else
                    Call FnChangeColValues("evOprtnTag", "U")
                    Call ProcGetUnauthorised()
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region


    ''' <summary>
    ''' Handles the quick-navigation box. It uppercases the typed key and asks FnGetItCommon for a
    ''' Collection that describes the target screen. If the result is Nothing, focus goes back to
    ''' the box. If HasValues is -1, the method records the target's call details in the session and
    ''' either opens the target through registered script or redirects to it.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim key As String
            key = Request.Form("txtGetIt").ToUpper
            Dim Row As New Collection
            Row = objUIFunctions.FnGetItCommon(key, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(Row) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            If (Row("HasValues") = -1) Then
                Dim strStorePageQryStrVal As String
                strStorePageQryStrVal = HdnPageQryStrVal.Value
                ''To Keep the current Menu Id of the Screen and the last called screen id
                HdnPageQryStrVal.Value = Row("MnuId") + "|"
                HdnPageQryStrVal.Value += Row("ScreenId") + "|"
                HdnPageQryStrVal.Value += Row("MenuPath") + "|"
                ''to keep the current menuid and the AccessRights for this from the previous page

                HdnPageQryStrVal.Value += Row("AccessRights")
                ' The "CALLED" entry joins the screen acronym, type, mode and key fields in that
                ' order, with StrSeperator after each of the first three. PrntTlBarAXN keeps only
                ' the mode.
                Session.Item(Row("ScreenId") & "CALLED") = Row("ScrAcronym") + StrSeperator
                Session.Item(Row("ScreenId") & "CALLED") += Row("ScrType") + StrSeperator
                Session.Item(Row("ScreenId") & "CALLED") += Row("Mode") + StrSeperator
                Session.Item(Row("ScreenId") & "CALLED") += Row("KeyFields")
                Session.Item(Row("ScreenId") & "PrntTlBarAXN") = Row("Mode")
                ' When SplitLength is above 1, screens of type "EV" or "N" (compared in upper
                ' case) register PageType as startup script instead of redirecting. "EV" also sets
                ' the session screen type.
                If Row("SplitLength") > 1 Then
                    Dim ScrTyp As Object
                    ScrTyp = UCase(Row("ScrType"))
                    If ScrTyp = "EV" Then
                        Session("evScrType") = "EV"
                        RegisterStartupScript("OpenNewWindow", Row("PageType"))
                    ElseIf ScrTyp = "N" Then
                        RegisterStartupScript("OpenNewWindow", Row("PageType"))
                    Else
                        ' Redirect(…, False) lets execution continue, so the header restore below
                        ' still runs.
                        Response.Redirect(Row("PageType"), False)
                    End If
                Else
                    Response.Redirect(Row("PageType"), False)
                End If
                HdnPageQryStrVal.Value = strStorePageQryStrVal ''to reset the Value for the Current Page
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the INNERTEXT of every slot whose NAME matches; a name that matches no slot changes
    ''' nothing. A Collection item cannot be replaced in place, so the value is removed and re-added
    ''' under the same key. ColnEntVar must already be set, because UBound is called on it directly.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim n As Integer
            n = UBound(ColnEntVar)
            Dim MyInt As Integer
            Dim Tmp As Object
            For MyInt = 0 To n
                If ColnEntVar(MyInt)("NAME") = ItemName Then
                    Tmp = ColnEntVar(MyInt)("INNERTEXT")
                    ColnEntVar(MyInt).Remove("INNERTEXT")
                    If Append = True Then
                        ' With Append, the new text is added to the old value. For example, "Z"
                        ' with "G" appended becomes "ZG".
                        ColnEntVar(MyInt).Add(Tmp + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(MyInt).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first slot whose NAME matches, or an empty string when the
    ''' array is not set or no slot matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim ItemValue As String
            ItemValue = ""
            If Not IsNothing(ColnEntVar) Then
                Dim n As Integer
                n = UBound(ColnEntVar)
                Dim MyInt As Integer
                For MyInt = 0 To n
                    If ColnEntVar(MyInt)("NAME") = ItemName Then
                        ItemValue = ColnEntVar(MyInt)("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
            Return ItemValue
        Catch
            Throw
        End Try
    End Function

    '' This function checks Whether the MsgType is exists in the Returned XML string
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        ' Returns True when the ERRMSG root has at least one direct child named MsgType. Otherwise
        ' the function falls through and returns the default False.
        Try
            Dim RtnMessage As XmlDocument
            Dim eleErr As System.Xml.XmlNode
            Dim CNodeCol As Integer
            RtnMessage = New XmlDocument
            ' Callers pass an uppercased XML string, which turns entities into "&AMP;" and
            ' similar. These replacements restore the lowercase entity names so that LoadXml
            ' accepts the text. For example, "<errmsg><process/></errmsg>" becomes
            ' "<ERRMSG><PROCESS/></ERRMSG>", which matches MsgType "PROCESS".
            Call RtnMessage.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            eleErr = RtnMessage.SelectSingleNode("ERRMSG")
            ' If the root is not ERRMSG, eleErr is Nothing and this line throws, and the error is
            ' rethrown to the caller.
            CNodeCol = eleErr.SelectNodes(MsgType).Count
            If CNodeCol > 0 Then
                Return True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the BTNTYPE, DEFFOCUS and DEFEVENT texts from ERRMSG/MSGBOXSET into the three ByRef
    ''' arguments. If any of these elements is missing, a NullReferenceException is thrown.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim eleErr As System.Xml.XmlElement
            eleErr = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = eleErr("BTNTYPE").InnerText
            StrDefFocus = eleErr("DEFFOCUS").InnerText
            StrDefEvent = eleErr("DEFEVENT").InnerText
            eleErr = Nothing
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Shows StrRtnErrMsg through the client function FnDispMsg. Button settings come from
    ''' MSGBOXSET when the message has one, and otherwise from the action code. After a toolbar
    ''' action with a PROCESS node, it adds a FnAfterTBaction call. If a VALIDATIONS node is present
    ''' instead, it restores the previous toolbar action and rebuilds the toolbar.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim ChildNodeCol As Integer
            Dim XDocument As XmlDocument
            Dim eleCol As XmlNode
            Dim StrBtnType, StrDefFocus, StrDefEvent As String
            Dim Str_Js As String
            XDocument = New XmlDocument
            ' The message is loaded without uppercasing, so here the element names are matched
            ' case-sensitively.
            XDocument.LoadXml(StrRtnErrMsg)
            eleCol = XDocument.SelectSingleNode("ERRMSG")
            ChildNodeCol = eleCol.SelectNodes("MSGBOXSET").Count
            Dim blnValExist As Boolean                          '''declared a new variable to check whether the message contains the validations

            If ChildNodeCol > 0 Then
                Call FnMsgBoxSettings(XDocument, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                ''default button should be set according to the action triggered
                Select Case Action
                    Case "F", "V"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "CN", "AP"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    ' For C, A and E, a BREXCEPTIONS node turns the message into a yes/no
                    ' question: focus starts on "yes", and the default event is "no". The text is
                    ' appended to MSGVALUE by FnSetTagValue.
                    Case "C", "A", "E"
                        blnValExist = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If blnValExist = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", " Do You Want to Continue? ")
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "no"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If

                End Select
            End If
            ' An "E" action with an empty MSGVALUE shows nothing and only reloads the page. The
            ' message is then not copied into ViewState either.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                ''Bypassing the Error Page
                Call FnRetriveFromDs()
            Else
                ' JavaScriptStringEncode escapes the message so that it can sit inside the
                ' single-quoted script argument.
                Str_Js = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnType & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "');"
                Dim strScrType As String
                If AfterTbAction = True And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) = True Then
                    ' A late-bound comparison with Nothing treats Nothing as an empty string, so a
                    ' missing or empty ScrType falls back to "Y" or "N", depending on
                    ' blnHasChildPage.
                    If ViewState("ScrType") <> Nothing Then
                        strScrType = ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then
                            strScrType = "Y"
                        Else
                            strScrType = "N"
                        End If
                    End If

                    HdnScrType.Value = Trim(strScrType)
                    Str_Js += "FnAfterTBaction('" + Trim(strScrType) + "');"
                Else
                    blnValExist = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations"))
                    If blnValExist = True Then
                        ' When validation messages come back, ToolTxt is set back to the action
                        ' that was active before, so the toolbar is rebuilt for that state.
                        ToolTxt.Value = ViewState("PreTBAction")
                        If ViewState("ScrType") <> Nothing Then
                            strScrType = ViewState("ScrType")
                        Else
                            If blnHasChildPage = True Then
                                strScrType = "Y"
                            Else
                                strScrType = "N"
                            End If
                        End If

                        HdnScrType.Value = Trim(strScrType)
                        Str_Js = Str_Js + "objTB.Build('" & Trim(strScrType) & "');objTB.fnChangeTBBtn('" & Trim(strScrType) & "');"
                    End If
                End If
                Str_Js += "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", Str_Js)
                ' Saved so that btnHdnErrMsg_ServerClick can check the last message on a later
                ' postback.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the inner XML of the first TagName element to the current MSGVALUE text plus value, and
    ''' returns the whole document. For example, MSGVALUE "Limit exceeded." becomes "Limit exceeded.
    ''' Do You Want to Continue? ". The text is assigned as InnerXml, so it is parsed as markup, and
    ''' a missing element throws.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XDoc As System.Xml.XmlDocument
            XDoc = New System.Xml.XmlDocument
            XDoc.LoadXml(XMLStr)
            Dim eleW As XmlElement = XDoc.GetElementsByTagName(TagName).Item(0)
            eleW.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return XDoc.InnerXml
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Returns the inner XML of the first element named TagName anywhere in the document, or an
    ''' empty string if there is none. Text that is not well-formed XML makes LoadXml throw.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XDoc As System.Xml.XmlDocument
            XDoc = New System.Xml.XmlDocument
            XDoc.LoadXml(Str)
            Dim eltNodelist As XmlNodeList = XDoc.GetElementsByTagName(TagName)
            If eltNodelist.Count > 0 Then
                Return eltNodelist(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Reads one field from a "menu|screen|path|rights" header string, treating the enum value as a
    ''' 1-based position. For example, position 2 of "M10|S20|P|RW" gives "S20". A string with fewer
    ''' fields gives "". An empty string splits into one empty field, so position 1 also gives "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Int32) As String
        Try
            Dim arrValue(4) As String
            Dim intLen As Int32
            arrValue = Split(Value, "|")
            intLen = arrValue.Length
            If intLen < ForMenuOrScreenOrPathOrRights Then
                Return ""
            End If
            Return arrValue(ForMenuOrScreenOrPathOrRights - 1)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes the session's UNQID with the screen and key fields to objUIFunctions and returns its
    ''' result unchanged.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim DT_Unauth(2) As String
            Dim strUnqid As String
            strUnqid = Session("UNQID")
            DT_Unauth = objUIFunctions.FnGetUnAuthorizedId(strUnqid, ScrId, KeyFields)
            Return DT_Unauth
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the header string from the MID, SCR, MPT and ACR query parameters. Each parameter
    ''' that is missing or empty falls back to the same field from the header value posted back in
    ''' the hidden field, so the fields are taken one by one.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim strStoreQryStr As String
            strStoreQryStr = HdnPageQryStrVal.Value
            If Not Request.QueryString("MID") = "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") + "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(strStoreQryStr, EnumHdrEntities.MENUID) + "|"
            End If
            If Not Request.QueryString("SCR") = "" Then
                HdnPageQryStrVal.Value += Request.QueryString("SCR") + "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(strStoreQryStr, EnumHdrEntities.SCRID) + "|"
            End If
            If Not Request.QueryString("MPT") = "" Then
                HdnPageQryStrVal.Value += Request.QueryString("MPT") + "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(strStoreQryStr, EnumHdrEntities.MENUPATH) + "|"
            End If
            If Not Request.QueryString("ACR") = "" Then
                HdnPageQryStrVal.Value += Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(strStoreQryStr, EnumHdrEntities.ACCESSRIGHTS)
            End If
            ' HdnStrTag is overwritten only when access rights are present, so an empty value
            ' leaves its earlier content in place.
            If Not FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) = "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            End If
        Catch
            Throw
        End Try
    End Function

End Class
