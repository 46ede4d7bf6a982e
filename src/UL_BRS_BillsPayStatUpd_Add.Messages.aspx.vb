' Runs the toolbar's draft, history and unauthorised actions, the "get it" screen jump, and the
' display of XML messages for this page. The hidden field HdnPageQryStrVal holds a pipe-separated
' string that FnRetPageHdnVal splits into menu id, screen id, menu path and access rights for
' audit calls, redirect query strings and lookups. Field state lives in ColnEntVar, an array of
' collections keyed "NAME" and "INNERTEXT", which FnRtnColValue reads and FnChangeColValues
' rewrites. Messages arrive in StrRtnErrMsg as XML under an ERRMSG root. FnShowMsgPage picks the
' dialog buttons and registers a client script that calls FnDispMsg.
Imports WELNONO.FRW.TTDeveloper
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTDataEngine
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FundsTransfer
Imports WELNONOFRW.FRW.TTDeveloper.StrManip
Imports TTUtls
Imports System.Web.UI.Page

Partial Public Class UL_BRS_BillsPayStatUpd_Add
    Inherits System.Web.UI.Page

#Region "Varaible Declaration"

#End Region

    ''' <summary>
    ''' The branch is picked by the trimmed ToolTxt value: G for draft, H for history and U for
    ''' unauthorised; any other value does nothing. When blnFrmShowMsg is True the audit insert is
    ''' skipped, and the action still runs.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)

        Try

            Dim StrMenuId As String
            Dim StrScreenId As String
            Dim StrPageName As String
            Dim StrMnuPath As String

            ' Each part is looked up by its 1-based position in the pipe-separated hidden value.
            ' StrPageName holds the access-rights part and is sent as ACR.
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            StrScreenId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            StrMnuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            StrPageName = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            If ToolTxt.Value.Trim() = "G" Then
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")

                ' In view mode ("V"), the chosen action is recorded in session under the screen id
                ' plus "CALLED". The page then redirects to StrAddPageName instead of running the
                ' action here. The tag is changed before the storage and session calls, so those
                ' calls see the new tag.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScreenId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        ' Passing False to Redirect does not end the response at once, so the code
                        ' after this call still runs. CHILD=YES is added only when IsChildPage is
                        ' True.
                        Response.Redirect(StrAddPageName + "?ACR=" & StrPageName & "&MID=" & StrMenuId & "&SCR=" & StrScreenId & "&MPT=" & StrMnuPath & "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName + "?ACR=" & StrPageName & "&MID=" & StrMenuId & "&SCR=" & StrScreenId & "&MPT=" & StrMnuPath & "&SCRTYP=" + StrScrType, False)
                    End If
                Else
                    ' In any mode other than view, the tag changes and the draft is fetched on
                    ' this page. No redirect takes place.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            ElseIf ToolTxt.Value.Trim() = "H" Then

                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")

                ' Same flow as the draft branch, with "H" stored as the called action.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScreenId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName + "?ACR=" & StrPageName & "&MID=" & StrMenuId & "&SCR=" & StrScreenId & "&MPT=" & StrMnuPath & "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName + "?ACR=" & StrPageName & "&MID=" & StrMenuId & "&SCR=" & StrScreenId & "&MPT=" & StrMnuPath & "&SCRTYP=" + StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            ElseIf ToolTxt.Value.Trim() = "U" Then
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                ' Same flow as the draft branch, with "U" stored as the called action.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScreenId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName + "?ACR=" & StrPageName & "&MID=" & StrMenuId & "&SCR=" & StrScreenId & "&MPT=" & StrMnuPath & "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName + "?ACR=" & StrPageName & "&MID=" & StrMenuId & "&SCR=" & StrScreenId & "&MPT=" & StrMnuPath & "&SCRTYP=" + StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If


        Catch
            ' A bare Throw passes the exception to the caller with its stack trace kept. The other
            ' methods' catch blocks do the same.
            Throw
        End Try

    End Function


    ''' <summary>
    ''' Looks up the upper-cased text of the txtGetIt form field for the current screen, user and
    ''' job role, then moves to the screen that lookup returns.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim CheckGetItValues As String
            Dim CallingPage As String

            CheckGetItValues = CType(Request.Form("txtGetIt"), String).ToUpper
            Dim MyCollnObj As New Collection
            MyCollnObj = objUIFunctions.FnGetItCommon(CheckGetItValues, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))
            ' A Nothing result means the lookup found no usable target, so focus goes back to the
            ' input box and nothing else happens.
            If IsNothing(MyCollnObj) Then
                SetFocus("txtGetIt")
                Exit Function
            Else
                Session("BtnTriggered") = "btnGetIt"
                ' The code goes on only when HasValues equals -1, the numeric value of True in VB.
                ' Otherwise only the BtnTriggered session flag has changed.
                If MyCollnObj("HasValues") = -1 Then
                    CallingPage = HdnPageQryStrVal.Value
                    ' The hidden value is swapped for the target's own menu|screen|path|rights
                    ' string while the jump is set up. CallingPage keeps the old value so it can
                    ' be put back.
                    HdnPageQryStrVal.Value = MyCollnObj("MnuId") + "|"
                    HdnPageQryStrVal.Value += MyCollnObj("ScreenId") + "|"
                    HdnPageQryStrVal.Value += MyCollnObj("MenuPath") + "|"
                    HdnPageQryStrVal.Value += MyCollnObj("AccessRights")
                    ' The target screen's "CALLED" entry gets its acronym, screen type, mode and
                    ' key fields, joined by StrSeperator. For example, acronym BPS, type N, mode V
                    ' and key K1 give "BPS" + sep + "N" + sep + "V" + sep + "K1".
                    Session.Item(MyCollnObj("ScreenId") & "CALLED") = MyCollnObj("ScrAcronym") + StrSeperator
                    Session.Item(MyCollnObj("ScreenId") & "CALLED") += MyCollnObj("ScrType") + StrSeperator
                    Session.Item(MyCollnObj("ScreenId") & "CALLED") += MyCollnObj("Mode") + StrSeperator
                    Session.Item(MyCollnObj("ScreenId") & "CALLED") += MyCollnObj("KeyFields")
                    Session.Item(MyCollnObj("ScreenId") & "PrntTlBarAXN") = MyCollnObj("Mode")
                    ' When SplitLength is above 1, "EV" and "N" screen types register PageType as
                    ' a startup script that opens a new window. Every other case redirects to
                    ' PageType.
                    If MyCollnObj("SplitLength") > 1 Then
                        Select Case UCase(MyCollnObj("ScrType"))
                            Case "EV"
                                Session("evScrType") = "EV"
                                RegisterStartupScript("OpenNewWindow", MyCollnObj("PageType"))
                            Case "N"
                                RegisterStartupScript("OpenNewWindow", MyCollnObj("PageType"))
                            Case Else
                                Response.Redirect(MyCollnObj("PageType"), False)
                        End Select
                    Else
                        Response.Redirect(MyCollnObj("PageType"), False)
                    End If

                    ' Putting the calling page's hidden value back leaves this page's own menu and
                    ' screen context unchanged after the jump.
                    HdnPageQryStrVal.Value = CallingPage
                    Exit Function
                End If

            End If

        Catch
            Throw
        End Try
    End Function

#Region "Public Functions"

    ''' <summary>
    ''' Sets INNERTEXT on every entry whose NAME matches, not only the first one. With Append, the
    ''' new value is added to the end of the old one, so "AB" with "C" becomes "ABC".
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)

        Try
            Dim StrTmp As Object

            For i As Integer = 0 To UBound(ColnEntVar)
                If ColnEntVar(i)("NAME") = ItemName Then
                    StrTmp = ColnEntVar(i)("INNERTEXT")
                    ' A VB Collection item cannot be replaced in place, so the key is removed and
                    ' then added again with the new value.
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(i).Add(StrTmp + ItemValue, "INNERTEXT")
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
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when there is no
    ''' match or when ColnEntVar is Nothing.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String

        Try
            FnRtnColValue = ""

            If Not IsNothing(ColnEntVar) Then
                For i As Integer = 0 To UBound(ColnEntVar)
                    If ColnEntVar(i)("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i)("INNERTEXT")
                        Exit For
                    End If
                Next
            End If

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Tells whether the ERRMSG root has at least one direct child element named MsgType. Callers
    ''' pass both the XML and the name upper-cased.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean

        Try
            Dim xnEle As System.Xml.XmlNode
            Dim XDoc As System.Xml.XmlDocument
            Dim Count As Integer

            FnIsMsgTypeExist = False
            XDoc = New System.Xml.XmlDocument
            ' Upper-casing the whole message turns entities such as "&amp;" into "&AMP;", which
            ' XML does not accept. These four are turned back to lower case so LoadXml can parse
            ' the text.
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            xnEle = XDoc.SelectSingleNode("ERRMSG")
            Count = xnEle.SelectNodes(MsgType).Count

            If Count > 0 Then
                FnIsMsgTypeExist = True
            End If
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Copies the BTNTYPE, DEFFOCUS and DEFEVENT texts from ERRMSG/MSGBOXSET into the three ByRef
    ''' arguments.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As System.Xml.XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)

        Try
            Dim xnEle As System.Xml.XmlElement

            xnEle = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")

            StrBtnType = xnEle.Item("BTNTYPE").InnerText
            StrDefFocus = xnEle.Item("DEFFOCUS").InnerText
            StrDefEvent = xnEle.Item("DEFEVENT").InnerText

            xnEle = Nothing

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Parses StrRtnErrMsg and picks the dialog's button type, default focus and default event.
    ''' Settings given in the message's own MSGBOXSET take priority over the defaults set per
    ''' action.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)

        Dim StrBtnType As String
        Dim StrDefFocus As String
        Dim StrDefEvent As String
        Dim DisplayMsgDesc As String

        Try
            Dim StrAlert As String
            Dim XDoc As System.Xml.XmlDocument
            Dim xnEle As System.Xml.XmlNode
            Dim StrShowMsg As Boolean
            Dim StrScrType As String

            XDoc = New System.Xml.XmlDocument
            XDoc.LoadXml(StrRtnErrMsg)
            xnEle = XDoc.SelectSingleNode("ERRMSG")

            If xnEle.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    ' For add, change or "E" actions that carry a BRExceptions node, resource text
                    ' P038 is appended to MSGVALUE. The message then becomes a yes/no prompt with
                    ' focus on yes. Without such a node, a plain ok box is used.
                    Case "C", "A", "E"
                        StrShowMsg = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If StrShowMsg Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "no"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                    ' For "CN" on a page with a child page, resource text P039 is passed as the
                    ' dialog's description and the prompt becomes yes/no.
                    Case "CN"
                        If blnHasChildPage Then
                            DisplayMsgDesc = objTdll.FNReadResource("P039", strlang, "MSG")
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

            ' For an "E" action with an empty MSGVALUE, there is nothing to show. FnRetriveFromDs
            ' runs instead and no script is registered.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' Each value is JavaScript-string encoded, so quotes and line breaks in the
                ' message cannot break out of the quoted FnDispMsg arguments.
                StrAlert = "<SCRIPT language='javascript'>FnDispMsg('" & System.Web.HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & System.Web.HttpUtility.JavaScriptStringEncode(StrBtnType) & "', 'Alert',true,'" & System.Web.HttpUtility.JavaScriptStringEncode(StrDefFocus) & "','" & System.Web.HttpUtility.JavaScriptStringEncode(StrDefEvent) & "','" & System.Web.HttpUtility.JavaScriptStringEncode(DisplayMsgDesc) & "');"

                ' After a toolbar action, a PROCESS node makes the script call FnAfterTBaction
                ' with the screen type. When ViewState holds no type, the fallback is "Y" if the
                ' page has a child page and "N" otherwise.
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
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
                    StrAlert = StrAlert + "FnAfterTBaction('" + Trim(StrScrType) + "');"
                ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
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
                    StrAlert = StrAlert + "objTB.Build('" + Trim(StrScrType) + "');" + "objTB.fnChangeTBBtn('" + Trim(StrScrType) + "');"
                End If

                StrAlert = StrAlert + "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", StrAlert)
                ' The final message text, including any appended resource text, is kept in
                ' ViewState for later postbacks.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Sets the inner XML of the first TagName element to the current MSGVALUE text followed by
    ''' value, then returns the whole document as a string. For example, MSGVALUE "Limit reached."
    ''' with value " Continue?" becomes "Limit reached. Continue?".
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String

        Try
            'Set tag value of XML
            Dim XDoc As System.Xml.XmlDocument
            Dim xelement As System.Xml.XmlElement

            XDoc = New System.Xml.XmlDocument
            XDoc.LoadXml(XMLStr)
            xelement = CType(XDoc.GetElementsByTagName(TagName).Item(0), System.Xml.XmlElement)
            ' The prefix is always read from MSGVALUE, whatever TagName is. Because InnerXml is
            ' used, any markup in value is parsed as XML and not stored as plain text.
            xelement.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return XDoc.InnerXml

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

            'Get tag value of XML
            Dim XDoc As System.Xml.XmlDocument
            Dim xlist As System.Xml.XmlNodeList

            XDoc = New System.Xml.XmlDocument
            XDoc.LoadXml(Str)
            xlist = XDoc.GetElementsByTagName(TagName)

            If xlist.Count > 0 Then
                Return xlist(0).InnerXml
            Else
                Return ""
            End If

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Splits the pipe-separated hidden value and returns the part at the given 1-based position.
    ''' For "M1|S7|Path|RW" with 2, it returns "S7". A position past the last part returns "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String

        Try
            Dim StrContent() As String
            ReDim StrContent(4)
            StrContent = Split(Value, "|")

            If StrContent.Length >= ForMenuOrScreenOrPathOrRights Then
                Return StrContent(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Passes the session's UNQID, the screen id and the key fields to
    ''' objUIFunctions.FnGetUnAuthorizedId and returns the array it gives back. That array replaces
    ''' the local three-element array.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)

        Try

            Dim StrColumn(2) As String
            Dim StrUnqIdVls As String = Session("UNQID")

            StrColumn = objUIFunctions.FnGetUnAuthorizedId(StrUnqIdVls, ScrId, KeyFields)
            Return StrColumn

        Catch
            Throw
        End Try

    End Function

#End Region

End Class
