Imports System.Xml
Imports WELNONOFRW.FRW

Imports WELNONO.TTDeveloperFunctions


Partial Public Class UL_clrRetnMark_Add
    Inherits System.Web.UI.Page


    'Declaration of collection variable for storing entity details from xml

    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)

        ' Handles the "G", "H" and "U" toolbar actions read from ToolTxt; any other value does
        ' nothing. Each branch writes an audit entry unless blnFrmShowMsg is True. It then either
        ' hands the work to a new request or loads the record in place, depending on whether the
        ' operation tag is "V".
        Try

            ' Menu id, screen id, path and rights are all read up front, because the redirect URLs
            ' below need all four.
            Dim StrMnuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim strScrId, StrMode, StaccRights As String

            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            StrMode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            StaccRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            If ToolTxt.Value.Trim = "G" Then

                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If

                'getDraft common function

                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' With the tag at "V", the action is recorded under the screen id followed by
                    ' "CALLED" and the tag is changed. The entity array and dsFlds are saved to
                    ' session, so a request for the same screen id can restore them through
                    ' GetEntColFrmStorage and GetDsfldsFrmSession. Passing False to Redirect lets
                    ' the current request finish instead of aborting it.
                    Session.Add(strScrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")

                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    ' Child pages add CHILD=YES to the URL; otherwise the URL is the same.
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StaccRights & "&MID=" & StrMnuId & "&SCR=" & strScrId & "&MPT=" & StrMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StaccRights & "&MID=" & StrMnuId & "&SCR=" & strScrId & "&MPT=" & StrMode & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' On the in-place path, the tag is set before ProcGetDraftAction runs, so
                    ' anything reading evOprtnTag during the load sees "G". The state is saved
                    ' afterwards so the next postback restores the updated values.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            ElseIf ToolTxt.Value.Trim = "H" Then
                'history common function

                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage Then

                        Response.Redirect(StrAddPageName & "?ACR=" & StaccRights & "&MID=" & StrMnuId & "&SCR=" & strScrId & "&MPT=" & StrMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)

                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StaccRights & "&MID=" & StrMnuId & "&SCR=" & strScrId & "&MPT=" & StrMode & "&SCRTYP=" & StrScrType, False)
                    End If
                Else

                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                End If
            ElseIf ToolTxt.Value.Trim = "U" Then

                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                'GetUnauthorised common function
                If FnRtnColValue("evOprtnTag") = "V" Then

                    Session.Add(strScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StaccRights & "&MID=" & StrMnuId & "&SCR=" & strScrId & "&MPT=" & StrMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StaccRights & "&MID=" & StrMnuId & "&SCR=" & strScrId & "&MPT=" & StrMode & "&SCRTYP=" & StrScrType, False)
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

        Try

            Dim strGetitstring As String

            ' The search text is upper-cased before it is passed on. If the form has no txtGetIt
            ' field, ToUpper fails on Nothing and the exception is rethrown.
            strGetitstring = Request.Form("txtGetIt").ToUpper
            Dim ReturnPrm As Collection
            ReturnPrm = New Collection
            'Starting point of GetIt
            ReturnPrm = objUIFunctions.FnGetItCommon(strGetitstring, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))

            ' A Nothing result means there is nothing to open: focus returns to the search box and
            ' nothing else changes.
            If IsNothing(ReturnPrm) Then
                SetFocus("txtGetIt")
                Exit Function
            End If

            Session("BtnTriggered") = "btnGetIt"
            ' A HasValues of -1 marks a usable result. Any other value leaves the page untouched
            ' apart from the BtnTriggered session flag set just above.
            If ReturnPrm("HasValues") = -1 Then
                Dim StrStoreHdnpgeval As String
                ' The hidden field is swapped to the found screen's
                ' MnuId|ScreenId|MenuPath|AccessRights while the session entries are written, and
                ' restored before the method ends.
                StrStoreHdnpgeval = HdnPageQryStrVal.Value

                HdnPageQryStrVal.Value = ReturnPrm("MnuId") + "|"
                HdnPageQryStrVal.Value += ReturnPrm("ScreenId") + "|"
                HdnPageQryStrVal.Value += ReturnPrm("MenuPath") + "|"
                HdnPageQryStrVal.Value += ReturnPrm("AccessRights")

                ' The target screen's "CALLED" entry joins acronym, screen type, mode and key
                ' fields with StrSeperator. With acronym "AC", type "N", mode "G" and keys "K1",
                ' it holds AC, N, G and K1 with the separator between each. The mode is also kept
                ' on its own under "PrntTlBarAXN".
                Session.Item((ReturnPrm("ScreenId") & "CALLED")) = ReturnPrm("ScrAcronym") + StrSeperator
                Session.Item((ReturnPrm("ScreenId") & "CALLED")) = Session.Item((ReturnPrm("ScreenId") & "CALLED")) + (ReturnPrm("ScrType") + StrSeperator)
                'scrid + called + mode
                Session.Item((ReturnPrm("ScreenId") & "CALLED")) = Session.Item((ReturnPrm("ScreenId") & "CALLED")) + (ReturnPrm("Mode") + StrSeperator)
                Session.Item((ReturnPrm("ScreenId") & "CALLED")) = Session.Item((ReturnPrm("ScreenId") & "CALLED")) + ReturnPrm("KeyFields")

                Session.Item((ReturnPrm("ScreenId") & "PrntTlBarAXN")) = ReturnPrm("Mode")
                ' When SplitLength is above 1, types "EV" and "N" register PageType as a startup
                ' script under "OpenNewWindow", and "EV" also records evScrType in session. Every
                ' other case, including a SplitLength of 1 or less, redirects to PageType without
                ' ending the request.
                If ReturnPrm("SplitLength") > 1 Then
                    Select Case UCase(ReturnPrm("ScrType"))
                        Case "EV"
                            Session.Item("evScrType") = "EV"

                            RegisterStartupScript("OpenNewWindow", ReturnPrm("PageType"))

                        Case "N"
                            RegisterStartupScript("OpenNewWindow", ReturnPrm("PageType"))

                        Case Else
                            Response.Redirect(ReturnPrm("PageType"), False)
                    End Select
                Else
                    Response.Redirect(ReturnPrm("PageType"), False)
                End If
                HdnPageQryStrVal.Value = StrStoreHdnpgeval

            End If

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Checks every slot of ColnEntVar and replaces the INNERTEXT of each slot whose NAME equals
    ''' ItemName; an unknown name changes nothing and raises no error. Collection items cannot be
    ''' overwritten, so the old value is removed and the new one added back under the same key. With
    ''' Append True, an existing "AB" and ItemValue "C" give "ABC".
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)

        Try
            Dim CountVar, intCnt As Integer
            Dim ColVar As Object
            ' UBound fails when ColnEntVar is Nothing, so the array must be built or restored
            ' before this is called.
            CountVar = UBound(ColnEntVar)
            For intCnt = 0 To CountVar
                If ColnEntVar(intCnt).Item("NAME") = ItemName Then
                    ColVar = ColnEntVar(intCnt).Item("INNERTEXT")
                    ColnEntVar(intCnt).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(intCnt).Add((ColVar + ItemValue), "INNERTEXT")
                    Else
                        ColnEntVar(intCnt).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the INNERTEXT of the first slot whose NAME matches. It returns "" when the array is
    ''' Nothing or no slot matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim CountVar, intCnt As Integer
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then

                CountVar = UBound(ColnEntVar)
                For intCnt = 0 To CountVar
                    If ColnEntVar(intCnt).Item("NAME") = ItemName Then
                        Return ColnEntVar(intCnt).Item("INNERTEXT")
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Callers upper-case both the XML and MsgType, which turns entity references into forms like
    ''' "&amp;AMP;". XML entity names are case-sensitive, so the four common ones are lowered again
    ''' before parsing. Returns True when the ERRMSG root has at least one direct child named
    ''' MsgType, as "&lt;ERRMSG&gt;&lt;PROCESS/&gt;&lt;/ERRMSG&gt;" does for "PROCESS"; otherwise it
    ''' returns the default False.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim MyXdoc As New XmlDocument
            Dim MyXnode As XmlNode
            Dim ListCount As Integer
            ' With no resolver set, the parser fetches no external DTDs or entities.
            MyXdoc.XmlResolver = Nothing
            MyXdoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            ' Input without an ERRMSG root leaves MyXnode as Nothing, and the SelectNodes call on
            ' the next line then throws.
            MyXnode = MyXdoc.SelectSingleNode("ERRMSG")
            ListCount = MyXnode.SelectNodes(MsgType).Count
            If ListCount > 0 Then Return True
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads BTNTYPE, DEFFOCUS and DEFEVENT from ERRMSG/MSGBOXSET into the ByRef arguments. A
    ''' missing element throws when its InnerText is read.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim MyXnode As XmlElement
            MyXnode = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = MyXnode.Item("BTNTYPE").InnerText
            StrDefFocus = MyXnode.Item("DEFFOCUS").InnerText
            StrDefEvent = MyXnode.Item("DEFEVENT").InnerText
            MyXnode = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds and registers the client call to FnDispMsg for the message XML in StrRtnErrMsg.
    ''' Button type, default focus and default event come from the message's own MSGBOXSET when it
    ''' has one; otherwise they come from Action.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim ErrMsg, StrFunctn As String
            Dim MyXdoc As New XmlDocument
            Dim MyXnode As XmlNode
            Dim StrBtnType, StrDefFocus, StrDefEvent, StrTabScrType As String
            MyXdoc.XmlResolver = Nothing
            MyXdoc.LoadXml(StrRtnErrMsg)
            MyXnode = MyXdoc.SelectSingleNode("ERRMSG")
            If MyXnode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(MyXdoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    ' An action matched by no case leaves all three settings as Nothing, and they
                    ' join the script as empty strings.
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        ' A business-rule exception becomes a yes/no question. Resource P038 text
                        ' is appended to MSGVALUE, and focus starts on yes while the default event
                        ' is no.
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) Then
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
                        ' A confirmation on a screen with a child page asks yes/no and passes
                        ' resource P039 text as the last argument of FnDispMsg.
                        If blnHasChildPage Then
                            StrFunctn = objTdll.FNReadResource("P039", strlang, "MSG")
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
            ' For execute with an empty MSGVALUE, no dialog is shown and the record is only
            ' reloaded from the dataset. Because And is used rather than AndAlso, FnGetTagValue
            ' runs for every action.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' The message is JavaScript-string encoded because it sits inside single quotes.
                ' StrFunctn adds nothing except in the child-page confirmation case.
                ErrMsg = "<SCRIPT language='javascript'>FnDispMsg('" + HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" + StrBtnType + "', 'Alert',true,'" + StrDefFocus + "','" + StrDefEvent + "','" + StrFunctn + "');"
                ' After a toolbar action, a Process node appends FnAfterTBaction. Failing that, a
                ' Validations node restores ToolTxt from ViewState("PreTBAction") and rebuilds the
                ' toolbar. In both cases the screen type is ViewState("ScrType"), or "Y" or "N"
                ' depending on blnHasChildPage.
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                    ' An empty ViewState string counts as unset here, because VB treats Nothing
                    ' and "" as equal in this comparison.
                    If ViewState("ScrType") <> Nothing Then
                        StrTabScrType = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            StrTabScrType = "Y"
                        Else
                            StrTabScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrTabScrType)
                    ErrMsg = ErrMsg + "FnAfterTBaction('" + Trim(StrTabScrType) + "');"
                Else
                    If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                        ToolTxt.Value = ViewState("PreTBAction")
                        If ViewState("ScrType") <> Nothing Then
                            StrTabScrType = ViewState("ScrType")
                        Else
                            If blnHasChildPage Then
                                StrTabScrType = "Y"
                            Else
                                StrTabScrType = "N"
                            End If
                        End If
                        HdnScrType.Value = Trim(StrTabScrType)
                        ErrMsg = ErrMsg + "objTB.Build('" + Trim(StrTabScrType) + "');objTB.fnChangeTBBtn('" + Trim(StrTabScrType) + "');"
                    End If
                End If
                ErrMsg = ErrMsg + "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", ErrMsg)
                ' The message is kept in ViewState so it is still available on the next postback.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Replaces the content of the first TagName element with the current MSGVALUE content followed
    ''' by value, then returns the whole document as a string. MSGVALUE "Limit exceeded" with value
    ''' " Continue?" becomes "Limit exceeded Continue?". Because InnerXml is set, value is parsed as
    ''' markup, and a missing TagName element throws.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim MyXdoc As New XmlDocument
            Dim MyXElement As XmlElement
            MyXdoc.XmlResolver = Nothing
            MyXdoc.LoadXml(XMLStr)
            MyXElement = MyXdoc.GetElementsByTagName(TagName).Item(0)
            MyXElement.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return MyXdoc.InnerXml
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the inner XML of the first element named TagName anywhere in the document, or "" if
    ''' there is none. Malformed input throws from LoadXml.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim MyXdoc As New XmlDocument
            Dim MyNodeList As XmlNodeList
            MyXdoc.XmlResolver = Nothing
            MyXdoc.LoadXml(Str)
            MyNodeList = MyXdoc.GetElementsByTagName(TagName)
            If MyNodeList.Count > 0 Then
                Return MyNodeList(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try


    End Function
    ''' <summary>
    ''' Splits the pipe-separated value and returns the field at a 1-based position. For
    ''' "M1|S2|P|R", position 2 gives "S2" and position 5 gives "" because only four fields exist. A
    ''' position of 0 or below indexes before the start and throws, and an empty Value splits into
    ''' one empty field.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrArray(4) As String
            StrArray = Split(Value, "|")
            If StrArray.Length >= ForMenuOrScreenOrPathOrRights Then
                Return StrArray(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try

    End Function

    '##########################################################################################'
    '*****  Function to get the Unauthorised Id if the screen is in Unauthorised Mode *****'
    '##########################################################################################'
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        ' Passes the session's UNQID, the screen id and the key fields to
        ' objUIFunctions.FnGetUnAuthorizedId and returns its array as it comes back.
        Try
            Dim StrOutPrm(2) As String
            Dim StrInPrm As String = Session("UNQID")
            StrOutPrm = objUIFunctions.FnGetUnAuthorizedId(StrInPrm, ScrId, KeyFields)
            Return StrOutPrm
        Catch
            Throw
        End Try
    End Function
End Class
