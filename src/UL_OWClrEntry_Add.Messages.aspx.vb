' Code-behind for the add page: it handles the G, H and U toolbar actions, the GetIt jump to
' another screen, reads and writes the ColnEntVar name/value store, and turns the ERRMSG XML held
' in StrRtnErrMsg into a client-side message box. The toolbar handler reads menu, screen, path and
' rights from the pipe-joined HdnPageQryStrVal field, writes the new operation tag into
' ColnEntVar, then either redirects or runs the action in place. The message routine reads ERRMSG
' to choose the button type, default focus and default event, and may append resource text to
' MSGVALUE before registering script. Its XML helpers each parse their own string copy.
Imports TTDeveloper
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TTBSDataDictionary.DD
Imports TTBSDataDictionary.DD.DataDictionary
Imports TTBSUtilities.Utilities
Imports TTBSDataManipulation.DM

Partial Public Class UL_OWClrEntry_Add
    Inherits System.Web.UI.Page

#Region "Tool Bar Action Buttons"
    ''' <summary>
    ''' Handles the G, H and U codes from ToolTxt; any other code does nothing. Each branch audits
    ''' the action unless blnFrmShowMsg is set, which keeps calls coming back from the message flow
    ''' from logging twice. If the current operation tag is "V", the page records the requested code
    ''' in Session(ScrId &amp; "CALLED") and redirects to StrAddPageName, adding CHILD=YES for child
    ''' pages. Otherwise the matching Proc routine runs in place.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' HdnPageQryStrVal has the form MnuId|ScreenId|MenuPath|AccessRights, the same layout
            ' FnGetIt writes, and FnRetPageHdnVal picks out one part.
            Dim PageMenu As String = Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim ScrId As String = Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim Mpt As String = Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim ScrAction As String = Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            If Me.ToolTxt.Value.Trim() = "G" Then
                If Not blnFrmShowMsg Then
                    Me.objAudTrl.FnCallFrmUIInsertAudit(Me.Session("UNQID"), "Screen", Me.Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If

                ' The operation tag is changed before AsgnEntColintoStorage and
                ' AsgnDsfldsintoSession run, so both see the new code rather than "V".
                If Me.FnRtnColValue("evOprtnTag") = "V" Then
                    ' HttpSessionState.Add replaces any value already stored under this key, so a
                    ' repeated action leaves only the latest code.
                    Session.Add(ScrId & "CALLED", "G")
                    Me.FnChangeColValues("evOprtnTag", "G")
                    Me.AsgnEntColintoStorage()
                    Me.AsgnDsfldsintoSession()
                    If IsChildPage Then
                        ' Passing False to Redirect does not end the response, so the rest of the
                        ' request, including the Catch, still runs after the redirect header is
                        ' set.
                        Response.Redirect(StrAddPageName & "?" & "ACR=" & ScrAction & "&MID=" & PageMenu & "&" & "SCR=" & ScrId & "&MPT=" & Mpt & "&" & "SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?" & "ACR=" & ScrAction & "&MID=" & PageMenu & "&" & "SCR=" & ScrId & "&MPT=" & Mpt & "&" & "SCRTYP=" & StrScrType, False)
                    End If
                Else
                    Me.FnChangeColValues("evOprtnTag", "G")
                    ' Here the screen is not in "V" mode, so the draft is fetched on this page,
                    ' and the result is stored after the fetch so the stored copy includes it.
                    Me.ProcGetDraftAction()
                    Me.AsgnEntColintoStorage()
                    Me.AsgnDsfldsintoSession()
                End If

            ElseIf Me.ToolTxt.Value.Trim() = "H" Then
                If Not blnFrmShowMsg Then
                    Me.objAudTrl.FnCallFrmUIInsertAudit(Me.Session("UNQID"), "Screen", Me.Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                End If

                ' Same flow as the G branch, with "H" as the recorded code and the history routine
                ' as the in-place action.
                If Me.FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(ScrId & "CALLED", "H")
                    Me.FnChangeColValues("evOprtnTag", "H")
                    Me.AsgnEntColintoStorage()
                    Me.AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?" & "ACR=" & ScrAction & "&MID=" & PageMenu & "&" & "SCR=" & ScrId & "&MPT=" & Mpt & "&" & "SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?" & "ACR=" & ScrAction & "&MID=" & PageMenu & "&" & "SCR=" & ScrId & "&MPT=" & Mpt & "&" & "SCRTYP=" & StrScrType, False)
                    End If
                Else
                    Me.FnChangeColValues("evOprtnTag", "H")
                    Me.ProcGetHistoryAction()
                    Me.AsgnEntColintoStorage()
                    Me.AsgnDsfldsintoSession()
                End If

            ElseIf Me.ToolTxt.Value.Trim() = "U" Then
                If Not blnFrmShowMsg Then
                    Me.objAudTrl.FnCallFrmUIInsertAudit(Me.Session("UNQID"), "Screen", Me.Session("evUsrId"), Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If

                ' Same flow as the G branch, with "U" as the recorded code and the
                ' unauthorised-records routine as the in-place action.
                If Me.FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(ScrId & "CALLED", "U")
                    Me.FnChangeColValues("evOprtnTag", "U")
                    Me.AsgnEntColintoStorage()
                    Me.AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?" & "ACR=" & ScrAction & "&MID=" & PageMenu & "&" & "SCR=" & ScrId & "&MPT=" & Mpt & "&" & "SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?" & "ACR=" & ScrAction & "&MID=" & PageMenu & "&" & "SCR=" & ScrId & "&MPT=" & Mpt & "&" & "SCRTYP=" & StrScrType, False)
                    End If
                Else
                    Me.FnChangeColValues("evOprtnTag", "U")
                    Me.ProcGetUnauthorised()
                    Me.AsgnEntColintoStorage()
                    Me.AsgnDsfldsintoSession()
                End If

            End If
        Catch
            ' A bare Throw rethrows the caught exception with its stack trace intact, so callers
            ' see where it first failed; every Catch in this class does the same.
            Throw
        End Try
    End Function
#End Region

#Region "Program Specific Functions"
    Public Function FnGridView()
        Try
            Dim dTbl As DataTable = New DataTable()
            Dim nTbl As DataTable = New DataTable()
            Dim dsDS As DataSet = New DataSet()
            Dim stDS As DataSet = New DataSet()
            Dim dRow As DataRow
            Dim ntRow As DataRow
            Dim TagName As Integer
            Dim i As Integer
            Dim j As Integer
            Dim ntDS As DataSet = New DataSet()
            If Me.btnHidden.Value <> "" Then
                ntDS = objTdll.FnXMLToDS(Me.btnHidden.Value, "")
                stDS = ntDS
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnGridView1()
        Try
            Dim dTbl As DataTable = New DataTable()
            Dim nTbl As DataTable = New DataTable()
            Dim dsDS As DataSet = New DataSet()
            Dim stDS As DataSet = New DataSet()
            Dim dRow As DataRow
            Dim ntRow As DataRow
            Dim TagName As Integer
            Dim i As Integer
            Dim j As Integer
            Dim ntDS As DataSet = New DataSet()
            If Me.btnHidden.Value <> "" Then
                ntDS = objTdll.FnXMLToDS(Me.btnHidden.Value, "")
                stDS = ntDS
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "Get It functionality"
    ''' <summary>
    ''' Runs the screen code typed into txtGetIt, upper-cased first. FnGetItCommon returns Nothing
    ''' when there is nothing to open, and focus then returns to the box.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrGetItDischarge As String = Request.Form("txtGetIt").ToUpper()
            Dim ColGetItVal As Collection = New Collection
            ColGetItVal = objUIFunctions.FnGetItCommon(StrGetItDischarge, Me.FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Me.Session("evUsrId"), Me.Session("evJobRole"))
            If IsNothing(ColGetItVal) Then
                Me.SetFocus("txtGetIt")
            Else
                ' BtnTriggered is set whenever a collection comes back, even when HasValues is not
                ' -1 and no navigation follows.
                Session("BtnTriggered") = "btnGetIt"
                ' HasValues is compared with -1, the integer form of True in Visual Basic.
                If ColGetItVal("HasValues") = -1 Then
                    ' The hidden query value is swapped for the target screen's values only for
                    ' the length of this jump, and is restored at the end so this page keeps its
                    ' own menu and screen context.
                    Dim HdnPageQryOld As String = Me.HdnPageQryStrVal.Value
                    Me.HdnPageQryStrVal.Value = ColGetItVal("MnuId") + "|"
                    Me.HdnPageQryStrVal.Value += ColGetItVal("ScreenId") + "|"
                    Me.HdnPageQryStrVal.Value += ColGetItVal("MenuPath") + "|"
                    Me.HdnPageQryStrVal.Value += ColGetItVal("AccessRights")
                    ' Builds the target's CALLED session entry as acronym, type, mode and key
                    ' fields, joined by StrSeperator; for example A, EV, G and K1 give "A" & sep &
                    ' "EV" & sep & "G" & sep & "K1".
                    Me.Session.Item(ColGetItVal("ScreenId") & "CALLED") = ColGetItVal("ScrAcronym") + StrSeperator
                    Me.Session.Item(ColGetItVal("ScreenId") & "CALLED") += ColGetItVal("ScrType") + StrSeperator
                    Me.Session.Item(ColGetItVal("ScreenId") & "CALLED") += ColGetItVal("Mode") + StrSeperator
                    Me.Session.Item(ColGetItVal("ScreenId") & "CALLED") += ColGetItVal("KeyFields")
                    Me.Session.Item(ColGetItVal("ScreenId") & "PrntTlBarAXN") = ColGetItVal("Mode")
                    ' When SplitLength is above 1 and the type is EV or N, the target opens in a
                    ' new window through a startup script. Any other type, or a SplitLength of 1
                    ' or less, redirects the current window.
                    If ColGetItVal("SplitLength") > 1 Then
                        If UCase(ColGetItVal("ScrType")) = "EV" Then
                            Session("evScrType") = "EV"
                            Me.RegisterStartupScript("OpenNewWindow", ColGetItVal("PageType"))
                        ElseIf UCase(ColGetItVal("ScrType")) = "N" Then
                            Me.RegisterStartupScript("OpenNewWindow", ColGetItVal("PageType"))
                        Else
                            Me.Response.Redirect(ColGetItVal("PageType"), False)
                        End If
                    Else
                        Me.Response.Redirect(ColGetItVal("PageType"), False)
                    End If
                    Me.HdnPageQryStrVal.Value = HdnPageQryOld
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' ColnEntVar is an array of Collections keyed "NAME" and "INNERTEXT". A Collection cannot
    ''' replace an item in place, so the value is removed and added again under the same key. Every
    ''' entry whose NAME matches is updated, not just the first. With Append, "AB" plus "C" stores
    ''' "ABC". UBound throws if ColnEntVar is Nothing.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim i As Integer
            Dim TemVal As Object
            For i = 0 To UBound(ColnEntVar)
                If ColnEntVar(i).Item("NAME") = ItemName Then
                    TemVal = ColnEntVar(i).Item("INNERTEXT")
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(i).Add((TemVal + ItemValue), "INNERTEXT")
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
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when no entry
    ''' matches or when ColnEntVar is Nothing.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            Dim i As Integer
            If Not IsNothing(ColnEntVar) Then
                For i = 0 To UBound(ColnEntVar)
                    If ColnEntVar(i).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

#Region "Message Page"
    ''' <summary>
    ''' Callers pass the whole message upper-cased, which turns entity references into &amp;AMP;,
    ''' &amp;LT;, &amp;GT; and &amp;QUOT;. Those four are turned back to lower case so the text
    ''' parses again. MsgType must be upper-cased too, so "BRExceptions" is matched as a
    ''' BREXCEPTIONS element under the ERRMSG root.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As New XmlDocument
            ' With no resolver, LoadXml fetches no external DTDs or entities; the other parsers in
            ' this class set it the same way.
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            Dim TmpRootEle As XmlNode = XDoc.SelectSingleNode("ERRMSG")
            Dim RtnNodelist As Integer = TmpRootEle.SelectNodes(MsgType).Count
            If RtnNodelist > 0 Then
                Return True
            End If
            Return False
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies the BTNTYPE, DEFFOCUS and DEFEVENT text out of ERRMSG/MSGBOXSET into the three ByRef
    ''' arguments. A missing child element yields Nothing from the indexer, and reading its
    ''' InnerText throws.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim TmpNodelist As XmlElement = (XDoc.SelectSingleNode("ERRMSG"))("MSGBOXSET")
            StrBtnType = TmpNodelist("BTNTYPE").InnerText
            StrDefFocus = TmpNodelist("DEFFOCUS").InnerText
            StrDefEvent = TmpNodelist("DEFEVENT").InnerText
            TmpNodelist = Nothing
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Explicit MSGBOXSET settings in the message take priority; otherwise the settings come from
    ''' the action code.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try

            Dim StrJscript As String
            Dim TmpStr As String
            Dim TmpRootEle As XmlNode
            Dim XDoc As New XmlDocument
            Dim StrBtnType As String
            Dim StrDefFocus As String
            Dim StrDefEvent As String
            Dim StrScrType As String
            Dim StrSplMsg As String
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(Me.StrRtnErrMsg)
            TmpRootEle = XDoc.SelectSingleNode("ERRMSG")
            If TmpRootEle.SelectNodes("MSGBOXSET").Count > 0 Then
                Me.FnMsgBoxSettings(XDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    ' For C, A and E, a BRExceptions entry turns the message into a confirmation:
                    ' resource P038 is appended to MSGVALUE and a yes/no box is shown with focus
                    ' on yes and "no" as the default event.
                    Case "C", "A", "E"
                        If Me.FnIsMsgTypeExist(UCase(Me.StrRtnErrMsg), UCase("BRExceptions")) Then
                            Me.StrRtnErrMsg = Me.FnSetTagValue(Me.StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", Me.strlang, "MSG"))
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "no"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                    ' For CN, the yes/no box with resource P039 as the special text is used only
                    ' when the page has a child page.
                    Case "CN"
                        If Me.blnHasChildPage Then
                            StrSplMsg = objTdll.FNReadResource("P039", Me.strlang, "MSG")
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
            ' An E action whose MSGVALUE is empty shows no box; data is reloaded through
            ' FnRetriveFromDs instead.
            If ((Action = "E") And (Me.FnGetTagValue(Me.StrRtnErrMsg, "MSGVALUE") = "")) Then
                Me.FnRetriveFromDs()
            Else
                ' JavaScriptStringEncode escapes quotes and line breaks so the XML fits safely
                ' inside the single-quoted JavaScript argument of FnDispMsg.
                StrJscript = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(Me.StrRtnErrMsg) & "','','','" & StrBtnType & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "','" & StrSplMsg & "');"
                ' Process is checked before Validations, so when AfterTbAction is set and both
                ' entries are present, only FnAfterTBaction is added.
                If AfterTbAction And Me.FnIsMsgTypeExist(UCase(Me.StrRtnErrMsg), UCase("Process")) Then
                    ' The screen type comes from ViewState when set; otherwise it is "Y" for a
                    ' page with a child page and "N" for one without. The same choice repeats in
                    ' the Validations branch.
                    If Me.ViewState("ScrType") <> Nothing Then
                        StrScrType = Me.ViewState("ScrType")
                    ElseIf Me.blnHasChildPage Then
                        StrScrType = "Y"
                    Else
                        StrScrType = "N"
                    End If
                    Me.HdnScrType.Value = Trim(StrScrType)
                    StrJscript = StrJscript & "FnAfterTBaction('" & Trim(StrScrType) & "');"
                ElseIf Me.FnIsMsgTypeExist(UCase(Me.StrRtnErrMsg), UCase("Validations")) Then
                    ' On validation messages the toolbar code goes back to the action saved in
                    ' PreTBAction, and the toolbar is rebuilt for the chosen screen type.
                    Me.ToolTxt.Value = Me.ViewState("PreTBAction")
                    If Me.ViewState("ScrType") <> Nothing Then
                        StrScrType = Me.ViewState("ScrType")
                    ElseIf Me.blnHasChildPage Then
                        StrScrType = "Y"
                    Else
                        StrScrType = "N"
                    End If
                    Me.HdnScrType.Value = Trim(StrScrType)
                    StrJscript = StrJscript & "objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
                End If
                StrJscript = StrJscript & "</SCRIPT>"
                Me.RegisterStartupScript("ErrorMsg", StrJscript)
                ' The final message text, including any appended resource text, is kept in
                ' ViewState so it is still available on the next postback.
                Me.ViewState("StrRtnErrMsg") = Me.StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "String Manipulation functions"
    ''' <summary>
    ''' Despite the TagName parameter, the new content is always read from MSGVALUE; with TagName
    ''' "MSGVALUE" this appends value to the existing message, so "Err" plus " Continue?" gives "Err
    ''' Continue?". If no element has TagName, TmpEle is Nothing and the assignment throws.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        'Information :This Function is used to assign the value to the tags
        'Parameters  :ByVal XMLStr As String, ByVal TagName As String, ByVal value As String
        'Returns     :String
        Try
            Dim xDoc As New XmlDocument
            xDoc.XmlResolver = Nothing
            xDoc.LoadXml(XMLStr)
            Dim TmpEle As XmlElement = xDoc.GetElementsByTagName(TagName).Item(0)
            ' Assigning InnerXml parses value as markup, so any text containing < or & must
            ' already be escaped.
            TmpEle.InnerXml = Me.FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return (xDoc.InnerXml)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the inner XML of the first element with this tag anywhere in the document, or ""
    ''' when none exists, so FnShowMsgPage treats a missing MSGVALUE the same as an empty one.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        'Information :This Function is used to get the value for specified tag
        'Parameters  :ByVal XMLStr As String, ByVal TagName As String
        'Returns     :String
        Try
            Dim xDoc As New XmlDocument
            xDoc.XmlResolver = Nothing
            xDoc.LoadXml(Str)
            Dim TmpNodelist As XmlNodeList = xDoc.GetElementsByTagName(TagName)
            If TmpNodelist.Count > 0 Then
                Return TmpNodelist(0).InnerXml
            End If
            Return ""
        Catch
            Throw
        End Try
    End Function
#End Region


End Class
