Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System
Imports System.Data.SqlClient

Imports System.Math
Imports System.Diagnostics
Imports WELNONOFRW.FRW

Imports System.Xml

Partial Class UL_ECSPrcs_Add
    Inherits System.Web.UI.Page
    '==================================================================================
    '* File Name        : UL_ECSPrcs_Add.aspx.vb
    '* Created On       : 2008/08/18

    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' Three branches for the toolbar codes G, H and U share one flow. An audit row is written
        ' unless blnFrmShowMsg is True. Then, when the stored evOprtnTag is "V", the page is
        ' reloaded through StrAddPageName; for any other tag the matching action runs on this
        ' request.
        Try
            'Get - GetDraft  H-GetHistory  U-GetUnAuthorize..creating audit for getdraft & gethistory & GetUnAuthorize button
            Dim mid, scr, mpt, rights As String
            ' FnRetPageHdnVal takes a 1-based position in the pipe-separated HdnPageQryStrVal.
            ' These four values rebuild the query string for the redirects below.
            mid = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            scr = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            mpt = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            rights = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            If ToolTxt.Value.Trim = "G" Then
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' The session key is the screen id plus "CALLED", so the page loaded by the
                    ' redirect can read which code was asked for. Session.Add overwrites an
                    ' earlier value under the same key.
                    Session.Add(scr & "CALLED", "G")
                    ' The tag is changed before AsgnEntColintoStorage, so the stored copy already
                    ' holds "G" when the redirected request reads it.
                    FnChangeColValues("evOprtnTag", "G") : AsgnEntColintoStorage() : AsgnDsfldsintoSession()
                    If IsChildPage Then
                        ' With False as the second argument, Redirect does not end the response,
                        ' so this request runs on to the end of the method. Child pages also get
                        ' CHILD=YES.
                        Response.Redirect(StrAddPageName & "?ACR=" & rights & "&MID=" & mid & "&SCR=" & scr & "&MPT=" & mpt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & rights & "&MID=" & mid & "&SCR=" & scr & "&MPT=" & mpt & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' Here the tag is set first, then ProcGetDraftAction runs, and only then is
                    ' state stored, so the stored copy includes that action's results.
                    FnChangeColValues("evOprtnTag", "G") : ProcGetDraftAction() : AsgnEntColintoStorage() : AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                ' The same flow as the G branch, with "H" as the tag and session value and
                ' ProcGetHistoryAction doing the work in place.
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(scr & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H") : AsgnEntColintoStorage() : AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & rights & "&MID=" & mid & "&SCR=" & scr & "&MPT=" & mpt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & rights & "&MID=" & mid & "&SCR=" & scr & "&MPT=" & mpt & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H") : ProcGetHistoryAction() : AsgnEntColintoStorage() : AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                ' The same flow as the G branch, with "U" as the tag and session value and
                ' ProcGetUnauthorised doing the work in place.
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(scr & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U") : AsgnEntColintoStorage() : AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & rights & "&MID=" & mid & "&SCR=" & scr & "&MPT=" & mpt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & rights & "&MID=" & mid & "&SCR=" & scr & "&MPT=" & mpt & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U") : ProcGetUnauthorised() : AsgnEntColintoStorage() : AsgnDsfldsintoSession()
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnGetIt()
        Try
            ' The entry is uppercased before the lookup, so letter case typed in txtGetIt does not
            ' matter.
            Dim strItToAct As String = Request.Form("txtGetIt").ToUpper()
            Dim Coll As New Collection
            Coll = objUIFunctions.FnGetItCommon(strItToAct, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))
            ' Nothing means no target was found. Focus returns to the box and BtnTriggered is left
            ' unset.
            If IsNothing(Coll) Then
                SetFocus("txtGetIt") : Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' -1 is the numeric form of True in VB. Only then does the page switch.
            If Coll("HasValues") = -1 Then
                Dim mnuval As String = HdnPageQryStrVal.Value
                ' Writes the target's menu, screen, path and rights in the order FnRetPageHdnVal
                ' reads them. The earlier value saved in mnuval is put back at the end.
                HdnPageQryStrVal.Value = Coll("MnuId") + "|" : HdnPageQryStrVal.Value += Coll("ScreenId") + "|" : HdnPageQryStrVal.Value += Coll("MenuPath") + "|" : HdnPageQryStrVal.Value += Coll("AccessRights")
                ' Builds one string from ScrAcronym, ScrType, Mode and KeyFields, in that order,
                ' separated by StrSeperator. It is keyed by the target screen id plus "CALLED",
                ' the same key form FnGHUToolBarAction uses.
                Session(Coll("ScreenId") & "CALLED") = Coll("ScrAcronym") + StrSeperator
                Session(Coll("ScreenId") & "CALLED") += Coll("ScrType") + StrSeperator
                Session(Coll("ScreenId") & "CALLED") += Coll("Mode") + StrSeperator
                Session(Coll("ScreenId") & "CALLED") += Coll("KeyFields")
                Session(Coll("ScreenId") & "PrntTlBarAXN") = Coll("Mode") 'Since Use by Child types Allowd in TB
                ' When SplitLength is above 1 and the type is EV or N, PageType is sent as a
                ' startup script under the key "OpenNewWindow". Any other case redirects to
                ' PageType without ending the response.
                If Coll("SplitLength") > 1 Then
                    If UCase(Coll("ScrType")) = "EV" Then
                        Session("evScrType") = "EV"
                        RegisterStartupScript("OpenNewWindow", Coll("PageType"))
                    ElseIf UCase(Coll("ScrType")) = "N" Then
                        RegisterStartupScript("OpenNewWindow", Coll("PageType"))
                    Else
                        Response.Redirect(Coll("PageType"), False)
                    End If
                Else
                    Response.Redirect(Coll("PageType"), False)
                End If
                ' Restores this page's own hidden value after the redirect or script has been set
                ' up.
                HdnPageQryStrVal.Value = mnuval
            End If
        Catch
            Throw
        End Try
    End Function
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim cnt As Integer
            ' ColnEntVar must already be set, because UBound on Nothing raises an error that the
            ' Catch rethrows. The loop does not stop at a match, so every entry with that name
            ' gets the new value.
            Dim TotalCnt As Integer = UBound(ColnEntVar)
            Dim StrVal As Object
            For cnt = 0 To TotalCnt
                If ColnEntVar(cnt)("NAME") = ItemName Then
                    StrVal = ColnEntVar(cnt)("INNERTEXT")
                    ' A Collection item cannot be reassigned by key, so INNERTEXT is removed and
                    ' added again. With Append, old "AB" and ItemValue "C" give "ABC". A missing
                    ' INNERTEXT key makes Remove fail.
                    ColnEntVar(cnt).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(cnt).Add(StrVal + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(cnt).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim cnt, TotalCnt As Integer
            Dim StrVal As String = ""
            ' Returns the INNERTEXT of the first matching entry. It returns "" when ColnEntVar is
            ' Nothing or no NAME matches.
            If Not IsNothing(ColnEntVar) Then
                TotalCnt = UBound(ColnEntVar)
                For cnt = 0 To TotalCnt
                    If ColnEntVar(cnt)("NAME") = ItemName Then
                        StrVal = ColnEntVar(cnt)("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
            Return StrVal
        Catch
            Throw
        End Try
    End Function
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim xrdContainerNode As XmlNode
        Dim xr As XmlDocument
        Dim xrNodeList As XmlNodeList
        Dim Count As Integer
        Dim IsMsgExist As Boolean = False
        Try
            xr = New XmlDocument
            ' Callers pass uppercased text, so entities arrive as &AMP;, &LT;, &GT; and &QUOT;,
            ' which the XML parser rejects. They are lowercased back first. Tag names stay
            ' uppercase, so MsgType must be uppercase too.
            xr.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            xrdContainerNode = xr.SelectSingleNode("ERRMSG")
            ' A bare name selects only direct children of the root ERRMSG. A root with another
            ' name leaves xrdContainerNode as Nothing, and the next call fails.
            xrNodeList = xrdContainerNode.SelectNodes(MsgType)
            Count = xrNodeList.Count
            If Count > 0 Then IsMsgExist = True
            Return IsMsgExist
        Catch
            Throw
        End Try
    End Function

    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Dim xrdContainerNode As XmlElement
        Try
            ' Expects ERRMSG/MSGBOXSET to hold BTNTYPE, DEFFOCUS and DEFEVENT. A missing child
            ' raises an error. The results go back through the ByRef arguments.
            xrdContainerNode = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = xrdContainerNode.Item("BTNTYPE").InnerText
            StrDefFocus = xrdContainerNode.Item("DEFFOCUS").InnerText
            StrDefEvent = xrdContainerNode.Item("DEFEVENT").InnerText
            xrdContainerNode = Nothing
        Catch
            Throw
        End Try
    End Function
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim StrJsFnCall As String
        Dim StrScrType As String
        Dim StrBtntype As String, StrDeffocus As String, StrDefEvent As String, StrmsgType As String
        Try
            Dim xrdContainerNode As XmlNode
            Dim xr As New XmlDocument
            xr.LoadXml(StrRtnErrMsg)
            xrdContainerNode = xr.SelectSingleNode("ERRMSG")
            If xrdContainerNode.SelectNodes("MSGBOXSET").Count > 0 Then
                ' BTNTYPE lands in StrmsgType, the fourth argument of FnDispMsg. StrBtntype stays
                ' unset and adds an empty string to the script.
                FnMsgBoxSettings(xr, StrmsgType, StrDeffocus, StrDefEvent)
            Else
                ' An Action not listed here leaves the four strings unset, and they enter the
                ' script as empty strings.
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrDefEvent = "ok" : StrDeffocus = "ok" : StrmsgType = "ok"
                    Case "C", "A", "E"
                        ' When a BREXCEPTIONS node exists, resource P038 text is appended to
                        ' MSGVALUE. The box becomes yes/no, with focus on yes and no as the
                        ' default event.
                        If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("BRExceptions")) Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrmsgType = "yesno" : StrDeffocus = "yes" : StrDefEvent = "no"
                        Else
                            StrDefEvent = "ok" : StrDeffocus = "ok" : StrmsgType = "ok"
                        End If
                    Case "CN"
                        If blnHasChildPage Then
                            StrBtntype = objTdll.FNReadResource("P039", strlang, "MSG") : StrmsgType = "yesno" : StrDeffocus = "yes" : StrDefEvent = "yes"
                        Else
                            StrDefEvent = "ok" : StrDeffocus = "ok" : StrmsgType = "ok"
                        End If
                End Select
            End If
            ' This check follows the Select, so P038 text appended for "E" already counts as a
            ' message. With no message, FnRetriveFromDs runs, and neither the script nor ViewState
            ' is set.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs() : Exit Function
            End If
            ' JavaScriptStringEncode escapes quotes and backslashes so the XML fits in a
            ' single-quoted literal. The other arguments are inserted as they are.
            StrJsFnCall = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrmsgType & "', 'Alert',true,'" & StrDeffocus & "','" & StrDefEvent & "','" & StrBtntype & "');"
            ' The VALIDATIONS branch is checked only when the PROCESS condition fails. In both
            ' branches the screen type comes from ViewState "ScrType", else "Y" with a child page,
            ' else "N", and is copied to HdnScrType.
            If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                If Me.ViewState("ScrType") <> Nothing Then
                    StrScrType = Me.ViewState("ScrType")
                ElseIf blnHasChildPage Then
                    StrScrType = "Y"
                Else
                    StrScrType = "N"
                End If
                HdnScrType.Value = Trim(StrScrType)
                StrJsFnCall += "FnAfterTBaction('" + Trim(StrScrType) + "');"
            ElseIf FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                'btnDsave.Value, TBAction will be Change to D so change the ToolTxt value
                ToolTxt.Value = Me.ViewState("PreTBAction")
                If Me.ViewState("ScrType") <> Nothing Then
                    StrScrType = Me.ViewState("ScrType")
                ElseIf blnHasChildPage Then
                    StrScrType = "Y"
                Else
                    StrScrType = "N"
                End If
                HdnScrType.Value = Trim(StrScrType)
                StrJsFnCall += "objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
            End If
            StrJsFnCall = StrJsFnCall & "</SCRIPT>"
            ' Page.RegisterStartupScript ignores a second registration under the same key in one
            ' request.
            RegisterStartupScript("ErrorMsg", StrJsFnCall)
            ' Keeps the final message, including any appended resource text, in ViewState for
            ' later postbacks of this page.
            ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch
            Throw
        End Try
    End Function
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim doc As XmlDocument = New XmlDocument()
            doc.LoadXml(XMLStr)
            Dim mElemChngDocErrInfo As XmlElement = doc.GetElementsByTagName(TagName).Item(0)
            ' The new content is always MSGVALUE's current content plus value, whatever TagName
            ' is. For example, "Saved." plus " Continue?" gives "Saved. Continue?". InnerXml
            ' parses value as markup, and a missing tag raises an error.
            mElemChngDocErrInfo.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            ' Returns the whole document serialized again, not just the changed element.
            Return doc.InnerXml
        Catch
            Throw
        End Try
    End Function
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim doc As XmlDocument = New XmlDocument()
            doc.LoadXml(Str)
            ' GetElementsByTagName searches every depth in document order. InnerXml keeps any
            ' child markup of the first match.
            Dim XmlNodeList As XmlNodeList = doc.GetElementsByTagName(TagName)
            If XmlNodeList.Count > 0 Then
                Return XmlNodeList(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim ValSplit(4) As String
            ValSplit = Split(Value, "|")
            ' Positions are 1-based. For "M|S|P|R", position 2 gives "S" and position 5 gives "".
            ' Position 0 passes the check and then indexes -1, which raises an error. The declared
            ' size of ValSplit is replaced by the Split result.
            If Not ValSplit.Length < ForMenuOrScreenOrPathOrRights Then
                Return ValSplit(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim StrArry(2) As String
            Dim UnqId As String = Session("UNQID")
            ' Passes the session's UNQID along with the screen id and key fields, and returns the
            ' result unchanged.
            StrArry = objUIFunctions.FnGetUnAuthorizedId(UnqId, ScrId, KeyFields)
            Return StrArry
        Catch
            Throw
        End Try
    End Function
End Class
