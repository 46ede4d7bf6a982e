Imports System.Xml
Imports System.Web
Partial Class UL_BRSBilRecStatUpd_View
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Handles the G, H and U toolbar codes taken from ToolTxt with the same steps for each: an
    ''' audit row is written unless the call comes from the message display (blnFrmShowMsg), then
    ''' the code looks at the evOprtnTag entity value. When it is "V", the chosen code is kept in
    ''' session under the screen ID plus "CALLED", the tag is changed and state is saved before
    ''' redirecting to StrAddPageName; for any other tag the matching action procedure runs on this
    ''' page.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim StrMnuId, StrScrId, StrMnuPath, StrAcr As String
            ' All four values are pieces of the pipe-separated HdnPageQryStrVal, read by position
            ' through FnRetPageHdnVal, and they are passed on unchanged in the redirect query
            ' string.
            StrMnuId = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            StrScrId = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            StrMnuPath = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            StrAcr = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            If Me.ToolTxt.Value.Trim = "G" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' In this branch the entity tag is changed, and storage and session are written,
                ' before Response.Redirect. The False argument does not end the response, so the
                ' rest of the page lifecycle still runs after the redirect is set.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If (IsChildPage) Then
                        ' The query strings differ only in the trailing CHILD=YES, which is added
                        ' when IsChildPage is true.
                        Response.Redirect(StrAddPageName + "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName + "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" + StrScrType, False)
                    End If
                Else
                    ' The tag is set to "G" before ProcGetDraftAction runs. Entity and dataset
                    ' state is saved after that call.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf Me.ToolTxt.Value.Trim = "H" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                ' The same pattern as the G branch, with "H" and ProcGetHistoryAction.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If (IsChildPage) Then
                        Response.Redirect(StrAddPageName + "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName + "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" + StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf Me.ToolTxt.Value.Trim = "U" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                ' The same pattern as the G branch, with "U" and ProcGetUnauthorised.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If (IsChildPage) Then
                        Response.Redirect(StrAddPageName + "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName + "?ACR=" & StrAcr & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" + StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Resolves the uppercased text typed in txtGetIt through FnGetItCommon for this screen, user
    ''' and job role. When the result is Nothing, focus goes back to the box. When HasValues is -1,
    ''' the target screen's values are written to the hidden field and to session, and then the
    ''' target is opened.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrKey As String
            Dim objGetItRetVal As New Collection
            ' If the posted form has no txtGetIt field, Request.Form returns Nothing and ToUpper
            ' throws, which the Catch rethrows.
            StrKey = Request.Form("txtGetIt").ToUpper
            objGetItRetVal = objUIFunctions.FnGetItCommon(StrKey, FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(objGetItRetVal) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' HasValues is compared with -1, the integer value of True in Visual Basic.
            If objGetItRetVal.Item("HasValues") = -1 Then
                Dim StrHdnTemp As String
                StrHdnTemp = HdnPageQryStrVal.Value
                ' The hidden value is rebuilt as MnuId|ScreenId|MenuPath|AccessRights, the
                ' positional layout FnRetPageHdnVal splits back apart.
                Me.HdnPageQryStrVal.Value = objGetItRetVal.Item("MnuId") + "|"
                Me.HdnPageQryStrVal.Value += objGetItRetVal.Item("ScreenId") + "|"
                Me.HdnPageQryStrVal.Value += objGetItRetVal.Item("MenuPath") + "|"
                Me.HdnPageQryStrVal.Value += objGetItRetVal.Item("AccessRights")
                ' The CALLED entry joins acronym, screen type, mode and key fields, each followed
                ' by StrSeperator except the last, and it is stored under the target screen's ID,
                ' not this page's.
                Session.Item(objGetItRetVal.Item("ScreenId") & "CALLED") = objGetItRetVal.Item("ScrAcronym") + StrSeperator
                Session.Item(objGetItRetVal.Item("ScreenId") & "CALLED") += objGetItRetVal.Item("ScrType") + StrSeperator
                Session.Item(objGetItRetVal.Item("ScreenId") & "CALLED") += objGetItRetVal.Item("Mode") + StrSeperator
                Session.Item(objGetItRetVal.Item("ScreenId") & "CALLED") += objGetItRetVal.Item("KeyFields")
                Session.Item(objGetItRetVal.Item("ScreenId") & "PrntTlBarAXN") = objGetItRetVal.Item("Mode")
                ' With SplitLength above 1, types EV and N register PageType as startup script.
                ' Any other type, or a SplitLength of 1 or less, redirects to PageType. For
                ' example, ScrType "ev" uppercases to "EV", so it also sets evScrType.
                If (objGetItRetVal.Item("SplitLength") > 1) Then
                    Select Case UCase(objGetItRetVal.Item("ScrType"))
                        Case "EV"
                            Session.Item("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", objGetItRetVal.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", objGetItRetVal.Item("PageType"))
                        Case Else
                            Response.Redirect(objGetItRetVal.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(objGetItRetVal.Item("PageType"), False)
                End If
                ' The original hidden value is put back, so this page keeps its own menu and
                ' screen IDs while it goes on rendering after the non-ending redirect or
                ' registered script.
                HdnPageQryStrVal.Value = StrHdnTemp
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' ColnEntVar is an array of Collections keyed "NAME" and "INNERTEXT". Every entry whose NAME
    ''' matches is updated, because there is no Exit For. The item is removed and re-added because a
    ''' Collection item cannot be replaced in place. With Append, "AB" and "C" give "ABC". UBound
    ''' needs ColnEntVar to be assigned.
    ''' </summary>
    Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            For intCounter As Integer = 0 To UBound(ColnEntVar)
                If ColnEntVar(intCounter).Item("NAME") = ItemName Then
                    Dim strTemp
                    strTemp = ColnEntVar(intCounter).Item("INNERTEXT")
                    ColnEntVar(intCounter).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(intCounter).Add(strTemp + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(intCounter).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches, or "" when ColnEntVar is
    ''' Nothing or no entry matches.
    ''' </summary>
    Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                For intCounter As Integer = 0 To UBound(ColnEntVar)
                    If ColnEntVar(intCounter).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(intCounter).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Callers pass the message already uppercased, so the four entities become &amp;AMP;,
    ''' &amp;LT;, &amp;GT; and &amp;QUOT;. They are turned back into lowercase entities so LoadXml
    ''' can parse them. The result is True when the ERRMSG root has at least one direct child named
    ''' MsgType, for example VALIDATIONS. Otherwise the function falls through to the default,
    ''' False. A document without an ERRMSG root leaves xNode Nothing, and the count throws.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            Dim xNode As XmlNode
            Dim xCount As Integer
            xNode = XDoc.SelectSingleNode("ERRMSG")
            xCount = xNode.SelectNodes(MsgType).Count
            If xCount > 0 Then Return True
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies BTNTYPE, DEFFOCUS and DEFEVENT from ERRMSG/MSGBOXSET into the ByRef arguments. A
    ''' missing element makes Item return Nothing, and InnerText then throws.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            With XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
                StrBtnType = .Item("BTNTYPE").InnerText
                StrDefFocus = .Item("DEFFOCUS").InnerText
                StrDefEvent = .Item("DEFEVENT").InnerText
            End With
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Parses StrRtnErrMsg and takes the button type, default focus and default event from
    ''' MSGBOXSET when that element is present; otherwise they are chosen by action code. Codes F, V
    ''' and D leave them unset. The message is then shown through FnDispMsg, except for "E" with an
    ''' empty MSGVALUE, where FnRetriveFromDs runs instead.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim strRes As String
            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrRtnErrMsg)
            Dim xNode As XmlNode
            xNode = XDoc.SelectSingleNode("ERRMSG")
            Dim StrBtnType, StrDefFocus, StrDefEvent, StrFrmShowMsg As String
            Dim StrScrTyp As String
            If xNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D"
                    Case "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        ' Only the copy passed to the check is uppercased; StrRtnErrMsg itself
                        ' keeps its case.
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) Then
                            ' FnSetTagValue writes the current MSGVALUE followed by the P038
                            ' resource text, and the combined message is shown as a yes/no prompt.
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "no"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                    Case "CN"
                        If blnHasChildPage Then
                            ' strRes carries the P039 text as the last FnDispMsg argument. On
                            ' every other path it stays Nothing, and it is encoded as an empty
                            ' string.
                            strRes = objTdll.FNReadResource("P039", strlang, "MSG")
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
            ' Visual Basic And evaluates both sides, so the message is parsed for MSGVALUE
            ' whatever the action code is.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' JavaScriptStringEncode escapes quotes and backslashes, so each value stays
                ' inside its single-quoted JavaScript literal. Unset values such as the button
                ' type for F, V and D come out as ''.
                Dim StrScript As String = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & HttpUtility.JavaScriptStringEncode(StrBtnType) & "', 'Alert',true,'" & HttpUtility.JavaScriptStringEncode(StrDefFocus) & "','" & HttpUtility.JavaScriptStringEncode(StrDefEvent) & "','" & HttpUtility.JavaScriptStringEncode(strRes) & "');"
                ' The Process check is tried first, so a message holding both Process and
                ' Validations only gets FnAfterTBaction. The Validations branch also restores
                ' ToolTxt from ViewState("PreTBAction") and rebuilds the toolbar.
                If (AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process"))) Then
                    ' A ScrType saved in ViewState is used first; otherwise the type is "Y" when
                    ' blnHasChildPage is true and "N" when it is not.
                    If Not Me.ViewState("ScrType") = Nothing Then
                        StrScrTyp = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            StrScrTyp = "Y"
                        Else
                            StrScrTyp = "N"
                        End If
                    End If
                    Me.HdnScrType.Value = Trim(StrScrTyp)
                    StrScript = StrScript + "FnAfterTBaction('" & Trim(StrScrTyp) + "');"
                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                    Me.ToolTxt.Value = Me.ViewState("PreTBAction")
                    If Not Me.ViewState("ScrType") = Nothing Then
                        StrScrTyp = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            StrScrTyp = "Y"
                        Else
                            StrScrTyp = "N"
                        End If
                    End If
                    Me.HdnScrType.Value = Trim(StrScrTyp)
                    StrScript = StrScript + "objTB.Build('" & Trim(StrScrTyp) + "');objTB.fnChangeTBBtn('" & Trim(StrScrTyp) + "');"
                End If
                StrScript = StrScript + "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", StrScript)
                ' The message is saved to ViewState after any P038 text has been appended, so a
                ' later postback sees the text that was shown.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets the first element named TagName to MSGVALUE's current content followed by value, for
    ''' example "Saved." and " Continue?" give "Saved. Continue?", and then returns the
    ''' re-serialized document. The content is read from MSGVALUE whatever TagName is. It is
    ''' assigned as InnerXml, so any markup in value is parsed. If no element matches, the
    ''' assignment throws.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(XMLStr)
            Dim SystemIDList As XmlElement = XDoc.GetElementsByTagName(TagName).Item(0)
            SystemIDList.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return XDoc.InnerXml
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' GetElementsByTagName searches every depth and matches names case-sensitively. The function
    ''' returns the inner markup of the first match, or "" when nothing matches.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(Str)
            Dim xList As XmlNodeList
            xList = XDoc.GetElementsByTagName(TagName)
            If xList.Count > 0 Then
                Return xList(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Splits on "|" and returns the piece at a 1-based position: "M1|S2|P3|R4" at position 2 gives
    ''' "S2", and at position 5 gives "". An empty Value splits into one empty piece. Position 0
    ''' passes the length check and then throws on index -1.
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
    ''' Passes the session's UNQID with the screen ID and key fields to FnGetUnAuthorizedId, and
    ''' returns whatever array comes back in place of the declared one.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim StrRecordId(2) As String
            Dim StrUnqId As String = Session("UNQID")
            StrRecordId = objUIFunctions.FnGetUnAuthorizedId(StrUnqId, ScrId, KeyFields)
            Return StrRecordId
        Catch
            Throw
        End Try
    End Function
End Class
