Imports System.Xml
Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page
#Region " Web Form Designer Generated Code "

#End Region

    ''' <summary>
    ''' Runs the Get Draft ("G"), History ("H") and Get Unauthorised ("U") toolbar actions. The
    ''' action is chosen from ToolTxt, not from the Action argument, and any other ToolTxt value
    ''' does nothing. Passing True for blnFrmShowMsg skips the audit entry.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' The four parts of HdnPageQryStrVal (menu, screen, menu path and access rights) are
            ' read up front because the redirects below rebuild the query string from them.
            Dim StrMnuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim StrMntPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim StrAcsRgts As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            If ToolTxt.Value.Trim = "G" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If

                ' In view mode ("V") the action is not run here. The requested letter is stored in
                ' Session under the screen ID plus "CALLED", the operation tag is switched, the
                ' state is saved, and the page redirects to StrAddPageName with the same menu,
                ' screen, path and rights.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "G")
                    Call FnChangeColValues("evOprtnTag", "G")
                    ' State is saved before the redirect because this function does no more work
                    ' after it.
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                    ' Child pages add CHILD=YES to the query string, and FnVerifyChildPage sets
                    ' IsChildPage from that value on the next request.
                    If IsChildPage Then
                        ' A redirect with False does not end the request, so Exit Function is what
                        ' stops this method; the rest of the page lifecycle still runs.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRgts & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMntPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRgts & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMntPath & "&SCRTYP=" & StrScrType, False)
                    End If
                    Exit Function
                Else
                    ' Outside view mode the action runs in place. The tag is set before
                    ' ProcGetDraftAction runs, and entity and dataset state is saved after it.
                    Call FnChangeColValues("evOprtnTag", "G")
                    Call ProcGetDraftAction()
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                    Exit Function
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                End If

                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "H")
                    Call FnChangeColValues("evOprtnTag", "H")
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRgts & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMntPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRgts & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMntPath & "&SCRTYP=" & StrScrType, False)
                    End If
                    Exit Function
                Else
                    Call FnChangeColValues("evOprtnTag", "H")
                    Call ProcGetHistoryAction()
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                    Exit Function
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If

                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "U")
                    Call FnChangeColValues("evOprtnTag", "U")
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRgts & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMntPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRgts & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMntPath & "&SCRTYP=" & StrScrType, False)
                    End If
                    Exit Function
                Else
                    Call FnChangeColValues("evOprtnTag", "U")
                    Call ProcGetUnauthorised()
                    Call AsgnEntColintoStorage()
                    Call AsgnDsfldsintoSession()
                    Exit Function
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Handles the Get It box. The uppercased code from txtGetIt is resolved by FnGetItCommon, for
    ''' this screen, user and job role, into a target screen that opens either in a new window or by
    ''' redirect.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrID As String
            StrID = Request.Form("txtGetIt").ToUpper
            Dim objColLoad As New Collection
            objColLoad = objUIFunctions.FnGetItCommon(StrID, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))
            ' Nothing means no target was found, so focus returns to the box and no state changes.
            If IsNothing(objColLoad) Then
                Call SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' HasValues is compared with -1, which is the integer form of True in Visual Basic.
            If objColLoad("HasValues") = -1 Then
                ' The current page value is saved here and restored at the end, so the rendered
                ' page keeps its own MID|SCR|MPT|ACR while the target's values are used in
                ' between.
                Dim StrMnuScrChilds As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = objColLoad("MnuId") + "|"
                HdnPageQryStrVal.Value += objColLoad("ScreenId") + "|"
                HdnPageQryStrVal.Value += objColLoad("MenuPath") + "|"
                HdnPageQryStrVal.Value += objColLoad("AccessRights")
                ' The "CALLED" entry for the target is built as acronym, screen type, mode and key
                ' fields joined by StrSeperator. ProcRetKeyFldValFrmSes reads index 2 of it as the
                ' action and index 3 onward as key fields.
                Session.Item(objColLoad("ScreenId") & "CALLED") = objColLoad("ScrAcronym") + StrSeperator
                Session.Item(objColLoad("ScreenId") & "CALLED") += objColLoad("ScrType") + StrSeperator
                Session.Item(objColLoad("ScreenId") & "CALLED") += objColLoad("Mode") + StrSeperator
                Session.Item(objColLoad("ScreenId") & "CALLED") += objColLoad("KeyFields")
                ' PrntTlBarAXN repeats the mode, and FnGetItAction acts only when both this entry
                ' and the "CALLED" entry exist.
                Session.Item(objColLoad("ScreenId") & "PrntTlBarAXN") = objColLoad("Mode")
                ' A new window is used only when SplitLength is over 1 and the type is "EV" or
                ' "N"; PageType is then registered as startup script instead of being used as a
                ' URL. For example, SplitLength 3 with ScrType "ev" uppercases to "EV", sets
                ' evScrType and opens a window.
                If objColLoad("SplitLength") > 1 Then
                    If UCase(objColLoad("ScrType")) = "EV" Then
                        Session("evScrType") = "EV"
                        RegisterStartupScript("OpenNewWindow", objColLoad("PageType"))
                    ElseIf UCase(objColLoad("ScrType")) = "N" Then
                        RegisterStartupScript("OpenNewWindow", objColLoad("PageType"))
                    Else
                        Response.Redirect(objColLoad("PageType"), False)
                    End If
                Else
                    Response.Redirect(objColLoad("PageType"), False)
                End If
                HdnPageQryStrVal.Value = StrMnuScrChilds
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets INNERTEXT on every ColnEntVar entry whose NAME equals ItemName, so all matches change,
    ''' not only the first. With Append, an existing "AB" and an ItemValue of "C" give "ABC".
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Dim Lencoll As Integer
        Dim ctr As Integer
        Dim TempHold
        Try
            Lencoll = UBound(ColnEntVar)
            For ctr = 0 To Lencoll
                If ColnEntVar(ctr).Item("NAME") = ItemName Then
                    TempHold = ColnEntVar(ctr).Item("INNERTEXT")
                    ' A Visual Basic Collection item cannot be replaced by key, so the old value
                    ' is removed and then re-added under the same "INNERTEXT" key.
                    ColnEntVar(ctr).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(ctr).Add((TempHold + ItemValue), "INNERTEXT", , )
                    Else
                        ColnEntVar(ctr).Add((ItemValue), "INNERTEXT", , )
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the INNERTEXT of the first entry named ItemName. It returns "" when ColnEntVar is
    ''' Nothing or no name matches, so callers can compare the result with "".
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Dim ctr As Integer
        Dim Lencoll As Integer
        Try
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                Lencoll = UBound(ColnEntVar)
                For ctr = 0 To Lencoll
                    If ColnEntVar(ctr).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(ctr).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Tells whether the ERRMSG root has any direct child named MsgType, returning False when there
    ''' is none. Callers pass both arguments uppercased, so the names compared are uppercase, such
    ''' as "BREXCEPTIONS".
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As New XmlDocument
            ' Uppercasing the XML also uppercases entity references, which the parser rejects.
            ' These four are turned back to lowercase before loading, for example "&AMP;" becomes
            ' "&amp;".
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            Dim ParentNode As XmlNode = XDoc.SelectSingleNode("ERRMSG")
            Dim Nodes As XmlNodeList = ParentNode.SelectNodes(MsgType)
            Dim count As Integer = Nodes.Count
            If count > 0 Then
                Return True
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies BTNTYPE, DEFFOCUS and DEFEVENT, in that order, from ERRMSG/MSGBOXSET into the three
    ''' ByRef strings.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, _
                                   ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim ChildNode As XmlElement = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = ChildNode.Item("BTNTYPE").InnerText
            StrDefFocus = ChildNode.Item("DEFFOCUS").InnerText
            StrDefEvent = ChildNode.Item("DEFEVENT").InnerText
            ChildNode = Nothing
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Shows the reply in StrRtnErrMsg through a client-side FnDispMsg call. Buttons, focus and
    ''' default come from the message's MSGBOXSET when it is present, otherwise from the action
    ''' code. The script tail depends on whether the message holds Process or Validations entries.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim StrRsFocus As String
            Dim StrRsBtn As String
            Dim StrRsDefault As String
            Dim StrRsCnfMsg As String
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(StrRtnErrMsg)
            Dim ParentNode As XmlNode = XDoc.SelectSingleNode("ERRMSG")
            If ParentNode.SelectNodes("MSGBOXSET").Count > 0 Then
                ' The argument order differs from the parameter names: BTNTYPE fills StrRsDefault,
                ' DEFFOCUS fills StrRsFocus and DEFEVENT fills StrRsBtn.
                Call FnMsgBoxSettings(XDoc, StrRsDefault, StrRsFocus, StrRsBtn)
            Else
                ' Action codes not listed here leave the three settings as Nothing, and they
                ' become empty strings in the script.
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrRsDefault = "ok"
                        StrRsFocus = "ok"
                        StrRsBtn = "ok"
                    Case "C", "A", "E"
                        ' For "C", "A" or "E", a BRExceptions entry turns the alert into a yes/no
                        ' question by appending resource P038 to MSGVALUE, with "yes" taking
                        ' focus.
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrRsDefault = "yesno"
                            StrRsFocus = "yes"
                            StrRsBtn = "no"
                        Else
                            StrRsDefault = "ok"
                            StrRsFocus = "ok"
                            StrRsBtn = "ok"
                        End If
                    ' Cancel asks for confirmation only when the page has child pages. The
                    ' question goes in StrRsCnfMsg, which is the last argument to FnDispMsg.
                    Case "CN"
                        If blnHasChildPage Then
                            StrRsCnfMsg = objTdll.FNReadResource("P039", strlang, "MSG") ' Are you Sure You want to cancel?
                            StrRsDefault = "yesno"
                            StrRsFocus = "yes"
                            StrRsBtn = "yes"
                        Else
                            StrRsDefault = "ok"
                            StrRsFocus = "ok"
                            StrRsBtn = "ok"
                        End If
                End Select
            End If
            ' For "E" with an empty MSGVALUE, FnRetriveFromDs runs instead and no script is
            ' registered. Both sides of And are evaluated, so the XML is parsed for every action.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                Call FnRetriveFromDs()
                Exit Function
            Else
                ' The XML is JavaScript-string-encoded so that quotes and line breaks inside it
                ' cannot end the quoted literal.
                Dim StrRsMsg As String = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" + StrRsDefault + "', 'Alert',true,'" + StrRsFocus + "','" + StrRsBtn + "','" + StrRsCnfMsg + "');"
                Dim StrScrType As String
                ' After a toolbar action, a Process message appends FnAfterTBaction; otherwise a
                ' Validations message rebuilds the toolbar. The screen type is
                ' ViewState("ScrType") when it is non-empty, else "Y" with child pages and "N"
                ' without, and it is also copied to HdnScrType.
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) = True Then
                    If ViewState("ScrType") <> Nothing Then
                        StrScrType = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            StrScrType = "Y"
                        Else
                            StrScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    StrRsMsg = StrRsMsg & "FnAfterTBaction('" & Trim(StrScrType) & "');"
                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) = True Then
                    ' ToolTxt returns to ViewState("PreTBAction"), so the toolbar is rebuilt for
                    ' the earlier action.
                    ToolTxt.Value = ViewState("PreTBAction")
                    If ViewState("ScrType") <> Nothing Then
                        StrScrType = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            StrScrType = "Y"
                        Else
                            StrScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    StrRsMsg = StrRsMsg & "objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
                End If
                StrRsMsg = StrRsMsg & "</SCRIPT>"
                ' Because of the fixed "ErrorMsg" key, a second registration with that key in the
                ' same request is not added again.
                Call RegisterStartupScript("ErrorMsg", StrRsMsg)
                ' The message is kept in ViewState so that it is still available on later
                ' postbacks.
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Replaces the content of the first TagName element with the current MSGVALUE content followed
    ''' by value, then returns the whole document. The prefix is always MSGVALUE's, whatever TagName
    ''' is. For example, "Rule failed. " with "Continue?" gives "Rule failed. Continue?". InnerXml
    ''' parses value as markup.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim ChildNode As XmlElement
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(XMLStr)
            ChildNode = XDoc.GetElementsByTagName(TagName).Item(0)
            ChildNode.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return XDoc.InnerXml
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the inner XML, child markup included, of the first element named TagName anywhere in
    ''' the document, or "" when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(Str)
            Dim ChildNodes As XmlNodeList
            ChildNodes = XDoc.GetElementsByTagName(TagName)
            If ChildNodes.Count > 0 Then
                Return ChildNodes(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns a 1-based part of a "|"-separated value; for example, "12|S1|P|AB" with position 2
    ''' gives "S1". A position past the last part gives "" instead of an error.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Dim ArrVal(4) As String
        Try
            ArrVal = Split(Value, "|")
            If ArrVal.Length < ForMenuOrScreenOrPathOrRights Then Return ""
            Return ArrVal(ForMenuOrScreenOrPathOrRights - 1)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes Session("UNQID") together with the screen ID and key fields to
    ''' objUIFunctions.FnGetUnAuthorizedId. The returned array replaces the three-element
    ''' declaration and is returned as it is.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim arReturnValue(2) As String
            Dim onlineStatus As String
            onlineStatus = Session("UNQID")
            arReturnValue = objUIFunctions.FnGetUnAuthorizedId(onlineStatus, ScrId, KeyFields)
            Return arReturnValue
        Catch
            Throw
        End Try
    End Function

End Class
