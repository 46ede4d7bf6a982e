' Handles this page's toolbar actions, its jump-to-screen box, the shared field collection and the
' XML message box. The pipe-delimited hidden value HdnPageQryStrVal (menu, screen, path, rights)
' feeds both the redirect query strings and audit rows, and FnGetIt swaps it briefly while it
' navigates. The toolbar code writes the operation tag into ColnEntVar, records the action in
' Session under "<screen>CALLED", then either redirects or runs the action on the page.
' FnShowMsgPage reads the XML held in StrRtnErrMsg, picks the button settings and emits a startup
' script. Its helpers re-parse that same string.
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTAuditTrail
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports System.Math
Imports System.StringComparer
Imports System.Xml

Partial Public Class UL_BRS_BillsPayStatUpd_View
    Inherits System.Web.UI.Page

#Region " Toolbar methods"
    ''' <summary>
    ''' Acts only when ToolTxt holds "G", "H" or "U"; any other value does nothing. Each branch
    ''' writes an audit row unless blnFrmShowMsg is True. When the page is in view mode ("V"), it
    ''' redirects to StrAddPageName. In any other mode it runs the action here.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' Each value is read by position from the pipe-delimited hidden field; a missing part
            ' comes back as "".
            Dim PageMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) ' Page Menu Id
            Dim ScreenName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) ' ScreenName
            Dim MultiPageNo As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH) ' Multiple Page No, Default is 1
            Dim AcronymCode As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) ' Acronym Code


            ' "G" branch: audited as "GetDraft", and ProcGetDraftAction runs when the action stays
            ' on this page.
            If ToolTxt.Value.Trim = "G" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If

                ' In view mode the action moves to another page, so the tag change and the Session
                ' entries must be in place before the redirect.
                If FnRtnColValue("evOprtnTag") = "V" Then

                    ' Session.Add uses this key; the target page can read the action code from it.
                    Session.Add(ScreenName & "CALLED", "G")
                    ' The tag is changed before the storage calls below, so whatever they save
                    ' holds the new operation code.
                    FnChangeColValues("evOprtnTag", "G")

                    'We should keep the values of the current Page QueryString values in the Session, so we can use it at later time if needed.
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    ' Child pages get an extra CHILD=YES parameter; the query string is otherwise
                    ' identical.
                    If IsChildPage Then
                        ' Redirect with False does not end the response, so execution goes on past
                        ' this call instead of stopping here.
                        Response.Redirect(StrAddPageName & "?ACR=" & AcronymCode & "&MID=" & PageMenuId & "&SCR=" & ScreenName & "&MPT=" & MultiPageNo & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & AcronymCode & "&MID=" & PageMenuId & "&SCR=" & ScreenName & "&MPT=" & MultiPageNo & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    'We should call the same ASPX PAge and call the GetItems ACrion and bind the data to the page.

                    FnChangeColValues("evOprtnTag", "G")

                    ' The action runs first and the storage calls after it, so the stored values
                    ' reflect the action's results.
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            ElseIf ToolTxt.Value.Trim = "H" Then
                ' "H" branch: follows the same pattern, audited as "History" and running
                ' ProcGetHistoryAction when staying on the page.
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                End If


                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(ScreenName & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")

                    'We should keep the values of the current Page QueryString values in the Session, so we can use it at later time if needed.
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & AcronymCode & "&MID=" & PageMenuId & "&SCR=" & ScreenName & "&MPT=" & MultiPageNo & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & AcronymCode & "&MID=" & PageMenuId & "&SCR=" & ScreenName & "&MPT=" & MultiPageNo & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    'We should call the same ASPX PAge and call the GetItems ACrion and bind the data to the page.

                    FnChangeColValues("evOprtnTag", "H")

                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                'G / F /G ACTION PERFORMED ON A CUSTOMER UNAUTHORISED INFORMATION

                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If

                ' "U" branch: follows the same pattern, audited as "GetUnauthorised" and running
                ' ProcGetUnauthorised when staying on the page.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(ScreenName & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")

                    'We should keep the values of the current Page QueryString values in the Session, so we can use it at later time if needed.
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & AcronymCode & "&MID=" & PageMenuId & "&SCR=" & ScreenName & "&MPT=" & MultiPageNo & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & AcronymCode & "&MID=" & PageMenuId & "&SCR=" & ScreenName & "&MPT=" & MultiPageNo & "&SCRTYP=" & StrScrType, False)
                    End If
                Else

                    'We should call the same ASPX PAge and call the GetItems ACrion and bind the data to the page.
                    FnChangeColValues("evOprtnTag", "U")

                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch
            ' A bare Throw rethrows the original exception with its stack intact; these handlers
            ' add nothing else.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Jumps to another screen from the text typed into txtGetIt, using the menu data returned by
    ''' FnGetItCommon.
    ''' </summary>
    Private Function FnGetIt()
        Try
            ' Upper-cased so the lookup does not depend on how the user typed the code.
            Dim GetItTxt As String = Request.Form("txtGetIt").ToUpper

            Dim GetItResult As Collection = New Collection
            GetItResult = objUIFunctions.FnGetItCommon(GetItTxt, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))

            ' Nothing means the lookup found no target, so focus goes back to the box and nothing
            ' else changes.
            If IsNothing(GetItResult) Then
                SetFocus("txtGetIt")
                Exit Function
            End If

            Session.Item("BtnTriggered") = "btnGetIt"

            ' -1 is the integer form of VB True.
            If GetItResult.Item("HasValues") = -1 Then
                Dim tmpMnuId As String = HdnPageQryStrVal.Value

                ' The target's menu, screen, path and rights replace the hidden value in the same
                ' order FnRetPageHdnVal reads them; the original is kept in tmpMnuId.
                HdnPageQryStrVal.Value = GetItResult.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += (GetItResult.Item("ScreenId") + "|")
                HdnPageQryStrVal.Value += GetItResult.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += GetItResult.Item("AccessRights")

                ' Builds "<ScreenId>CALLED" as acronym, type, mode and key fields joined by
                ' StrSeperator, e.g. "ACR" & sep & "EV" & sep & mode & sep & keys.
                Session.Item(GetItResult.Item("ScreenId") & "CALLED") = GetItResult.Item("ScrAcronym") + StrSeperator
                Session.Item(GetItResult.Item("ScreenId") & "CALLED") += (GetItResult.Item("ScrType") + StrSeperator)
                Session.Item(GetItResult.Item("ScreenId") & "CALLED") += (GetItResult.Item("Mode") + StrSeperator)
                Session.Item(GetItResult.Item("ScreenId") & "CALLED") += (GetItResult.Item("KeyFields"))

                Session.Item(GetItResult.Item("ScreenId") & "PrntTlBarAXN") = GetItResult.Item("Mode")

                ' With more than one part, "EV" and "N" types open PageType through a startup
                ' script. Every other type, and the single-part case, redirects.
                If GetItResult.Item("SplitLength") > 1 Then
                    Select Case UCase(GetItResult.Item("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", GetItResult.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", GetItResult.Item("PageType"))
                        Case Else
                            Response.Redirect(GetItResult.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(GetItResult.Item("PageType"), False)
                End If

                ' Reached even after a redirect, because Redirect was called with False, so the
                ' hidden field is always restored.
                HdnPageQryStrVal.Value = tmpMnuId
            End If

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Common Methods"
    ''' <summary>
    ''' Sets INNERTEXT on every entry whose NAME matches, or appends to it when Append is True. With
    ''' no match nothing changes.
    ''' </summary>
    Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            For i As Integer = 0 To UBound(ColnEntVar, 1)
                If ColnEntVar(i)("NAME") = ItemName Then
                    Dim tmpInnTxt = ColnEntVar(i)("INNERTEXT")
                    ' The keyed item is removed and added again under the same key, because a VB
                    ' Collection item cannot be replaced in place.
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(i).Add(tmpInnTxt + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This method is used to get particular object property from the collection value.
    ''' </summary>
    ''' <param name="ItemName">Name of the field to which the property is to be returned. Case sensitive</param>
    ''' <returns>Returns String</returns>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            ' Starts at "" so the result is an empty string, not Nothing, when ColnEntVar is
            ' Nothing or no NAME matches.
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                For i As Integer = 0 To UBound(ColnEntVar, 1)
                    If ColnEntVar(i)("NAME") = ItemName Then Return ColnEntVar(i)("INNERTEXT")
                Next
            End If
        Catch
            Throw
        End Try
    End Function


#End Region

#Region "Message/Error Procedures"

    ''' <summary>
    ''' Returns True when the ERRMSG root has at least one direct child named MsgType, otherwise
    ''' False. Callers pass the whole XML and the tag name already upper-cased.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim XmlDoc As XmlDocument = New XmlDocument
        Dim XmlMsgTxt As XmlNode
        Dim CountTag As Integer
        Try
            ' With no resolver, loading never fetches external DTDs or entities.
            XmlDoc.XmlResolver = Nothing
            ' Upper-casing the XML also turns entities into "&AMP;" and similar, which the parser
            ' rejects. For example, "<ERRMSG><Process>a &amp; b</Process></ERRMSG>" becomes
            ' "<ERRMSG><PROCESS>A &AMP; B</PROCESS></ERRMSG>". After these replacements it loads,
            ' and SelectNodes("PROCESS") counts 1.
            XmlDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            XmlMsgTxt = XmlDoc.SelectSingleNode("ERRMSG")
            CountTag = XmlMsgTxt.SelectNodes(MsgType).Count
            If CountTag > 0 Then
                Return True
            End If
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Copies the three MSGBOXSET settings into the ByRef arguments. A missing BTNTYPE, DEFFOCUS or
    ''' DEFEVENT child raises an exception that is passed up.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim XmlNode As XmlElement
            XmlNode = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = XmlNode.Item("BTNTYPE").InnerText
            StrDefFocus = XmlNode.Item("DEFFOCUS").InnerText
            StrDefEvent = XmlNode.Item("DEFEVENT").InnerText
            XmlNode = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Shows StrRtnErrMsg in a client message box. Explicit MSGBOXSET settings win; otherwise the
    ''' buttons are chosen from the action code. An "E" action with an empty MSGVALUE reloads the
    ''' data instead of showing anything.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim XmlDoc As XmlDocument = New XmlDocument
        Dim XmlMsgTxt As XmlNode
        Dim strToErrMsgScript As String
        Dim StrBtnType As String
        Dim StrDefFocus As String
        Dim StrDefEvent As String
        Dim StrTBtnLbl As String
        Dim StrScrType As String
        Dim blnBrException As Boolean

        Try
            XmlDoc.XmlResolver = Nothing
            XmlDoc.LoadXml(StrRtnErrMsg)
            XmlMsgTxt = XmlDoc.SelectSingleNode("ERRMSG")

            If XmlMsgTxt.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XmlDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                ' Action codes not listed leave the three settings Nothing, and they then join the
                ' script as empty strings.
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        ' For create, amend and edit style actions, a BRExceptions node turns the
                        ' message into a yes/no question. The resource text P038 is appended to
                        ' MSGVALUE, focus goes to yes and the default event is no.
                        blnBrException = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If blnBrException Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "no"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                    ' "CN" asks yes/no only when the page has a child page, with P039 as the
                    ' button label; otherwise it shows a plain ok box.
                    Case "CN"
                        If blnHasChildPage Then
                            StrTBtnLbl = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "yes"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                End Select
            End If

            ' An "E" action that carries no message text calls FnRetriveFromDs and registers no
            ' script.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' The message is JavaScript-string-encoded so quotes and line breaks inside the
                ' XML cannot break the literal passed to FnDispMsg.
                strToErrMsgScript = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnType & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "','" & StrTBtnLbl & "');"

                'If it is called after Tool bar action, we need to perform more action
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                    ' Screen type comes from ViewState when set, else "Y" for a page with a child
                    ' page, else "N"; it is also copied to HdnScrType for the client.
                    If ViewState.Item("ScrType") <> Nothing Then
                        StrScrType = ViewState.Item("ScrType")
                    ElseIf blnHasChildPage Then
                        StrScrType = "Y"
                    Else
                        StrScrType = "N"
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    ' Used after a toolbar action whose result contains a PROCESS node; a
                    ' VALIDATIONS node takes the branch below instead.
                    strToErrMsgScript &= "FnAfterTBaction('" & Trim(StrScrType) & "');"

                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                    ' On validation messages the previous toolbar action is restored and the
                    ' toolbar is rebuilt, so the failed action does not stay selected.
                    ToolTxt.Value = ViewState.Item("PreTBAction")
                    If ViewState.Item("ScrType") <> Nothing Then
                        StrScrType = ViewState.Item("ScrType")
                    ElseIf blnHasChildPage Then
                        StrScrType = "Y"
                    Else
                        StrScrType = "N"
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    strToErrMsgScript &= "objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
                End If
                strToErrMsgScript &= "</SCRIPT>"

                RegisterStartupScript("ErrorMsg", strToErrMsgScript)
                ' Kept in ViewState so the final message text, including any appended P038 text,
                ' survives the postback.
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Finds the first element named TagName anywhere in the document. Its inner XML becomes the
    ''' current MSGVALUE content followed by value, and the whole document is returned as a string.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Dim xmlDoc As XmlDocument = New XmlDocument
        Dim xElemt As XmlElement
        Try
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(XMLStr)
            xElemt = xmlDoc.GetElementsByTagName(TagName).Item(0)
            ' The base text is always read from MSGVALUE, so for that tag the new text is added to
            ' the existing text rather than replacing it.
            xElemt.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return xmlDoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element named TagName at any depth, so nested markup is
    ''' kept; "" when the tag is absent.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Dim xmlDoc As XmlDocument = New XmlDocument
        Dim xmlLst As XmlNodeList
        Try
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(Str)
            xmlLst = xmlDoc.GetElementsByTagName(TagName)
            If xmlLst.Count > 0 Then
                Return xmlLst(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Splits "menu|screen|path|rights" and treats the enum value as a 1-based position. For
    ''' example, "M1|S1|1|R" at position 2 gives "S1". A value with fewer parts than the position
    ''' gives "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim strArr As String()
            strArr = New String(4) {}

            strArr = Split(Value, "|")
            If strArr.Length >= ForMenuOrScreenOrPathOrRights Then
                Return strArr.GetValue(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Forwards the session's UNQID, the screen id and the key fields to the shared helper and
    ''' returns its array unchanged.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Dim UnauthArray As String()
        UnauthArray = New String(2) {}
        Try
            Dim strUserId As String = Session("UNQID")
            UnauthArray = objUIFunctions.FnGetUnAuthorizedId(strUserId, ScrId, KeyFields)
            Return UnauthArray
        Catch
            Throw
        End Try
    End Function

End Class
