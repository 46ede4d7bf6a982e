' Code-behind support routines for the bills receivable entry view page: toolbar actions for
' get-draft, history and unauthorised records, the "Get It" quick jump to another screen, reads
' and writes on the page's entity column collection, and building the client-side message box from
' an ERRMSG XML result. Menu id, screen id, menu path and access rights travel between requests as
' one pipe-separated hidden field, HdnPageQryStrVal, read through FnRetPageHdnVal. Toolbar state
' is carried by the "evOprtnTag" entity column. Screen handoff state is carried in Session keys
' built from the screen id.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpContext
Imports System.DBNull
Imports System.Configuration
Imports System.Xml

Partial Public Class UL_BillsReceivableEntry_View

    Inherits System.Web.UI.Page

#Region "FUNCTIONS"
#Region "COMMON"
    ''' <summary>
    ''' Acts on the toolbar letter held in ToolTxt, where G, H and U select the draft, history and
    ''' unauthorised paths; any other letter does nothing. blnFrmShowMsg is true when the call is
    ''' repeated after a message box, so the audit row is written once. When the current operation
    ''' tag is "V", the tag is switched, state is saved and the request is redirected to
    ''' StrAddPageName. Otherwise the matching Proc routine runs on this page.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)

        Try
            ' The four values are positions in the pipe-separated hidden field and are reused to
            ' rebuild the query string for the redirect.
            Dim strSubMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) 'Sub Menu Id
            Dim strScreenID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) 'Screen Id
            Dim strMenupath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH) 'Menu path
            Dim strAccRgts As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) 'Acess rights
            If ToolTxt.Value.Trim = "G" Then
                If blnFrmShowMsg = False Then '----- To eleminate duplicate during SHowMsgbox
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' Records which toolbar action sent the user to the add page, keyed by screen
                    ' id, so that page can tell how it was called.
                    Session.Add(strScreenID + "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    ' Column values and dataset fields must be saved before the redirect, because
                    ' the target page rebuilds from storage and session.
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' Passing False to Redirect lets the current request finish instead of
                        ' aborting the thread. CHILD=YES is added only for child pages.
                        Response.Redirect(StrAddPageName & "?ACR" & "=" & strAccRgts & "&MID" & "=" & strSubMenuId & "&SCR" & "=" & strScreenID & "&MPT" & "=" & strMenupath & "&SCRTYP" & "=" & StrScrType + "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR" & "=" & strAccRgts & "&MID" & "=" & strSubMenuId & "&SCR" & "=" & strScreenID & "&MPT" & "=" & strMenupath & "&SCRTYP" & "=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "G")
                    ' The tag is set before ProcGetDraftAction runs, and state is saved after it,
                    ' so the stored tag matches the action just performed.
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If blnFrmShowMsg = False Then '----- To eleminate duplicate during SHowMsgbox
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScreenID + "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR" & "=" & strAccRgts & "&MID" & "=" & strSubMenuId & "&SCR" & "=" & strScreenID & "&MPT" & "=" & strMenupath & "&SCRTYP" & "=" & StrScrType + "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR" & "=" & strAccRgts & "&MID" & "=" & strSubMenuId & "&SCR" & "=" & strScreenID & "&MPT" & "=" & strMenupath & "&SCRTYP" & "=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If blnFrmShowMsg = False Then '----- To eleminate duplicate during SHowMsgbox
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScreenID + "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR" & "=" & strAccRgts & "&MID" & "=" & strSubMenuId & "&SCR" & "=" & strScreenID & "&MPT" & "=" & strMenupath & "&SCRTYP" & "=" & StrScrType + "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR" & "=" & strAccRgts & "&MID" & "=" & strSubMenuId & "&SCR" & "=" & strScreenID & "&MPT" & "=" & strMenupath & "&SCRTYP" & "=" & StrScrType, False)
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
    'To Set the focus for user custome control
    Private Function FnGetIt()

        Try
            Dim strGetIt As String
            Dim clnGetIt As Collection
            ' The typed key is upper-cased before the lookup, so matching is case-insensitive from
            ' the user's side.
            strGetIt = Request.Form("txtGetIt").ToUpper
            clnGetIt = New Collection
            clnGetIt = objUIFunctions.FnGetItCommon(strGetIt, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))
            ' A Nothing result means no target was resolved, so focus returns to the input box and
            ' nothing else changes.
            If IsNothing(clnGetIt) = True Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' -1 is the VB value of True, so this branch runs only when the user has rights to the
            ' matching records.
            If clnGetIt("HasValues") = -1 Then 'Condition to check getit have reconrds which a user is privildged to access
                ' The hidden field is pointed at the target screen only for the length of this
                ' block and is restored at the end, so later processing on this request still sees
                ' the current screen.
                Dim strOldPageQryStr As String = HdnPageQryStrVal.Value
                '-----------setting page Ids into the Hidden Value field

                'MNU ID 
                HdnPageQryStrVal.Value = clnGetIt("MnuId") + "|"

                'Current Screen ID 
                HdnPageQryStrVal.Value += clnGetIt("ScreenId") + "|"

                'Menu Path
                HdnPageQryStrVal.Value += clnGetIt("MenuPath") + "|"

                'Access Rights
                HdnPageQryStrVal.Value += clnGetIt("AccessRights")
                ' Builds the handoff string for the target screen, joined by StrSeperator:
                ' acronym, screen type, mode, then key fields. For example, values P, EV, V and K1
                ' give "P" & sep & "EV" & sep & "V" & sep & "K1".
                Session(clnGetIt("ScreenId") & "CALLED") = clnGetIt("ScrAcronym") + StrSeperator 'Previously called Screen and the operation tag
                Session(clnGetIt("ScreenId") & "CALLED") += clnGetIt("ScrType") + StrSeperator
                Session(clnGetIt("ScreenId") & "CALLED") += clnGetIt("Mode") + StrSeperator
                Session(clnGetIt("ScreenId") & "CALLED") += clnGetIt("KeyFields")
                Session(clnGetIt("ScreenId") & "PrntTlBarAXN") = clnGetIt("Mode")

                ' When SplitLength is above 1 and the screen type is EV or N, PageType is opened
                ' through a startup script in a new window. Every other case redirects this
                ' window.
                If clnGetIt("SplitLength") > 1 Then
                    Select Case UCase(clnGetIt("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", clnGetIt("PageType")) 'Called to redirect to New Window
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", clnGetIt("PageType")) 'Called to redirect to New Window
                        Case Else
                            Response.Redirect(clnGetIt("PageType"), False)
                    End Select
                Else
                    Response.Redirect(clnGetIt("PageType"), False)
                End If

                'Resorting the Query String for the Current Screen to adjust the Further Processes
                HdnPageQryStrVal.Value = strOldPageQryStr

            End If
        Catch
            Throw
        End Try

    End Function
    'code added to change the column values

    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        ' ColnEntVar is an array of Collections, each holding a NAME and an INNERTEXT item.
        Dim intUB As Integer
        Dim intLB As Integer
        Dim strOldVal As Object
        Try
            ' Every entry whose NAME matches is updated; the loop does not stop at the first
            ' match.
            intUB = UBound(ColnEntVar)
            For intLB = 0 To intUB
                If ColnEntVar(intLB).Item("NAME") = ItemName Then
                    strOldVal = ColnEntVar(intLB).Item("INNERTEXT")
                    ' A Collection item cannot be replaced in place, so INNERTEXT is removed and
                    ' added again under the same key. With Append, old "AB" plus new "C" becomes
                    ' "ABC".
                    ColnEntVar(intLB).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(intLB).Add(strOldVal + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(intLB).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function
    'code added to return the value of column
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Dim intUB As Integer
        Dim intLB As Integer
        Try
            ' Returns "" when the collection is Nothing or no NAME matches. Otherwise it returns
            ' the INNERTEXT of the first match.
            FnRtnColValue = ""
            If IsNothing(ColnEntVar) = False Then
                intUB = UBound(ColnEntVar)
                For intLB = 0 To intUB
                    If ColnEntVar(intLB).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(intLB).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Callers pass upper-cased XML and tag names, which turns entity references into forms such as
    ''' &amp;AMP; that the parser rejects. The Replace chain lowers those four back first. The
    ''' result is True when the ERRMSG root has at least one direct child named MsgType, and False
    ''' otherwise.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim xNode As XmlNode
        Dim cnt As Integer
        Dim xDoc As XmlDocument
        Try
            xDoc = New XmlDocument
            xDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            xNode = xDoc.SelectSingleNode("ERRMSG")
            cnt = xNode.SelectNodes(MsgType).Count
            If cnt > 0 Then FnIsMsgTypeExist = True
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the MSGBOXSET values BTNTYPE, DEFFOCUS and DEFEVENT out through the three ByRef
    ''' arguments, in that order.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As System.Xml.XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Dim MsgSET As XmlElement
        Try
            MsgSET = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = MsgSET.Item("BTNTYPE").InnerText
            StrDefFocus = MsgSET.Item("DEFFOCUS").InnerText
            StrDefEvent = MsgSET.Item("DEFEVENT").InnerText
            MsgSET = Nothing
        Catch
            Throw
        End Try
    End Function
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim xNode As XmlNode
        Dim Str As String
        Dim BtnType As String
        Dim No As String
        Dim Yes As String
        Dim Fun As String
        Dim DefFoucs As String
        Dim DefEvent As String
        Dim FunBtnTye As String
        Dim xDoc As XmlDocument
        Dim childno As String
        Dim StrScrScrTyp As String
        Try
            xDoc = New XmlDocument
            xDoc.LoadXml(StrRtnErrMsg)
            xNode = xDoc.SelectSingleNode("ERRMSG")
            ' An explicit MSGBOXSET in the message overrides the action-based defaults.
            ' Positionally, No receives the button type, Yes the default focus and Fun the default
            ' event. An Action outside the listed cases leaves all three as Nothing, which
            ' concatenates as empty text.
            If xNode.SelectNodes("MSGBOXSET").Count > 0 Then 'To check MSGSETBOX details exist or not 
                FnMsgBoxSettings(xDoc, No, Yes, Fun) 'Function Sets the Msg Box Property
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        No = "ok" : Yes = "ok" : Fun = "ok"
                    Case "C", "A", "E"
                        Dim ExcepExist As Boolean
                        ' For C, A and E, a BREXCEPTIONS node turns the plain alert into a yes/no
                        ' prompt. The P038 resource text is appended to MSGVALUE first.
                        ExcepExist = FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions"))
                        If ExcepExist = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            No = "yesno" : Yes = "yes" : Fun = "no"
                        Else
                            No = "ok" : Yes = "ok" : Fun = "ok"
                        End If
                    Case "CN"
                        If blnHasChildPage Then
                            ' For CN on a page with a child page, the P039 resource text goes into
                            ' the last FnDispMsg argument and a yes/no prompt is shown.
                            StrScrScrTyp = objTdll.FNReadResource("P039", strlang, "MSG")
                            No = "yesno" : Yes = "yes" : Fun = "yes"
                        Else
                            No = "ok" : Yes = "ok" : Fun = "ok"
                        End If
                End Select
            End If
            ' An E action with an empty MSGVALUE shows no box and reloads from the dataset
            ' instead. This check runs after the C/A/E branch, so appended P038 text counts as
            ' non-empty.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
                Exit Function
            End If
            ' The message is JavaScript-string-encoded because it is placed inside single quotes
            ' in the generated script.
            Str = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & No & "', 'Alert',true,'" & Yes & "','" & Fun & "','" & StrScrScrTyp & "');"

            ' A PROCESS node after a toolbar action runs the post-action script. A VALIDATIONS
            ' node instead restores the previous toolbar letter from ViewState and rebuilds the
            ' toolbar. The screen type is taken from ViewState, else Y or N from blnHasChildPage.
            If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then 'for after event of delete button
                If Me.ViewState("ScrType") <> Nothing Then
                    childno = Me.ViewState("ScrType")
                ElseIf blnHasChildPage Then
                    childno = "Y"
                Else : childno = "N"
                End If
                HdnScrType.Value = Trim(childno)
                Str += "FnAfterTBaction('" & Trim(childno) & "');"
            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                ToolTxt.Value = Me.ViewState("PreTBAction")
                If Me.ViewState("ScrType") <> Nothing Then
                    childno = Me.ViewState("ScrType")
                ElseIf blnHasChildPage Then
                    childno = "Y"
                Else : childno = "N"
                End If

                HdnScrType.Value = Trim(childno)
                Str += "objTB.Build('" & Trim(childno) & "');objTB.fnChangeTBBtn('" & Trim(childno) & "');"
            End If
            Str = Str & "</SCRIPT>"
            ' The script is registered under the key "ErrorMsg", so a second registration with
            ' that key in the same request is ignored.
            RegisterStartupScript("ErrorMsg", Str)
            ' The message XML is kept in ViewState so it survives to the next postback.
            ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the first TagName element to the current MSGVALUE content followed by value. With
    ''' TagName "MSGVALUE", as called here, this appends. Since InnerXml is assigned, markup in
    ''' value is parsed as XML. Returns the whole updated document.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        '-------General Function to set values to the given tagname
        Dim DomChkRefno As New XmlDocument
        Dim ErrorTag As System.Xml.XmlElement

        Try
            DomChkRefno.LoadXml(XMLStr)
            ErrorTag = DomChkRefno.GetElementsByTagName(TagName).Item(0)

            ErrorTag.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return DomChkRefno.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element with the tag name, or "" when there is none. The
    ''' loop exits on its first pass.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Dim Dom As New XmlDocument
        Try
            Dim Nodelist As XmlNodeList
            Dim xel As XmlElement
            Dom.LoadXml(Str)
            Nodelist = Dom.GetElementsByTagName(TagName)
            If Nodelist.Count > 0 Then
                Dim i As Integer
                For i = 0 To Nodelist.Count - 1
                    xel = Nodelist.Item(i)
                    Return xel.InnerXml
                Next
            End If
            Return ""
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Purpose: To retrieve Menu,Screen,Menu Path and Rights from Querystring
    ''' </summary>
    ''' <returns>return string</returns>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        ' The index is 1-based. FnRetPageHdnVal("a|b|c|d", 2) gives "b", and an index of 5 gives
        ' "" because only four parts exist. An index below 1 is outside the array and throws.
        Dim tem() As String
        Try
            tem = New String(4) {}
            tem = Split(Value, "|")
            If tem.Length < ForMenuOrScreenOrPathOrRights Then
                Return ""
            Else
                Return tem(ForMenuOrScreenOrPathOrRights - 1)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Looks up the unauthorised record id for a screen and its key fields within the current
    ''' session's UNQID. The array comes back as returned by objUIFunctions.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim UnathRcd(2) As String
            Dim StrUnq As String = Session("UNQID")
            UnathRcd = objUIFunctions.FnGetUnAuthorizedId(StrUnq, ScrId, KeyFields)
            Return UnathRcd
        Catch
            Throw
        End Try
    End Function
#End Region
#End Region


End Class
