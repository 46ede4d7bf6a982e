' Code-behind for a data-entry page that handles shared toolbar buttons, a "Get It" jump to
' another screen, and message-box display. The pipe-separated hidden field HdnPageQryStrVal is the
' shared source of menu, screen, path and access-rights values; FnRetPageHdnVal reads positions
' from it, and FnGetIt briefly rewrites it. The ColnEntVar array holds named entries whose
' INNERTEXT is read and written through FnRtnColValue and FnChangeColValues, and the evOprtnTag
' entry chooses the toolbar path. FnShowMsgPage turns the ERRMSG XML in StrRtnErrMsg into a
' client-side FnDispMsg call, with helpers that probe and edit that XML.
Imports System.Xml
Imports WELNONOFRW
Partial Public Class UL_BRSBilRecStatUpd_Add_EMP
    Inherits System.Web.UI.Page

#Region "Private Variable Declaration"
#End Region

    ''' <summary>
    ''' Handles the Get Draft, Get History and Get Unauthorised toolbar buttons, chosen by ToolTxt
    ''' rather than by Action. When evOprtnTag is "V", the tag is switched and saved, and the
    ''' request is redirected to StrAddPageName. Otherwise the matching Proc action runs on this
    ''' page. Any other ToolTxt value does nothing.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim StrMenuValue, StrScrValue, StrAcsValue As String
            StrMenuValue = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) '-- Menu Value from  HdnPageQryStrVal
            StrScrValue = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) '-- Screen Value from HdnPageQryStrVal
            Dim StrMPValue As String
            StrMPValue = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH) '-- MultiPage Value from HdnPageQryStrVal
            StrAcsValue = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) '-- Access Rights Value from  HdnPageQryStrVal
            Select Case ToolTxt.Value.Trim()
                Case "G" '-- On Get Draft
                    ' The audit row is skipped when blnFrmShowMsg is True, so a call made again
                    ' from the message flow is not audited twice.
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The session key is the screen id followed by "CALLED". For screen id
                        ' "S2", this gives "S2CALLED" = "G".
                        Session.Add(StrScrValue & "CALLED", "G")                                '-- Setting Flag at front end that the Screen is called because of Get Draft
                        FnChangeColValues("evOprtnTag", "G")
                        ' Storage is written after the tag change so that what it keeps carries
                        ' the new tag before the redirect.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            ' Redirect with False does not end the response, so execution returns
                            ' here and leaves the Select normally.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcsValue & "&MID=" & StrMenuValue & "&SCR=" & StrScrValue & "&MPT=" & StrMPValue & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcsValue & "&MID=" & StrMenuValue & "&SCR=" & StrScrValue & "&MPT=" & StrMPValue & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "G")
                        ' The draft is fetched in place first, and storage is written afterwards
                        ' so it holds the fetched result.
                        ProcGetDraftAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                Case "H" '-- On Get History
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrValue & "CALLED", "H")                                '-- Setting Flag at front end that the Screen is called because of Get History
                        FnChangeColValues("evOprtnTag", "H")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcsValue & "&MID=" & StrMenuValue & "&SCR=" & StrScrValue & "&MPT=" & StrMPValue & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcsValue & "&MID=" & StrMenuValue & "&SCR=" & StrScrValue & "&MPT=" & StrMPValue & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "H")
                        ProcGetHistoryAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                Case "U" '-- On Get Un Authorized
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session.Item("UNQID"), "Screen", Session.Item("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrValue & "CALLED", "U")                                '-- Setting Flag at front end that the Screen is called because of Get Un Authorized
                        FnChangeColValues("evOprtnTag", "U")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcsValue & "&MID=" & StrMenuValue & "&SCR=" & StrScrValue & "&MPT=" & StrMPValue & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcsValue & "&MID=" & StrMenuValue & "&SCR=" & StrScrValue & "&MPT=" & StrMPValue & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "U")
                        ProcGetUnauthorised()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
            End Select
        Catch
            ' The bare Throw rethrows with the original stack trace; every function in this class
            ' uses the same pattern.
            Throw
        End Try
    End Function
#Region "Shared Functions To Handle The Shared Buttons On Entry Screen"
    ''' <summary>
    ''' Reads the code typed in txtGetIt, resolves it through FnGetItCommon against the screen, user
    ''' and job role, then opens the target. It opens the target in a new window for EV or N screen
    ''' types when SplitLength is above 1, and redirects in every other case.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrGetIt As String
            Dim ColGetIt As Collection
            Dim strSelectedMenu As String
            ' The input is upper-cased so matching does not depend on how the user typed it.
            StrGetIt = Request.Form.Item("txtGetIt").ToUpper
            ColGetIt = New Collection
            ColGetIt = objUIFunctions.FnGetItCommon(StrGetIt, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session.Item("evUsrId"), Session.Item("evJobRole"))
            If IsNothing(ColGetIt) = False Then
                Session.Item("BtnTriggered") = "btnGetIt"
                ' -1 is VB's integer value of True, so this branch runs only when the lookup found
                ' a target.
                If ColGetIt.Item("HasValues") = -1 Then
                    strSelectedMenu = HdnPageQryStrVal.Value
                    ' HdnPageQryStrVal is rebuilt in the order menu|screen|path|rights, which is
                    ' the order FnRetPageHdnVal positions read. The old value is kept in
                    ' strSelectedMenu.
                    HdnPageQryStrVal.Value = ColGetIt.Item("MnuId") + "|"
                    HdnPageQryStrVal.Value += ColGetIt.Item("ScreenId") + "|"
                    HdnPageQryStrVal.Value += ColGetIt.Item("MenuPath") + "|"
                    HdnPageQryStrVal.Value += ColGetIt.Item("AccessRights")
                    ' This builds the target screen's CALLED entry as acronym, type, mode and key
                    ' fields, joined by StrSeperator.
                    Session.Item(ColGetIt.Item("ScreenId") & "CALLED") = ColGetIt.Item("ScrAcronym") + StrSeperator
                    Session.Item(ColGetIt.Item("ScreenId") & "CALLED") += ColGetIt.Item("ScrType") + StrSeperator
                    Session.Item(ColGetIt.Item("ScreenId") & "CALLED") += ColGetIt.Item("Mode") + StrSeperator
                    Session.Item(ColGetIt.Item("ScreenId") & "CALLED") += ColGetIt.Item("KeyFields")
                    Session.Item(ColGetIt.Item("ScreenId") & "PrntTlBarAXN") = ColGetIt.Item("Mode")
                    If ColGetIt.Item("SplitLength") > 1 Then
                        Select Case UCase(ColGetIt.Item("ScrType"))
                            Case "EV"
                                Session.Item("evScrType") = "EV"
                                ' PageType is passed as the script body here, while the Case Else
                                ' branch uses it as a URL.
                                RegisterStartupScript("OpenNewWindow", ColGetIt.Item("PageType"))
                            Case "N"
                                RegisterStartupScript("OpenNewWindow", ColGetIt.Item("PageType"))
                            Case Else

                                Response.Redirect(ColGetIt.Item("PageType"), False)
                        End Select
                    Else
                        Response.Redirect(ColGetIt.Item("PageType"), False)
                    End If
                    ' Because every Redirect here passes False, this line still runs, so this
                    ' page's hidden field keeps its own menu values.
                    HdnPageQryStrVal.Value = strSelectedMenu
                End If
            Else
                ' When the lookup returns Nothing, nothing is opened and focus goes back to the
                ' input box.
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Collection Entity Variable"
    ''' <summary>
    ''' Sets the INNERTEXT of every ColnEntVar entry whose NAME matches, not only the first one.
    ''' With Append, the new value is added to the end of the old one, so "A" with "B" gives "AB".
    ''' There is no Nothing check here, so ColnEntVar must already be filled.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim Intlp, UpBND As Integer
            Dim InnerTextVal As Object
            UpBND = UBound(ColnEntVar)
            For Intlp = 0 To UpBND
                If ColnEntVar(Intlp).Item("NAME") = ItemName Then
                    InnerTextVal = ColnEntVar(Intlp).Item("INNERTEXT")
                    ' VB Collection items are read-only, so the value is replaced by removing the
                    ' keyed item and adding it again under the same key.
                    ColnEntVar(Intlp).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(Intlp).Add(InnerTextVal + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(Intlp).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when nothing
    ''' matches or when ColnEntVar is Nothing.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim Intlp, UpBND As Integer
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                UpBND = UBound(ColnEntVar)
                For Intlp = 0 To UpBND
                    If ColnEntVar(Intlp).Item("NAME") = ItemName Then
                        Return ColnEntVar(Intlp).Item("INNERTEXT")
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Function to check the existence of required Msg Type"
    ''' <summary>
    ''' Returns True when the ERRMSG root has at least one child named MsgType. Otherwise it returns
    ''' False, the default value of the function.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As New XmlDocument
            Dim MsgTypeXEle As XmlNode
            Dim MsgTypeCnt As Integer
            ' Callers pass upper-cased XML, so the entity names become &AMP; and similar forms,
            ' which XML does not know. They are turned back to lower case so LoadXml accepts the
            ' text. The element names stay upper case, which is why callers upper-case MsgType
            ' too.
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            MsgTypeXEle = XDoc.SelectSingleNode("ERRMSG")
            MsgTypeCnt = MsgTypeXEle.SelectNodes(MsgType).Count
            If MsgTypeCnt > 0 Then Return True
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Get the MsgBox Settings"
    ''' <summary>
    ''' Fills the three ByRef outputs from ERRMSG/MSGBOXSET. A missing BTNTYPE, DEFFOCUS or DEFEVENT
    ''' child makes Item return Nothing, so reading InnerText fails and the error is rethrown.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim MsgBoxSetEle As XmlElement
            MsgBoxSetEle = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = MsgBoxSetEle.Item("BTNTYPE").InnerText
            StrDefFocus = MsgBoxSetEle.Item("DEFFOCUS").InnerText
            StrDefEvent = MsgBoxSetEle.Item("DEFEVENT").InnerText
            MsgBoxSetEle = Nothing
        Catch
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Shows StrRtnErrMsg on the client. Button settings come from MSGBOXSET when present, or else
    ''' from Action. Extra script is added for Process or Validations messages, and the message is
    ''' saved in ViewState.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim XDoc As New XmlDocument
            Dim ErrMsgNode As XmlNode
            Dim RegScrStr As String
            Dim strDefFocus, strBtnType, strDefEvent, strMsgBtnCrit As String
            Dim StrScrTyp As String
            XDoc.LoadXml(StrRtnErrMsg)
            ErrMsgNode = XDoc.SelectSingleNode("ERRMSG")
            If ErrMsgNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, strBtnType, strDefFocus, strDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D"
                        strBtnType = "ok"
                        strDefFocus = "ok"
                        strDefEvent = "ok"
                    Case "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        strBtnType = "ok"
                        strDefFocus = "ok"
                        strDefEvent = "ok"
                    Case "C", "A", "E"
                        ' For save-type actions, a BRExceptions entry turns the message into a
                        ' yes/no confirmation. It appends resource text to MSGVALUE, puts default
                        ' focus on yes, and makes no the default event.
                        Dim blnIsExceptionExist As Boolean = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If blnIsExceptionExist Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            strBtnType = "yesno"
                            strDefFocus = "yes"
                            strDefEvent = "no"
                        Else
                            strBtnType = "ok"
                            strDefFocus = "ok"
                            strDefEvent = "ok"
                        End If
                    Case "CN"
                        If blnHasChildPage Then
                            ' Only the CN action with a child page sets strMsgBtnCrit. In every
                            ' other case it stays unset when passed to the script.
                            strMsgBtnCrit = objTdll.FNReadResource("P039", strlang, "MSG")
                            strBtnType = "yesno"
                            strDefFocus = "yes"
                            strDefEvent = "yes"
                        Else
                            strBtnType = "ok"
                            strDefFocus = "ok"
                            strDefEvent = "ok"
                        End If
                End Select
            End If
            ' An E action with an empty MSGVALUE shows no box. It reloads data through
            ' FnRetriveFromDs and leaves before any script is registered or saved.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
                Exit Function
            End If

            ' Each value is JavaScript-encoded because it is placed inside a single-quoted
            ' literal. A quote in the message text would otherwise end the string early.
            RegScrStr = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & HttpUtility.JavaScriptStringEncode(strBtnType) & "', 'Alert',true,'" & HttpUtility.JavaScriptStringEncode(strDefFocus) & "','" & HttpUtility.JavaScriptStringEncode(strDefEvent) & "','" & HttpUtility.JavaScriptStringEncode(strMsgBtnCrit) & "');"
            ' A Process message after a toolbar action takes priority over Validations, because
            ' only one of the two script additions is made.
            If (AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process"))) Then
                ' The screen type comes from ViewState when set. Otherwise it is "Y" for pages
                ' with a child page and "N" for the rest.
                If Me.ViewState("ScrType") <> Nothing Then
                    StrScrTyp = Me.ViewState("ScrType")
                Else
                    If blnHasChildPage Then
                        StrScrTyp = "Y"
                    Else
                        StrScrTyp = "N"
                    End If
                End If
                HdnScrType.Value = Trim(StrScrTyp)
                RegScrStr = RegScrStr & "FnAfterTBaction('" & Trim(StrScrTyp) & "');"
            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                ' After a validation message, ToolTxt is put back to the toolbar action saved
                ' earlier, and the toolbar is rebuilt for that state.
                ToolTxt.Value = Me.ViewState.Item("PreTBAction")
                If Me.ViewState("ScrType") <> Nothing Then
                    StrScrTyp = Me.ViewState("ScrType")
                Else
                    If blnHasChildPage Then
                        StrScrTyp = "Y"
                    Else
                        StrScrTyp = "N"
                    End If
                End If
                HdnScrType.Value = Trim(StrScrTyp)
                RegScrStr = RegScrStr & "objTB.Build('" & Trim(StrScrTyp) & "');objTB.fnChangeTBBtn('" & Trim(StrScrTyp) & "');"
            End If
            RegScrStr = RegScrStr & "</SCRIPT>"

            RegisterStartupScript("ErrorMsg", RegScrStr)
            ' The final message text, which may include the appended confirmation text, is kept in
            ' ViewState across the postback.
            ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch
            Throw
        End Try
    End Function

#Region "Function to Set Tag Value"
    ''' <summary>
    ''' Parses XMLStr and replaces the content of the first TagName element with the current
    ''' MSGVALUE content followed by value. Called with MSGVALUE, as it is above, this appends to
    ''' the message.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim xmlDoc As New XmlDocument, n As XmlElement
            xmlDoc.LoadXml(XMLStr)
            n = xmlDoc.GetElementsByTagName(TagName).Item(0)
            n.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return xmlDoc.InnerXml
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to get Tag Value"
    ''' <summary>
    ''' Returns the inner XML of the first TagName element, or "" when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim xmlDoc As New XmlDocument, nl As XmlNodeList
            xmlDoc.LoadXml(Str)
            nl = xmlDoc.GetElementsByTagName(TagName)
            If nl.Count > 0 Then
                Return nl(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Function to Return Page Query Value From Hidden Page Value"
    ''' <summary>
    ''' The position is 1-based. For "M1|S2|P3|R4" and position 2, Split gives four items, 4 is not
    ''' less than 2, and index 1, "S2", is returned. For position 5 the result is "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrVal(4) As String
            StrVal = Split(Value, "|")
            If Not (StrVal.Length < ForMenuOrScreenOrPathOrRights) Then
                Return StrVal(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
#End Region
#Region "Function to Get UnAuthorized Data"

    ''' <summary>
    ''' Passes the session's UNQID together with the screen id and key fields to FnGetUnAuthorizedId
    ''' and returns its result unchanged.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim StrUnAuthorized(2) As String
            Dim strUnqId As String
            strUnqId = Session.Item("UNQID")
            StrUnAuthorized = objUIFunctions.FnGetUnAuthorizedId(strUnqId, ScrId, KeyFields)
            Return StrUnAuthorized
        Catch
            Throw
        End Try
    End Function
#End Region
End Class
