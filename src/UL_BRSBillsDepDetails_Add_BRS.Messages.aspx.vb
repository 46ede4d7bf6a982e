' Handles a bills-deposit page's toolbar actions, a quick-navigation box, grid locking and message
' pop-ups, all driven by a hidden field and an XML message string. The hidden field
' HdnPageQryStrVal holds a pipe-separated list of menu id, screen id, menu path and access rights,
' which FnRetPageHdnVal splits so the toolbar and navigation code can build query strings. Page
' entity values live in ColnEntVar, an array of collections keyed "NAME" and "INNERTEXT", which
' the read and change helpers search and which the toolbar code updates before saving it to
' storage. Messages arrive in StrRtnErrMsg as XML under an ERRMSG root, and FnShowMsgPage turns
' them into a client-side FnDispMsg call.
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports System.Data
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW.FRW
Imports BRS.OM_BRS
Partial Public Class UL_BRSBillsDepDetails_Add_BRS
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs only when btnHidden carries XML. It converts that XML to a DataSet and walks the grid
    ''' rows, disabling the Dropdownlist2 control in the second cell of a row when its BRDID test
    ''' passes.
    ''' </summary>
    Public Function FnGridView()
        Try
            Dim dataset1 As New DataTable
            Dim dt As New DataTable
            Dim ds1 As New DataSet
            Dim dsGrid As New DataSet
            Dim dsGridGet As New DataSet
            Dim rowcount, i As Integer

            If btnHidden.Value <> "" Then
                dsGridGet = objTdll.FnXMLToDS(btnHidden.Value, "")
                dsGrid = dsGridGet

                ' Row i of the DataSet table is read for each grid item, so the table must have at
                ' least as many rows as datagrid1 has items, or the indexer throws.
                For i = 0 To datagrid1.Items.Count - 1
                    If dsGridGet.Tables(0).Rows(i).Item("BRDID") = dsGrid.Tables(0).Rows(i).Item("BRDID") Then
                        CType(datagrid1.Items(i).Cells(1).FindControl("Dropdownlist2"), DropDownList).Enabled = False
                    End If
                Next
            End If
        Catch ex As Exception
            Throw

        End Try
    End Function


    ''' <summary>
    ''' Each letter in ToolTxt (G, H or U) follows the same pattern. It writes an audit entry unless
    ''' the call comes from the message flow. If the operation tag is "V", it switches the tag,
    ''' saves state and redirects to the add page. Otherwise it switches the tag and runs the
    ''' matching action on this page.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' Each value comes from its position in the pipe-separated hidden field, so the four
            ' parts must stay in that order.
            Dim strMenuId As String = Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            Dim strScrID As String = Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            Dim strMPath As String = Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            Dim strACR As String = Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

            If ToolTxt.Value.Trim = "G" Then
                If blnFrmShowMsg <> True Then
                    objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If


                If Me.FnRtnColValue("evOprtnTag") = "V" Then 'If View Draft Mode
                    'Insert into session which screen 
                    Session.Add(strScrID & "CALLED", "G")
                    ' The tag is changed before AsgnEntColintoStorage, so the saved collection
                    ' already carries the new action letter when the add page reads it.
                    Call Me.FnChangeColValues("evOprtnTag", "G")

                    'Fill entire collection value into storage.
                    Call Me.AsgnEntColintoStorage()
                    Call Me.AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' Passing False to Redirect does not end the response, so the method
                        ' finishes normally. CHILD=YES is appended only for child pages.
                        Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrID & "&MPT=" & strMPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrID & "&MPT=" & strMPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    Call Me.FnChangeColValues("evOprtnTag", "G")
                    Call Me.ProcGetDraftAction()

                    'Fill entire collection value into storage.
                    Call Me.AsgnEntColintoStorage()
                    Call Me.AsgnDsfldsintoSession()
                End If


            ElseIf ToolTxt.Value.Trim = "H" Then
                If blnFrmShowMsg <> True Then
                    objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                End If


                If Me.FnRtnColValue("evOprtnTag") = "V" Then 'If View Draft Mode
                    'Insert into session which screen 
                    Session.Add(strScrID & "CALLED", "H")
                    Call Me.FnChangeColValues("evOprtnTag", "H")

                    'Fill entire collection value into storage.
                    Call Me.AsgnEntColintoStorage()
                    Call Me.AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrID & "&MPT=" & strMPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrID & "&MPT=" & strMPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    Call Me.FnChangeColValues("evOprtnTag", "H")
                    Call Me.ProcGetHistoryAction()

                    'Fill entire collection value into storage.
                    Call Me.AsgnEntColintoStorage()
                    Call Me.AsgnDsfldsintoSession()
                End If


            ElseIf ToolTxt.Value.Trim = "U" Then
                If blnFrmShowMsg <> True Then
                    objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If


                If Me.FnRtnColValue("evOprtnTag") = "V" Then 'If View Draft Mode
                    'Insert into session which screen 
                    Session.Add(strScrID & "CALLED", "U")
                    Call Me.FnChangeColValues("evOprtnTag", "U")

                    'Fill entire collection value into storage.
                    Call Me.AsgnEntColintoStorage()
                    Call Me.AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrID & "&MPT=" & strMPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrID & "&MPT=" & strMPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    Call Me.FnChangeColValues("evOprtnTag", "U")
                    Call Me.ProcGetUnauthorised()

                    'Fill entire collection value into storage.
                    Call Me.AsgnEntColintoStorage()
                    Call Me.AsgnDsfldsintoSession()
                End If
                ' Runs only for the U action, after either the redirect branch or the in-page
                ' branch.
                Me.FnGridApprove()


            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads the upper-cased text from the txtGetIt form field and resolves it through
    ''' FnGetItCommon. It then targets that screen, either in a new window through a startup script
    ''' or by redirect. If the form field is missing, ToUpper fails on Nothing.
    ''' </summary>
    Private Function FnGetIt()

        Try
            Dim strAccRuleResult As String
            Dim dscollection As New Collection
            Dim strSplitAR() As String
            Dim lblnIfPageType As Boolean
            Dim hdnTemp As String

            strAccRuleResult = Request.Form("txtGetIt").ToUpper
            'Calling Function For Access Rule
            dscollection = New Collection

            'This will get New Collection Which will consist of ('Field Name') ,('Menu ID'), ('Screen ID'), ('Mode'), ('ACR') & (Screen Acronym)  
            dscollection = objUIFunctions.FnGetItCommon(strAccRuleResult, Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))

            ' A Nothing result means the entry could not be resolved, so focus returns to the
            ' textbox and nothing else changes.
            If (IsNothing(dscollection)) Then
                Call SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' -1 is the integer value of VB True, so this branch runs only when the collection
            ' reports that it holds navigation values.
            If dscollection.Item("HasValues") = -1 Then

                ' The hidden field is briefly set to the target screen's values and then restored
                ' at the end. The current page therefore keeps its own menu, screen, path and
                ' rights after the navigation is issued.
                Dim hdnOldPgURL As String = HdnPageQryStrVal.Value

                Me.HdnPageQryStrVal.Value = dscollection.Item("MnuId") + "|"
                Me.HdnPageQryStrVal.Value += dscollection.Item("ScreenId") + "|"
                Me.HdnPageQryStrVal.Value += dscollection.Item("MenuPath") + "|"
                Me.HdnPageQryStrVal.Value += dscollection.Item("AccessRights")

                ' The session entry is keyed by the target screen id plus "CALLED". It stores four
                ' values joined by StrSeperator: acronym, screen type, mode and key fields. For
                ' screen id "S1", the key is "S1CALLED".
                Session.Item(dscollection.Item("ScreenId") & "CALLED") = dscollection.Item("ScrAcronym") + StrSeperator

                Session.Item(dscollection.Item("ScreenId") & "CALLED") += dscollection.Item("ScrType") + StrSeperator

                Session.Item(dscollection.Item("ScreenId") & "CALLED") += dscollection.Item("Mode") + StrSeperator

                Session.Item(dscollection.Item("ScreenId") & "CALLED") += dscollection.Item("KeyFields")

                Session.Item(dscollection.Item("ScreenId") & "PrntTlBarAXN") = dscollection.Item("Mode")

                ' A new window is used only when SplitLength exceeds 1 and the screen type is "EV"
                ' or "N". Every other case redirects in the same window. "EV" also records the
                ' screen type in session.
                If dscollection.Item("SplitLength") > 1 Then
                    If UCase(dscollection.Item("ScrType")) = "EV" Then
                        Session.Item("evScrType") = "EV"
                        RegisterStartupScript("OpenNewWindow", CType(dscollection.Item("PageType"), String))
                    ElseIf UCase(dscollection.Item("ScrType")) = "N" Then
                        RegisterStartupScript("OpenNewWindow", CType(dscollection.Item("PageType"), String))
                    Else
                        Response.Redirect(CType(dscollection.Item("PageType"), String), False)
                    End If
                Else
                    Response.Redirect(CType(dscollection.Item("PageType"), String), False)
                End If
                Me.HdnPageQryStrVal.Value = hdnOldPgURL
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Updates INNERTEXT in every element whose NAME matches, not just the first. With Append, it
    ''' adds the new text to the old, so "A" plus "B" gives "AB". Unlike FnRtnColValue, it has no
    ''' Nothing check, so UBound fails when ColnEntVar is unset.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Dim i As Integer
        Try
            Dim intUBound As Integer = UBound(ColnEntVar)
            Dim strTempVal As Object
            For i = 0 To intUBound
                If ColnEntVar(i).Item("NAME") = ItemName Then
                    strTempVal = ColnEntVar(i).Item("INNERTEXT")
                    ' A VB Collection rejects a duplicate key, so the old INNERTEXT entry is
                    ' removed before the new value is added under the same key.
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(i).Add(strTempVal + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the INNERTEXT of the first element whose NAME matches. It returns an empty string
    ''' when nothing matches or when ColnEntVar is Nothing.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            'Function Search Item and return its Value.("Predecessor Property")
            Dim i As Integer
            Dim intUBound As Integer
            FnRtnColValue = ""
            If Not (IsNothing(ColnEntVar)) Then
                intUBound = UBound(ColnEntVar)
                For i = 0 To intUBound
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

    ''' <summary>
    ''' Callers pass upper-cased XML, so escaped entities arrive as "&amp;AMP;", "&amp;LT;" and so
    ''' on. They are lowered back so LoadXml accepts them. The root is then matched as "ERRMSG", and
    ''' the function reports whether it has any child element named MsgType. With no match, the
    ''' function returns its default of False. A missing root makes XNode Nothing, which throws.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As New XmlDocument()
            Dim XNode As XmlNode
            Dim cntMsgNode As Integer

            ' Clearing the resolver stops the document from fetching external resources while
            ' loading.
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            XNode = XDoc.SelectSingleNode("ERRMSG") 'Parent
            cntMsgNode = XNode.SelectNodes(MsgType).Count
            If cntMsgNode > 0 Then
                Return True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies the button type, default focus and default event from ERRMSG/MSGBOXSET into the three
    ''' ByRef arguments. Any missing child element throws.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim xnode As XmlNode
            xnode = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = xnode.Item("BTNTYPE").InnerText
            StrDefFocus = xnode.Item("DEFFOCUS").InnerText
            StrDefEvent = xnode.Item("DEFEVENT").InnerText
            xnode = Nothing
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds the client message script from StrRtnErrMsg. Explicit MSGBOXSET settings in the XML
    ''' take priority. Otherwise the button set comes from Action. An action not listed leaves the
    ''' three settings as Nothing, which concatenate into the script as empty strings.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim StrEvent, StrFocus, StrMsgComment, StrAlert, strTBScrType As String
            Dim XDoc As New XmlDocument()
            Dim XnodeParent As XmlNode
            Dim StrScript As String
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrRtnErrMsg)
            XnodeParent = XDoc.SelectSingleNode("ERRMSG")

            If XnodeParent.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrAlert, StrFocus, StrEvent)
            Else
                Select Case Action 'action perform which ever you want to perform based on action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrAlert = "ok"
                        StrFocus = "ok"
                        StrEvent = "ok"
                    Case "C", "A", "E"
                        ' For C, A and E, business-rule exceptions get resource P038 appended to
                        ' the message and a yes/no box. Focus goes to yes, and the default event
                        ' is no.
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrAlert = "yesno"
                            StrFocus = "yes"
                            StrEvent = "no"
                        Else
                            StrAlert = "ok"
                            StrFocus = "ok"
                            StrEvent = "ok"
                        End If
                    Case "CN"
                        ' CN shows a yes/no prompt with resource P039 as the comment only when the
                        ' page has a child page. Otherwise it shows a plain ok box.
                        If (blnHasChildPage = True) Then
                            StrMsgComment = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrAlert = "yesno"
                            StrFocus = "yes"
                            StrEvent = "yes"
                        Else
                            StrAlert = "ok"
                            StrFocus = "ok"
                            StrEvent = "ok"
                        End If
                End Select
            End If


            ' An E action with an empty MSGVALUE shows no message. It reloads data through
            ' FnRetriveFromDs and leaves before any script is registered or any ViewState is
            ' saved.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                Call Me.FnRetriveFromDs()
                Exit Function
            Else
                ' JavaScriptStringEncode escapes quotes and line breaks, so the XML can sit inside
                ' the single-quoted JavaScript argument.
                StrScript = "<SCRIPT language='javascript'>FnDispMsg('" + HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" + StrAlert + "', 'Alert',true,'" & StrFocus & "','" & StrEvent & "','" & StrMsgComment & "');"
            End If

            ' The toolbar type is taken from ViewState if present, then "Y" for child pages,
            ' otherwise "N". Process messages after a toolbar action hand off to FnAfterTBaction.
            ' Validation messages instead restore the previous toolbar action and rebuild the
            ' toolbar. An AfterTbAction call without Process messages still falls through to the
            ' validation check.
            If AfterTbAction = True And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) = True Then
                If Me.ViewState("ScrType") <> Nothing Then
                    strTBScrType = Me.ViewState("ScrType")
                ElseIf Me.blnHasChildPage = True Then
                    strTBScrType = "Y"
                Else
                    strTBScrType = "N"
                End If
                Me.HdnScrType.Value = Trim(strTBScrType)
                StrScript += "FnAfterTBaction('" & Trim(strTBScrType) & "');"
            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) = True Then
                Me.ToolTxt.Value = Me.ViewState("PreTBAction")
                If Me.ViewState("ScrType") <> Nothing Then
                    strTBScrType = Me.ViewState("ScrType")
                ElseIf Me.blnHasChildPage = True Then
                    strTBScrType = "Y"
                Else
                    strTBScrType = "N"
                End If
                Me.HdnScrType.Value = Trim(strTBScrType)
                StrScript += "objTB.Build('" & Trim(strTBScrType) & "');objTB.fnChangeTBBtn('" & Trim(strTBScrType) & "');"
            End If


            StrScript += "</SCRIPT>"
            RegisterStartupScript("ErrorMsg", StrScript)

            ' Keeps the final message text, including any appended resource text, for later
            ' postbacks.
            Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Replaces the first element named TagName with the current MSGVALUE content plus value. If
    ''' MSGVALUE is "Rule failed." and value is "X", the element becomes "Rule failed.X". Because
    ''' InnerXml is set, value must be well-formed markup. A missing tag leaves elm as Nothing and
    ''' throws.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            'Replace Existing comment from the given xml for the particular TagName
            Dim xmlDoc As XmlDocument = New XmlDocument()
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(XMLStr)
            Dim elm As XmlElement = CType(xmlDoc.GetElementsByTagName(TagName).Item(0), XmlElement)

            elm.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return xmlDoc.InnerXml()
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the inner markup of the first element named TagName, or an empty string when none
    ''' exists.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim xmlDoc As XmlDocument = New XmlDocument()
            Dim xmlNodes As XmlNodeList
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(Str)
            xmlNodes = xmlDoc.GetElementsByTagName(TagName)
            If xmlNodes.Count > 0 Then
                Return xmlNodes(0).InnerXml
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' The position is 1-based. For "M1|S2|P|R" and position 2, Split gives four parts, 4 &gt;= 2
    ''' holds, and index 1 returns "S2". A position beyond the part count returns an empty string,
    ''' while position 0 reads index -1 and throws.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            ' Split replaces this array entirely, so the declared size has no effect on the
            ' result.
            Dim StrSp(4) As String
            StrSp = Split(Value, "|")
            If StrSp.Length >= ForMenuOrScreenOrPathOrRights Then
                Return StrSp(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


End Class
