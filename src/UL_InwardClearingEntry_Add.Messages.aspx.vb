' Handles toolbar requests, shortcut navigation, entity column values and message display for the
' inward clearing entry add page. A pipe-delimited hidden field (HdnPageQryStrVal) carries the
' menu id, screen id, menu path and access rights, and FnRetPageHdnVal reads it by position. The
' toolbar handler and the shortcut handler both use it to build redirects and session keys.
' ColnEntVar, an array of collections keyed by NAME and INNERTEXT, holds the operation tag that
' FnChangeColValues sets and FnRtnColValue reads. FnShowMsgPage turns the ERRMSG XML in
' StrRtnErrMsg into a client script, choosing its buttons and follow-up toolbar calls from the
' XML's child elements.
Imports System.Xml
Imports OMEntityLayer
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WELNONO.TTDateWeb
Imports WELNONOFRW

Partial Class UL_InwardClearingEntry_Add
    Inherits System.Web.UI.Page

#Region "Var Definition"



    ''''-----------------------------------------

#End Region

#Region "About   Action   Button"


    ''' <summary>
    ''' Acts on the toolbar code in ToolTxt: "G", "H" and "U" share one pattern, and any other code
    ''' does nothing. An audit row is written only when blnFrmShowMsg is False. If the current
    ''' operation tag is "V", the code is stored in session under the screen id plus "CALLED", state
    ''' is saved and the page redirects to StrAddPageName; otherwise the matching action runs in
    ''' place. The Action argument is not read, and the function returns nothing.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' Each value is taken by its position in the pipe-delimited hidden field, so the query
            ' string rebuilt below keeps the same menu, screen, path and rights.
            Dim StrScrAcronymQSVal As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim SrScrCodeQSVal As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim StrMnuPathQSVal As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim StrMnuAccRightsQSVal As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            If Me.ToolTxt.Value.Trim = "G" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' Entity columns and dataset fields are saved before the redirect so the add page
                ' can pick them up. Redirect is called with False, so the request is not ended and
                ' control falls through to the end of the function.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(SrScrCodeQSVal & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' CHILD=YES is appended only for child pages; both branches are otherwise
                        ' identical.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrMnuAccRightsQSVal & "&MID=" & StrScrAcronymQSVal & "&SCR=" & SrScrCodeQSVal & "&MPT=" & StrMnuPathQSVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrMnuAccRightsQSVal & "&MID=" & StrScrAcronymQSVal & "&SCR=" & SrScrCodeQSVal & "&MPT=" & StrMnuPathQSVal & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' Outside view mode the tag is changed first, and the storage calls come after
                    ' the action, so what is saved is the state the action left.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf Me.ToolTxt.Value.Trim = "H" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(SrScrCodeQSVal & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrMnuAccRightsQSVal & "&MID=" & StrScrAcronymQSVal & "&SCR=" & SrScrCodeQSVal & "&MPT=" & StrMnuPathQSVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrMnuAccRightsQSVal & "&MID=" & StrScrAcronymQSVal & "&SCR=" & SrScrCodeQSVal & "&MPT=" & StrMnuPathQSVal & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf Me.ToolTxt.Value.Trim = "U" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(SrScrCodeQSVal & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrMnuAccRightsQSVal & "&MID=" & StrScrAcronymQSVal & "&SCR=" & SrScrCodeQSVal & "&MPT=" & StrMnuPathQSVal & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrMnuAccRightsQSVal & "&MID=" & StrScrAcronymQSVal & "&SCR=" & SrScrCodeQSVal & "&MPT=" & StrMnuPathQSVal & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If

        Catch ex As Exception
            ' Rethrows unchanged so the original stack trace reaches the caller.
            Throw
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Looks up the code typed in txtGetIt (uppercased) for the current screen, user and job role.
    ''' A Nothing result returns focus to the box and stops. Otherwise the hidden field is briefly
    ''' replaced with the target screen's values and session keys for the target are filled. The
    ''' page is then opened or redirected, and the hidden field is restored.
    ''' </summary>
    Private Function FnGetIt()
        Dim objColnGetIt As Collection
        Dim txtGetIt As String
        Dim StColnEntVar As Object
        Dim blnHasListView As Boolean
        ' This local StrScrType shadows the member of the same name used by FnGHUToolBarAction, so
        ' this method never changes it.
        Dim StrScrType As Object
        Dim intCnt As Integer
        Try
            txtGetIt = Request.Form("txtGetIt").ToUpper
            objColnGetIt = New Collection
            objColnGetIt = objUIFunctions.FnGetItCommon(txtGetIt, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(objColnGetIt) Then
                SetFocus("txtGetIt")
                Exit Function
            Else
                Session("BtnTriggered") = "btnGetIt"
            End If
            ' -1 is the integer form of Visual Basic True, so this branch runs only when the
            ' lookup found a screen.
            If objColnGetIt.Item("HasValues") = -1 Then
                StColnEntVar = HdnPageQryStrVal.Value
                ' Rebuilt in the same order FnRetPageHdnVal expects: menu id, screen id, menu
                ' path, access rights.
                HdnPageQryStrVal.Value = objColnGetIt.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += objColnGetIt.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += objColnGetIt.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += objColnGetIt.Item("AccessRights")
                ' The CALLED entry joins acronym, screen type, mode and key fields with
                ' StrSeperator; PrntTlBarAXN holds the mode alone.
                Session.Item(objColnGetIt.Item("ScreenId") & "CALLED") = objColnGetIt.Item("ScrAcronym") + StrSeperator
                Session.Item(objColnGetIt.Item("ScreenId") & "CALLED") += objColnGetIt.Item("ScrType") + StrSeperator
                Session.Item(objColnGetIt.Item("ScreenId") & "CALLED") += objColnGetIt.Item("Mode") + StrSeperator
                Session.Item(objColnGetIt.Item("ScreenId") & "CALLED") += objColnGetIt.Item("KeyFields")
                Session.Item(objColnGetIt.Item("ScreenId") & "PrntTlBarAXN") = objColnGetIt.Item("Mode")
                ' With SplitLength above 1, types "EV" and "N" hand PageType to a startup script
                ' (and "EV" also sets evScrType); every other case redirects to PageType.
                If objColnGetIt.Item("SplitLength") > 1 Then
                    StrScrType = UCase(objColnGetIt.Item("ScrType"))
                    If StrScrType = "EV" Then
                        Session("evScrType") = "EV"
                        RegisterStartupScript("OpenNewWindow", objColnGetIt.Item("PageType"))
                    ElseIf StrScrType = "N" Then
                        RegisterStartupScript("OpenNewWindow", objColnGetIt.Item("PageType"))
                    Else
                        Response.Redirect(objColnGetIt.Item("PageType"), False)
                    End If

                Else
                    Response.Redirect(objColnGetIt.Item("PageType"), False)
                End If

                ' Redirect(False) does not stop the page, so the original hidden value is put back
                ' for the rest of this request.
                HdnPageQryStrVal.Value = StColnEntVar
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets INNERTEXT for every entry whose NAME matches, not only the first. A Collection item
    ''' cannot be overwritten, so the old item is removed and re-added under the same key. With
    ''' Append, "AB" plus "C" gives "ABC". Unlike FnRtnColValue there is no Nothing check, so
    ''' ColnEntVar must already be set.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Dim intCnt As Integer
        Dim j As Integer
        Dim ColnEnt As Object
        Try

            For j = 0 To UBound(ColnEntVar, 1)
                If ColnEntVar(j).Item("NAME") = ItemName Then
                    ColnEnt = ColnEntVar(j).Item("INNERTEXT")
                    ColnEntVar(j).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(j).Add(ColnEnt + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(j).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next j
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when ColnEntVar
    ''' is Nothing or no entry matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Dim intCnt, i As Integer
        Try
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                intCnt = UBound(ColnEntVar, 1)
                For i = 0 To intCnt
                    If ColnEntVar(i).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

#Region "Is Message Exist"

    ''' <summary>
    ''' Callers pass the XML uppercased, which turns entity references into &amp;AMP; and the like;
    ''' these are restored to lowercase so the XML parses. The result is True when ERRMSG has at
    ''' least one direct child named MsgType, otherwise the Boolean default False. A root other than
    ''' ERRMSG makes XNode Nothing and throws.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim XNode As XmlNode
        Dim CNodes As Integer
        Try

            Dim XDoc As XmlDocument = New XmlDocument
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            XNode = XDoc.SelectSingleNode("ERRMSG")

            CNodes = XNode.SelectNodes(MsgType).Count
            If CNodes > 0 Then
                FnIsMsgTypeExist = True
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region


#Region "FnMsgBoxSettings"

    ''' <summary>
    ''' Copies the BTNTYPE, DEFFOCUS and DEFEVENT texts under ERRMSG/MSGBOXSET into the ByRef
    ''' arguments. A missing child element throws.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Dim BtnNode As XmlElement
        Try

            'MSGBOXSET
            BtnNode = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = BtnNode.Item("BTNTYPE").InnerText
            StrDefFocus = BtnNode.Item("DEFFOCUS").InnerText
            StrDefEvent = BtnNode.Item("DEFEVENT").InnerText

            BtnNode = Nothing
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region
    '  End Msg Proc

#Region "FnShowMsgPage"

    ''' <summary>
    ''' Builds the message box script from StrRtnErrMsg. Button settings come from MSGBOXSET when it
    ''' is present, otherwise from the Action code. An Action code outside the listed groups leaves
    ''' the three settings Nothing. The final message is kept in ViewState for later postbacks.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim StrBoxType As String, StrDefaultFocus As String, StrDefaultButton As String
        Dim Alert As String, NodeConfirm As Boolean, CScrType As String
        Dim XNode As XmlNode
        Dim StrErrMsg As String
        Dim StrTemp() As String
        Dim intIsconfirmed As Boolean
        Try

            Dim XDoc As XmlDocument = New XmlDocument
            XDoc.LoadXml(StrRtnErrMsg)
            XNode = XDoc.SelectSingleNode("ERRMSG")

            If (XNode.SelectNodes("MSGBOXSET").Count) > 0 Then
                FnMsgBoxSettings(XDoc, StrBoxType, StrDefaultFocus, StrDefaultButton)
            Else

                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBoxType = "ok"
                        StrDefaultFocus = "ok"
                        StrDefaultButton = "ok"
                    Case "C", "A", "E"
                        ' For "C", "A" and "E", a BRExceptions element turns the box into a yes/no
                        ' confirmation with "no" as default. Resource P038 is appended to the
                        ' existing MSGVALUE text.
                        intIsconfirmed = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If intIsconfirmed Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBoxType = "yesno"
                            StrDefaultFocus = "yes"
                            StrDefaultButton = "no"
                        Else
                            StrBoxType = "ok"
                            StrDefaultFocus = "ok"
                            StrDefaultButton = "ok"
                        End If
                    ' For "CN" on a page with child pages, resource P039 goes to FnDispMsg as its
                    ' last argument, with "yes" as default.
                    Case "CN"
                        If blnHasChildPage Then
                            StrErrMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrBoxType = "yesno"
                            StrDefaultFocus = "yes"
                            StrDefaultButton = "yes"
                        Else
                            StrBoxType = "ok"
                            StrDefaultFocus = "ok"
                            StrDefaultButton = "ok"
                        End If
                End Select
            End If
            ' An "E" with no message text shows nothing and reloads data instead. This runs after
            ' the P038 append, so an empty MSGVALUE that got P038 appended above no longer takes
            ' this exit unless that resource text is empty.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then

                FnRetriveFromDs()
                Exit Function
            End If
            ' JavaScriptStringEncode escapes quotes and line breaks so the XML fits in a
            ' single-quoted script literal; the other values are inserted as they are.
            Alert = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBoxType & "', 'Alert',true,'" & StrDefaultFocus & "','" & StrDefaultButton & "','" & StrErrMsg & "');"

            ' Process is checked first, so at most one follow-up runs. Screen type comes from
            ' ViewState, else "Y" when the page has child pages and "N" otherwise.
            If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                If Me.ViewState("ScrType") <> Nothing Then
                    CScrType = Me.ViewState("ScrType")
                Else
                    If blnHasChildPage Then
                        CScrType = "Y"
                    Else
                        CScrType = "N"
                    End If
                End If
                HdnScrType.Value = Trim(CScrType)
                'To map TB status
                Alert &= "FnAfterTBaction('" & Trim(CScrType) & "');"
            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                ' On validation messages the previous toolbar action from ViewState is put back,
                ' and the toolbar is rebuilt for it.
                ToolTxt.Value = Me.ViewState("PreTBAction")
                If Me.ViewState("ScrType") <> Nothing Then
                    CScrType = Me.ViewState("ScrType")
                Else
                    If blnHasChildPage Then
                        CScrType = "Y"
                    Else
                        CScrType = "N"
                    End If
                End If
                HdnScrType.Value = Trim(CScrType)
                Alert &= "objTB.Build('" & Trim(CScrType) & "');" & "objTB.fnChangeTBBtn('" & Trim(CScrType) & "');"
            End If

            Alert &= "</SCRIPT>"
            ' The script is registered under the key "ErrorMsg"; ASP.NET keeps only the first
            ' script registered with a given key in one request.
            RegisterStartupScript("ErrorMsg", Alert)

            Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg

        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Replaces the inner XML of the first TagName element with the current MSGVALUE content plus
    ''' value. For example, "Limit exceeded." plus "Continue?" gives "Limit exceeded.Continue?". The
    ''' existing text is always read from MSGVALUE whatever TagName is, and value is parsed as
    ''' markup. A missing element throws.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim Dom As New XmlDocument()
            Dom.LoadXml(XMLStr)
            Dim Elem As XmlElement
            Elem = Dom.GetElementsByTagName(TagName).Item(0)
            Elem.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value

            FnSetTagValue = Dom.InnerXml
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element with that name anywhere in the document, matched
    ''' case-sensitively. It returns "" when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Dim xmlNodeList As System.Xml.XmlNodeList
        Try
            Dim Dom As New XmlDocument()
            Dom.LoadXml(Str)

            xmlNodeList = Dom.GetElementsByTagName(TagName)
            If xmlNodeList.Count > 0 Then
                FnGetTagValue = xmlNodeList.Item(0).InnerXml
            Else
                FnGetTagValue = ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The position is 1-based: for "MNU1|SCR7|Path|RW", 2 gives "SCR7" and 5 gives "". A position
    ''' of 0 indexes -1 and throws.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Dim strTemp(4) As String
        Try
            strTemp = Split(Value, "|")
            If strTemp.Length >= ForMenuOrScreenOrPathOrRights Then
                FnRetPageHdnVal = strTemp(ForMenuOrScreenOrPathOrRights - 1)
            Else
                FnRetPageHdnVal = ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


#Region "  FnGetUnAuthorizedId  "

    ''' <summary>
    ''' Passes the session UNQID with the screen id and key fields to objUIFunctions and returns its
    ''' result unchanged. The three-element array declared here is replaced by that result, and with
    ''' no As clause the function returns Object.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Dim StrUnQid As String
        Dim ColnGetUnAuthId(2) As String
        Try
            StrUnQid = Session("UNQID")
            ColnGetUnAuthId = objUIFunctions.FnGetUnAuthorizedId(StrUnQid, ScrId, KeyFields)
            Return ColnGetUnAuthId
        Catch ex As Exception

            Throw
        End Try
    End Function

#End Region

End Class
