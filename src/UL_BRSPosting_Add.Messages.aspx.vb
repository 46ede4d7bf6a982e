' Handles a page's toolbar requests (draft, history, unauthorised), its jump-to-screen box, a
' per-screen set of entity values and the popup for server messages. Page context lives in
' HdnPageQryStrVal as four pipe-separated parts, which FnRetPageHdnVal reads and the redirects
' send on as ACR, MID, SCR and MPT. Entity values sit in ColnEntVar, an array of Collections keyed
' by NAME and INNERTEXT, read by FnRtnColValue and written by FnChangeColValues. Server messages
' come back as an ERRMSG XML string in StrRtnErrMsg, and FnShowMsgPage turns them into a startup
' script that calls the client-side FnDispMsg.
Imports System.Data.SqlClient
Imports System.Xml
Imports QueryStringEncryption_CYVOLIX
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW
Imports WELNONOFRW.FRW
Partial Class UL_BRSPosting_Add
    Inherits System.Web.UI.Page

    'Variable Declaration[Mandatory]


    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' ToolTxt carries the toolbar code, and only G, H and U are handled here; any other code
        ' does nothing. Each branch follows the same pattern, so a change to one usually belongs
        ' in all three.
        Try

            Dim strPageQueryStr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim StrScrTxnMode As String
            Dim strScrnId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            StrScrTxnMode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim StrAcesRght As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            If ToolTxt.Value.Trim = "G" Then

                If Not blnFrmShowMsg Then
                    ' The audit row is written only when blnFrmShowMsg is False, so a repeat call
                    ' with True records nothing.
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If


                ' When evOprtnTag is "V", the code is saved under the screen id plus "CALLED" and
                ' the tag is switched before both collections are persisted, so the stored copies
                ' carry the new tag when the add page loads; Redirect with False lets this request
                ' finish instead of ending it with an exception.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScrnId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    ' Only child pages get CHILD=YES added to the query string.
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcesRght & "&MID=" & strPageQueryStr & "&SCR=" & strScrnId & "&MPT=" & StrScrTxnMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcesRght & "&MID=" & strPageQueryStr & "&SCR=" & strScrnId & "&MPT=" & StrScrTxnMode & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' Outside the "V" state the action runs on this page: the tag is set first so
                    ' ProcGetDraftAction sees it, then the results are persisted.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            ElseIf ToolTxt.Value.Trim = "H" Then

                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                End If

                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScrnId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcesRght & "&MID=" & strPageQueryStr & "&SCR=" & strScrnId & "&MPT=" & StrScrTxnMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcesRght & "&MID=" & strPageQueryStr & "&SCR=" & strScrnId & "&MPT=" & StrScrTxnMode & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            ElseIf ToolTxt.Value.Trim = "U" Then

                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If

                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScrnId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcesRght & "&MID=" & strPageQueryStr & "&SCR=" & strScrnId & "&MPT=" & StrScrTxnMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcesRght & "&MID=" & strPageQueryStr & "&SCR=" & strScrnId & "&MPT=" & StrScrTxnMode & "&SCRTYP=" & StrScrType, False)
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
    Private Function FnGetIt()
        ' The typed value is resolved by FnGetItCommon against the current screen id and the
        ' session user and job role; a Nothing result means it did not resolve, and focus goes
        ' back to the box.
        Try

            Dim StrGetScrArg As String
            ' txtGetIt must be present in the posted form, because Request.Form gives Nothing for
            ' a missing field and ToUpper would then throw.
            StrGetScrArg = Request.Form("txtGetIt").ToUpper

            Dim CollScrPrp As New Collection

            CollScrPrp = objUIFunctions.FnGetItCommon(StrGetScrArg, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))

            If IsNothing(CollScrPrp) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"

            ' HasValues is compared with -1, the numeric value of True in Visual Basic.
            If CollScrPrp("HasValues") = -1 Then
                ' The hidden field is overwritten with the target screen's menu id, screen id,
                ' menu path and access rights, and the saved value is written back at the end of
                ' the block, after the redirect or script is queued, so this page keeps its own
                ' context.
                Dim strPageQueryStr As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = CollScrPrp("MnuId") + "|"
                HdnPageQryStrVal.Value += CollScrPrp("ScreenId") + "|"
                HdnPageQryStrVal.Value += CollScrPrp("MenuPath") + "|"
                HdnPageQryStrVal.Value += CollScrPrp("AccessRights")
                ' The target screen's CALLED entry joins acronym, screen type, mode and key fields
                ' with StrSeperator; PrntTlBarAXN gets the mode on its own.
                Session.Item(CollScrPrp("ScreenId") & "CALLED") = CollScrPrp("ScrAcronym") + StrSeperator
                Session.Item(CollScrPrp("ScreenId") & "CALLED") += CollScrPrp("ScrType") + StrSeperator
                Session.Item(CollScrPrp("ScreenId") & "CALLED") += CollScrPrp("Mode") + StrSeperator
                Session.Item(CollScrPrp("ScreenId") & "CALLED") += CollScrPrp("KeyFields")

                Session.Item(CollScrPrp("ScreenId") & "PrntTlBarAXN") = CollScrPrp("Mode")

                ' With SplitLength above 1, type "ev" or "EV" sets evScrType and, like "N", opens
                ' PageType through a startup script; any other type, or SplitLength of 1 or less,
                ' redirects to PageType.
                If CollScrPrp("SplitLength") > 1 Then
                    Select Case UCase(CollScrPrp("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", CollScrPrp("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", CollScrPrp("PageType"))
                        Case Else
                            Response.Redirect(CollScrPrp("PageType"), False)
                    End Select
                Else
                    Response.Redirect(CollScrPrp("PageType"), False)
                End If
                HdnPageQryStrVal.Value = strPageQueryStr
            End If


        Catch
            Throw
        End Try

    End Function
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        ' Collection items cannot be replaced, so INNERTEXT is removed and added again. Every
        ' entry whose NAME matches is updated, not only the first. With Append, the old value "G"
        ' and new value "X" give "GX". ColnEntVar must be set before the call, since UBound needs
        ' an array.
        Try

            Dim j As Integer
            For j = 0 To UBound(ColnEntVar)
                If (ColnEntVar(j)("NAME") = ItemName) Then
                    Dim vlValue As Object
                    vlValue = ColnEntVar(j)("INNERTEXT")

                    ColnEntVar(j).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(j).Add(vlValue + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(j).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next

        Catch
            Throw
        End Try

    End Function
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        ' Returns the INNERTEXT of the first entry whose NAME matches, and "" when there is no
        ' match or ColnEntVar is Nothing.
        Try

            FnRtnColValue = ""
            Dim j As Integer

            If Not IsNothing(ColnEntVar) Then
                For j = 0 To UBound(ColnEntVar)
                    If (ColnEntVar(j)("NAME") = ItemName) Then
                        FnRtnColValue = ColnEntVar(j)("INNERTEXT")
                        Exit Function
                    End If
                Next
            End If


        Catch
            Throw
        End Try

    End Function
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        ' Callers pass both the XML and the type upper-cased, so the four entity references are
        ' turned back to lower case before parsing. Element names are then matched in upper case,
        ' so "Process" looks for PROCESS children of ERRMSG. The result stays False when none are
        ' found, and the root must be ERRMSG.
        Try

            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            Dim XNod As XmlNode = XDoc.SelectSingleNode("ERRMSG")
            Dim iCount As Integer = XNod.SelectNodes(MsgType).Count
            If iCount > 0 Then
                FnIsMsgTypeExist = True
            End If

        Catch
            Throw
        End Try

    End Function
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        ' Copies BTNTYPE, DEFFOCUS and DEFEVENT from ERRMSG/MSGBOXSET into the three ByRef
        ' arguments, in that order; each of these elements must exist.
        Try

            With XDoc.SelectSingleNode("ERRMSG")
                Dim x As XmlElement = .Item("MSGBOXSET")
                StrBtnType = x.Item("BTNTYPE").InnerText
                StrDefFocus = x.Item("DEFFOCUS").InnerText
                StrDefEvent = x.Item("DEFEVENT").InnerText
                x = Nothing
            End With

        Catch
            Throw
        End Try

    End Function
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)

        ' Message box settings in MSGBOXSET override the defaults chosen by Action. An Action
        ' outside every case leaves the three settings as Nothing, which are concatenated into the
        ' script as empty text.
        Try

            Dim errXML As String

            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrRtnErrMsg)
            Dim XNod As XmlNode = XDoc.SelectSingleNode("ERRMSG")

            Dim StrBtnTyp As String, StrDefEventTyp As String, StrDefFocusOn As String, StrRedirectMsg As String
            Dim StrFrmTB1 As String

            If (XNod.SelectNodes("MSGBOXSET").Count > 0) Then
                FnMsgBoxSettings(XDoc, StrBtnTyp, StrDefFocusOn, StrDefEventTyp)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnTyp = "ok"
                        StrDefFocusOn = "ok"
                        StrDefEventTyp = "ok"
                    Case "C", "A", "E"
                        Dim BlnIsValidationError As Boolean
                        ' For C, A or E, a BRExceptions entry adds resource text P038 to MSGVALUE
                        ' and asks yes/no, with focus on yes and no as the default event.
                        BlnIsValidationError = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If BlnIsValidationError Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnTyp = "yesno"
                            StrDefFocusOn = "yes"
                            StrDefEventTyp = "no"
                        Else
                            StrBtnTyp = "ok"
                            StrDefFocusOn = "ok"
                            StrDefEventTyp = "ok"
                        End If
                    Case "CN"
                        ' For CN with a child page, resource text P039 becomes the redirect
                        ' message and yes is both the focus and the default event.
                        If blnHasChildPage Then
                            StrRedirectMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrBtnTyp = "yesno"
                            StrDefFocusOn = "yes"
                            StrDefEventTyp = "yes"
                        Else
                            StrBtnTyp = "ok"
                            StrDefFocusOn = "ok"
                            StrDefEventTyp = "ok"
                        End If
                End Select
            End If


            ' "Not x <> """ is true only when x is "", so Action "E" with an empty or missing
            ' MSGVALUE shows no popup and calls FnRetriveFromDs instead.
            If Action = "E" And Not FnGetTagValue(StrRtnErrMsg, "MSGVALUE") <> "" Then
                FnRetriveFromDs()
            Else
                ' The message and redirect text are JavaScript-escaped; the button, focus and
                ' event values are inserted as they are.
                errXML = "<SCRIPT language='javascript'>" & "FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnTyp & "', 'Alert',true,'" & StrDefFocusOn & "','" & StrDefEventTyp & "','" & HttpUtility.JavaScriptStringEncode(StrRedirectMsg) & "');"

                ' After a toolbar action, a Process entry adds a call to FnAfterTBaction. An empty
                ' or missing ViewState ScrType compares equal to Nothing, so the fallback is used:
                ' "Y" with a child page and "N" without.
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                    If ViewState("ScrType") <> Nothing Then
                        StrFrmTB1 = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            StrFrmTB1 = "Y"
                        Else
                            StrFrmTB1 = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrFrmTB1)
                    errXML = errXML & "FnAfterTBaction('" & Trim(StrFrmTB1) & "');"

                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                    ' A Validations entry puts ToolTxt back to the previous toolbar action and
                    ' rebuilds the toolbar for the same screen type.
                    ToolTxt.Value = ViewState("PreTBAction")
                    If ViewState("ScrType") <> Nothing Then
                        StrFrmTB1 = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            StrFrmTB1 = "Y"
                        Else
                            StrFrmTB1 = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrFrmTB1)
                    errXML = errXML & "objTB.Build('" & Trim(StrFrmTB1) & "');" & "objTB.fnChangeTBBtn('" & Trim(StrFrmTB1) & "');"

                End If

                errXML = errXML & "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", errXML)

                ' The message is kept in ViewState so it survives the next postback.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If

        Catch
            Throw
        End Try

    End Function
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        ' The first element named TagName becomes the current MSGVALUE text followed by value,
        ' whatever TagName is. Because it is assigned as InnerXml, value is parsed as markup. The
        ' element must exist, and the whole document is returned as a string.
        Try

            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(XMLStr)
            Dim oMsgValue As XmlElement = XDoc.GetElementsByTagName(TagName).Item(0)
            oMsgValue.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return XDoc.InnerXml

        Catch
            Throw
        End Try

    End Function
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        ' Returns the inner XML of the first matching element, or "" when there is none.
        Try

            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(Str)
            Dim oNodeList As XmlNodeList = XDoc.GetElementsByTagName(TagName)
            If oNodeList.Count > 0 Then
                Return oNodeList(0).InnerXml
            Else
                Return ""
            End If

        Catch
            Throw
        End Try

    End Function
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Int32) As String

        ' The index is 1-based: for "M1|S1|P1|R1", index 2 returns "S1", and an index past the
        ' last part returns "". The index must be at least 1.
        Try

            Dim strCollArr(4) As String
            strCollArr = Split(Value, "|")
            If strCollArr.Length >= ForMenuOrScreenOrPathOrRights Then
                Return strCollArr(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If

        Catch
            Throw
        End Try

    End Function
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)

        ' Passes the session's UNQID with the screen id and key fields to the shared lookup and
        ' returns its array unchanged.
        Try

            Dim result(2) As String, strUniqueId As String
            strUniqueId = Session("UNQID")
            result = objUIFunctions.FnGetUnAuthorizedId(strUniqueId, ScrId, KeyFields)
            Return result

        Catch
            Throw
        End Try

    End Function

End Class
