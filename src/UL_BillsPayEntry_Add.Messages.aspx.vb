Imports System.Xml
Imports WELNONOFRW.FRW
Imports System
Imports System.Data.SqlClient
Imports WELNONOFRW

Partial Public Class UL_BillsPayEntry_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Handles the draft (G), history (H) and unauthorised (U) toolbar codes, branching on
    ''' ToolTxt.Value. Each branch follows the same steps. It writes an audit row unless
    ''' blnFrmShowMsg is True. In view mode it hands the action to a fresh load of the add page.
    ''' Otherwise it runs the fetch on this page and saves the state for the next request.
    ''' Exceptions are rethrown to the event handler, which publishes them and redirects to the
    ''' error page.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' The four identifiers come from the pipe-separated hidden value that
            ' FnInitScrSessions builds. They are reused below to rebuild the query string for the
            ' redirect.
            Dim ModId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim ScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim MntPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim MntRts As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            If ToolTxt.Value.Trim = "G" Then
                If blnFrmShowMsg = False Then
                    ' The audit row names the action GetDraft; the H and U branches write History
                    ' and GetUnauthorised in the same way.
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' In view mode the action is not run here. The tag and the CALLED session key
                ' record it, and the entity collection and dataset are saved. The add page is then
                ' requested again with the same identifiers, plus CHILD=YES for a child page so
                ' that FnVerifyChildPage sets the flag again.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(ScrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & MntRts & "&MID=" & ModId & "&SCR=" & ScrId & "&MPT=" & MntPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & MntRts & "&MID=" & ModId & "&SCR=" & ScrId & "&MPT=" & MntPath & "&SCRTYP=" & StrScrType, False)
                    End If
                    ' Response.Redirect with False does not end the response, so this exit is what
                    ' stops the code below from also running the fetch on the current page.
                    Exit Function
                End If
                ' Outside view mode the tag is set before ProcGetDraftAction runs. Afterwards the
                ' collection and dataset are saved so the next request can restore them.
                FnChangeColValues("evOprtnTag", "G")
                ProcGetDraftAction()
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
            ElseIf ToolTxt.Value.Trim = "H" Then ''If History
                If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(ScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & MntRts & "&MID=" & ModId & "&SCR=" & ScrId & "&MPT=" & MntPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & MntRts & "&MID=" & ModId & "&SCR=" & ScrId & "&MPT=" & MntPath & "&SCRTYP=" & StrScrType, False)
                    End If

                    Exit Function
                End If
                ' Same order as the draft branch: set the tag, fetch, then save.
                FnChangeColValues("evOprtnTag", "H")
                ProcGetHistoryAction()
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
            ElseIf ToolTxt.Value.Trim = "U" Then
                If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(ScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & MntRts & "&MID=" & ModId & "&SCR=" & ScrId & "&MPT=" & MntPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & MntRts & "&MID=" & ModId & "&SCR=" & ScrId & "&MPT=" & MntPath & "&SCRTYP=" & StrScrType, False)
                    End If

                    Exit Function
                End If
                ' Same order as the draft branch: set the tag, fetch, then save.
                FnChangeColValues("evOprtnTag", "U")
                ProcGetUnauthorised()
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Handles a screen jump typed into the txtGetIt box. FnGetItCommon returns Nothing when the
    ''' entry is not accepted, which puts focus back on the box. Otherwise a HasValues of -1 means
    ''' the target screen was resolved, and its details fill the session keys that FnGetItAction
    ''' reads on that screen's first load.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrGetFld As String = Request.Form.Item("txtGetIt").ToUpper
            Dim HasCnf As New Collection
            Dim HdnPrevValue As String
            HasCnf = objUIFunctions.FnGetItCommon(StrGetFld, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(HasCnf) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            ' Page_Load checks this marker on its next first load and removes it before calling
            ' FnGetItAction.
            Session.Item("BtnTriggered") = "btnGetIt"
            If HasCnf.Item("HasValues") = -1 Then
                ' The hidden value is rebuilt for the target screen in the same
                ' menu|screen|path|rights order. It is put back at the end, so the current page
                ' keeps its own identifiers after the redirect is queued.
                HdnPrevValue = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = HasCnf.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += HasCnf.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += HasCnf.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += HasCnf.Item("AccessRights")
                ' The CALLED value joins acronym, screen type, mode and key fields with
                ' StrSeperator. ProcRetKeyFldValFrmSes splits it again, taking the mode from part
                ' 2 and the key fields from part 3 onward.
                Session.Item(HasCnf.Item("ScreenId") & "CALLED") = HasCnf.Item("ScrAcronym") + StrSeperator
                Session.Item(HasCnf.Item("ScreenId") & "CALLED") += HasCnf.Item("ScrType") + StrSeperator
                Session.Item(HasCnf.Item("ScreenId") & "CALLED") += HasCnf.Item("Mode") + StrSeperator
                Session.Item(HasCnf.Item("ScreenId") & "CALLED") += HasCnf.Item("KeyFields")
                Session.Item(HasCnf.Item("ScreenId") & "PrntTlBarAXN") = HasCnf.Item("Mode")

                ' When SplitLength is above 1, screen types EV and N open PageType in a new window
                ' through a startup script. EV also sets evScrType, which Page_Load moves into
                ' ViewState. Other types, and a SplitLength of 1 or less, redirect the current
                ' window.
                If HasCnf.Item("SplitLength") > 1 Then
                    Select Case UCase(HasCnf.Item("ScrType"))


                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", HasCnf.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", HasCnf.Item("PageType"))
                        Case Else
                            Response.Redirect(HasCnf.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(HasCnf.Item("PageType"), False)
                End If
                HdnPageQryStrVal.Value = HdnPrevValue
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets INNERTEXT on every ColnEntVar entry whose NAME matches. Each entry is a Collection with
    ''' NAME and INNERTEXT keys, and a keyed Collection item cannot be reassigned, so the old item
    ''' is removed and a new one added. With Append, "AB" plus "C" gives "ABC". A name with no match
    ''' changes nothing.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Dim iCnt As Integer
        Dim TmpHldr As Object
        Try
            For iCnt = 0 To UBound(ColnEntVar)
                If ColnEntVar(iCnt).Item("NAME") = ItemName Then
                    TmpHldr = ColnEntVar(iCnt).Item("INNERTEXT")
                    ColnEntVar(iCnt).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(iCnt).Add(TmpHldr + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(iCnt).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry named ItemName. It returns "" when there is no such
    ''' entry or ColnEntVar is Nothing, so callers compare against "" without a null check.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Dim iCnt As Integer
        Dim sCnt As Integer
        Try
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                sCnt = UBound(ColnEntVar)
                For iCnt = 0 To sCnt
                    If ColnEntVar(iCnt).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(iCnt).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Callers pass the message uppercased, which also turns entity references such as &amp;amp;
    ''' into &amp;AMP;, which the XML parser would reject. The four replacements restore them before
    ''' loading. MsgType must be uppercase too, because element names match exactly:
    ''' "&lt;ERRMSG&gt;&lt;PROCESS/&gt;&lt;/ERRMSG&gt;" with "PROCESS" gives True, and no match
    ''' leaves the default False.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim XNode As XmlNode
        Dim XDoc As New XmlDocument
        Dim cnt As Integer
        Try
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            XNode = XDoc.SelectSingleNode("ERRMSG")
            cnt = XNode.SelectNodes(MsgType).Count
            If cnt > 0 Then FnIsMsgTypeExist = True

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the button type, default focus and default event from the MSGBOXSET child of ERRMSG
    ''' into the three ByRef arguments, in that order.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Dim XNode As XmlElement
        Try
            XNode = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = XNode.Item("BTNTYPE").InnerText
            StrDefFocus = XNode.Item("DEFFOCUS").InnerText
            StrDefEvent = XNode.Item("DEFEVENT").InnerText
            XNode = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns StrRtnErrMsg, an XML message with an ERRMSG root, into a FnDispMsg call registered as
    ''' a startup script. A MSGBOXSET element in the message fixes the buttons. Otherwise they
    ''' follow the action code, and a code not listed leaves them empty.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim StrScript As String
        Dim XDoc As New XmlDocument
        Dim XNode As XmlNode
        Dim DefaultFocus, StrBtnType, DefEvent, ChildConfirm, StrScrTyp As String
        Try
            XDoc.LoadXml(StrRtnErrMsg)
            XNode = XDoc.SelectSingleNode("ERRMSG")
            '************ For Msg Setting to decide the button Type
            If XNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrBtnType, DefaultFocus, DefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"

                        StrBtnType = "ok"
                        DefaultFocus = "ok"
                        DefEvent = "ok"

                    Case "C", "A", "E"
                        ' For C, A and E, a BREXCEPTIONS element turns the message into a yes/no
                        ' question. Resource P038 is appended to MSGVALUE, focus goes to yes and
                        ' the default event is no.
                        Dim BrException As Boolean = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If BrException Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnType = "yesno"
                            DefaultFocus = "yes"
                            DefEvent = "no"
                        Else
                            StrBtnType = "ok"
                            DefaultFocus = "ok"
                            DefEvent = "ok"
                        End If
                    Case "CN"
                        ' For CN on a page with children, resource P039 is passed to FnDispMsg as
                        ' extra text, with yes/no buttons defaulting to yes.
                        If blnHasChildPage Then
                            ChildConfirm = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrBtnType = "yesno"
                            DefaultFocus = "yes"
                            DefEvent = "yes"
                        Else
                            StrBtnType = "ok"
                            DefaultFocus = "ok"
                            DefEvent = "ok"
                        End If

                End Select
            End If
            ' For E with an empty MSGVALUE, no message box is shown and the controls are only
            ' refilled from the dataset.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' Every value is JavaScript-encoded before it is placed inside the single-quoted
                ' arguments.
                StrScript = "<SCRIPT language='javascript'>" & "FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & HttpUtility.JavaScriptStringEncode(StrBtnType) & "', 'Alert',true,'" & HttpUtility.JavaScriptStringEncode(DefaultFocus) & "','" & HttpUtility.JavaScriptStringEncode(DefEvent) & "','" & HttpUtility.JavaScriptStringEncode(ChildConfirm) & "');"
                ' After a toolbar action with a PROCESS element, the screen type goes to
                ' HdnScrType and FnAfterTBaction. That type is the ViewState value, else Y for a
                ' page with children and N otherwise. A VALIDATIONS element instead restores the
                ' previous toolbar action and rebuilds the toolbar for that type.
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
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
                    StrScript += "FnAfterTBaction('" & Trim(StrScrTyp) & "');"
                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                    ToolTxt.Value = Me.ViewState("PreTBAction")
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
                    StrScript += "objTB.Build('" & Trim(StrScrTyp) & "');objTB.fnChangeTBBtn('" & Trim(StrScrTyp) & "');"
                End If
                StrScript += "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", StrScript)
                ' Kept in ViewState so the message is still available on later postbacks.
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Replaces the content of the first TagName element with the current MSGVALUE content followed
    ''' by value. With MSGVALUE, as in its call from FnShowMsgPage, this appends text. The value is
    ''' set as InnerXml, so it is parsed as markup.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XDoc As New XmlDocument
            Dim XNode As XmlElement
            XDoc.LoadXml(XMLStr)
            XNode = XDoc.GetElementsByTagName(TagName).Item(0)
            XNode.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            FnSetTagValue = XDoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element named TagName anywhere in the document, or ""
    ''' when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XDoc As New XmlDocument
            Dim XNodeLst As XmlNodeList
            XDoc.LoadXml(Str)
            XNodeLst = XDoc.GetElementsByTagName(TagName)
            If XNodeLst.Count > 0 Then
                FnGetTagValue = XNodeLst(0).InnerXml
            Else
                FnGetTagValue = ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Treats the enum value as a 1-based position in the pipe-separated string. "M1|S2|P3|R4" at
    ''' position 2 gives "S2", and a position past the last part gives "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, _
                                     ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Dim ArrValue(4) As String
        Try
            ArrValue = Split(Value, "|")
            If ArrValue.Length >= ForMenuOrScreenOrPathOrRights Then
                FnRetPageHdnVal = ArrValue(ForMenuOrScreenOrPathOrRights - 1)
            Else
                FnRetPageHdnVal = ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes the session's UNQID with the screen and key fields to objUIFunctions and returns the
    ''' array it gives back.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim ArrUnqKey(2) As String
            Dim unqId As String = Session("UNQID")
            ArrUnqKey = objUIFunctions.FnGetUnAuthorizedId(unqId, ScrId, KeyFields)
            Return ArrUnqKey
        Catch
            Throw
        End Try
    End Function


End Class
