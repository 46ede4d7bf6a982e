Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTDataAccess_DIS
Imports TTDataAccess.Pool
Imports TTDataAccess
Imports TTFramework
Imports TTFramework.CTTFramework
Imports System.Xml
Imports System.Data.SqlClient
Imports TTDateWeb
Imports WELNONOFRW.FRW
Imports OM_BS.clsBS
Imports DAL_LDR


Partial Public Class UL_BRSBilRecStatUpd_Add
    Inherits System.Web.UI.Page

#Region "Page Constants"

    ''' <summary>
    ''' Runs the Get Draft (G), History (H) and Unauthorised (U) toolbar actions held in ToolTxt;
    ''' any other value does nothing. Each branch writes an audit entry unless blnFrmShowMsg is
    ''' True, then sets evOprtnTag to the action. When the tag was V, the action is recorded in
    ''' Session under screen id + CALLED, and the browser is sent to StrAddPageName with the menu,
    ''' screen, path, rights and screen type in the query string. Otherwise the matching Proc
    ''' routine runs on this page.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim StrMenuId As String 'Selected Menu Id in Menu Page. (SM0001)
            Dim StrRtsrId As String 'Current Screen Menu ID.
            Dim StrMenuPath As String 'Menu Path Name.
            Dim StrAccessRights As String 'USER Access Rights Persent in the Screen.

            ' The four values come from the pipe-separated HdnPageQryStrVal; a missing position
            ' yields an empty string.
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            StrRtsrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            StrMenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            StrAccessRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)
            If ToolTxt.Value.Trim = "G" Then 'Get Draft
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' From tag V the action is carried out on the add page, not here.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrRtsrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    ' The tag is changed before the two storage calls, and both run before the
                    ' redirect is issued.
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        ' Passing False to Redirect lets the rest of the request run instead of
                        ' ending the response at once. CHILD=YES is added only for a child page.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuId & "&SCR=" & StrRtsrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuId & "&SCR=" & StrRtsrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "G")
                    ' Without tag V, the draft is loaded here and the storage calls follow it.
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then 'Getting History.
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' Follows the same steps as the Get Draft branch, with H recorded as the
                    ' action.
                    Session.Add(StrRtsrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuId & "&SCR=" & StrRtsrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuId & "&SCR=" & StrRtsrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then 'Getting Unauthorized.
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' Follows the same steps as the Get Draft branch, with U recorded as the
                    ' action.
                    Session.Add(StrRtsrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuId & "&SCR=" & StrRtsrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuId & "&SCR=" & StrRtsrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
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
        ' Opens the screen named in the txtGetIt box. objUIFunctions.FnGetItCommon looks it up for
        ' the user and job role, and the returned collection drives either a redirect or a new
        ' window.
        Try
            ' If the form carries no txtGetIt field, ToUpper throws and the exception is rethrown.
            Dim strlob As String = Request.Form("txtGetIt").ToUpper
            Dim dictResult As New Collection

            dictResult = objUIFunctions.FnGetItCommon(strlob, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), Session("evUsrId"), Session("evJobRole"))

            ' A Nothing result puts the focus back on the box and stops.
            If IsNothing(dictResult) Then SetFocus("txtGetIt") : Exit Function
            Session("BtnTriggered") = "btnGetIt"
            ' -1 is the numeric value of True in VB.
            If dictResult("HasValues") = -1 Then
                ' The hidden field is rewritten as menu|screen|path|rights of the target screen
                ' while the target is opened, then restored to its old value at the end. Because
                ' Redirect is called with False, that restore still runs.
                Dim strmnuId As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = dictResult("MnuId") + "|"
                HdnPageQryStrVal.Value += dictResult("ScreenId") + "|"
                HdnPageQryStrVal.Value += dictResult("MenuPath") + "|"
                HdnPageQryStrVal.Value += dictResult("AccessRights")
                ' The target screen's Session entry, keyed screen id + CALLED, holds the acronym,
                ' screen type, mode and key fields joined by StrSeperator. Its toolbar mode is
                ' kept under screen id + PrntTlBarAXN.
                Session.Item(dictResult("ScreenId") & "CALLED") = dictResult("ScrAcronym") + StrSeperator
                Session.Item(dictResult("ScreenId") & "CALLED") += dictResult("ScrType") + StrSeperator
                Session.Item(dictResult("ScreenId") & "CALLED") += dictResult("Mode") + StrSeperator
                Session.Item(dictResult("ScreenId") & "CALLED") += dictResult("KeyFields")
                Session.Item(dictResult("ScreenId") & "PrntTlBarAXN") = dictResult("Mode")
                ' When SplitLength is above 1, screen types EV and N register PageType as a
                ' startup script named OpenNewWindow, and EV also sets evScrType. Every other case
                ' redirects to PageType.
                If dictResult("SplitLength") > 1 Then
                    Select Case UCase(dictResult("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", dictResult("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", dictResult("PageType"))
                        Case Else
                            Response.Redirect(dictResult("PageType"), False)

                    End Select
                Else
                    Response.Redirect(dictResult("PageType"), False)
                End If
                HdnPageQryStrVal.Value = strmnuId
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Every entry of ColnEntVar whose NAME equals ItemName gets a new INNERTEXT; the loop does not
    ''' stop at the first match. A Collection item cannot be replaced in place, so the old value is
    ''' removed and the new one added under the same key. If ColnEntVar is Nothing, UBound throws
    ''' here, whereas FnRtnColValue returns an empty string.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim StrOrgVal As Object
            For irtnIndx As Integer = 0 To UBound(ColnEntVar)
                If ColnEntVar(irtnIndx).Item("NAME") = ItemName Then

                    StrOrgVal = ColnEntVar(irtnIndx).Item("INNERTEXT")
                    ColnEntVar(irtnIndx).Remove("INNERTEXT")
                    If Append = True Then
                        ' With Append, the new text follows the old one: "AB" and "C" give "ABC".
                        ColnEntVar(irtnIndx).Add(StrOrgVal + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(irtnIndx).Add(ItemValue, "INNERTEXT")

                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns INNERTEXT of the first entry whose NAME matches. It returns an empty string when
    ''' nothing matches or ColnEntVar is Nothing.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                For irtnIndx As Integer = 0 To UBound(ColnEntVar)
                    If ColnEntVar(irtnIndx).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(irtnIndx).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the ERRMSG root has at least one child element named MsgType; callers
    ''' upper-case both the XML and the name. Upper-casing turns entity references such as &amp;amp;
    ''' into &amp;AMP;, which XmlDocument rejects. The entities amp, lt, gt and quot are therefore
    ''' turned back before loading, so &amp;LT; becomes &amp;lt;.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim XNodes As XmlNodeList
        Dim XNode As XmlNode
        Try
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(Replace(Replace(Replace(Replace(StrXML, "&AMP;", "&amp;"), "&LT;", "&lt;"), "&GT;", "&gt;"), "&QUOT;", "&quot;"))
            ' Without an ERRMSG root, XNode is Nothing and the next line throws.
            XNode = XDoc.SelectSingleNode("ERRMSG")
            XNodes = XNode.SelectNodes(MsgType) 'To Check Is there any Process Element ie; Success Message
            Dim XNodCnt As Integer = XNodes.Count
            If XNodCnt > 0 Then
                ' The result stays False when no element matches.
                FnIsMsgTypeExist = True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies BTNTYPE, DEFFOCUS and DEFEVENT from ERRMSG/MSGBOXSET into the three ByRef arguments.
    ''' A missing element throws NullReferenceException.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As System.Xml.XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim XElemSet As XmlElement
            XElemSet = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = XElemSet.Item("BTNTYPE").InnerText
            StrDefFocus = XElemSet.Item("DEFFOCUS").InnerText
            StrDefEvent = XElemSet.Item("DEFEVENT").InnerText
            XElemSet = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Shows StrRtnErrMsg in the browser through the FnDispMsg script; an edit action with no
    ''' message text goes on to FnRetriveFromDs instead. The button set, default focus and default
    ''' event come from a MSGBOXSET element when the message has one, and otherwise from Action.
    ''' Actions not listed leave these three values empty.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim XDoc As New XmlDocument
            Dim XNode As XmlNode
            Dim StrBtnType, StrDefFocus, StrDefEvent, StrChildPageMsg As String
            XDoc.LoadXml(StrRtnErrMsg)
            XNode = XDoc.SelectSingleNode("ERRMSG")

            ' A MSGBOXSET element in the message overrides any choice made by Action.
            If XNode.SelectNodes("MSGBOXSET").Count > 0 Then 'To Check Is there any MsgBox Setting Element
                FnMsgBoxSettings(XDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P" 'To Displ Success Msg
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E" 'wHEN cLICKING ON ADD or Editbuttons from a List screen
                        ' A business-rule exception on Add or Edit appends the text of resource
                        ' P038 to MSGVALUE. The dialog then asks yes/no, with focus on yes and no
                        ' as the default event.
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
                        ' With a child page, the text of resource P039 is passed as the extra
                        ' child-page message, and the dialog asks yes/no.
                        If blnHasChildPage Then
                            StrChildPageMsg = objTdll.FNReadResource("P039", strlang, "MSG")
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
            ' An edit with an empty MSGVALUE shows no dialog.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs() 'for transferring the control over to edit event
            Else
                ' Each value is escaped with JavaScriptStringEncode, so quotes in the message
                ' cannot end the single-quoted script literals.
                Dim StrScipt As String = "<SCRIPT language='javascript'>FnDispMsg('" + HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" + HttpUtility.JavaScriptStringEncode(StrBtnType) + "', 'Alert',true,'" + HttpUtility.JavaScriptStringEncode(StrDefFocus) + "','" + HttpUtility.JavaScriptStringEncode(StrDefEvent) + "','" + HttpUtility.JavaScriptStringEncode(StrChildPageMsg) + "');"
                ' After a toolbar action that produced a Process element, the script also calls
                ' FnAfterTBaction with the screen-type flag. The flag is ViewState ScrType when
                ' set, otherwise Y or N depending on whether the page has a child page, and it is
                ' also kept in HdnScrType.
                If AfterTbAction And FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Process")) Then
                    Dim vStr As String
                    If ViewState("ScrType") <> Nothing Then
                        vStr = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            vStr = "Y"
                        Else
                            vStr = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(vStr)
                    StrScipt += "FnAfterTBaction('" & Trim(vStr) & "');"
                Else
                    ' With validation messages, ToolTxt goes back to the previous action stored in
                    ' ViewState PreTBAction, and the toolbar is rebuilt with the same flag.
                    If FnIsMsgTypeExist(UCase(StrRtnErrMsg), UCase("Validations")) Then
                        ToolTxt.Value = ViewState("PreTBAction")
                        Dim vStr As String
                        If ViewState("ScrType") <> Nothing Then
                            vStr = ViewState("ScrType")
                        Else
                            If blnHasChildPage Then
                                vStr = "Y"
                            Else
                                vStr = "N"
                            End If
                        End If
                        HdnScrType.Value = Trim(vStr)
                        StrScipt += "objTB.Build('" & Trim(vStr) & "');objTB.fnChangeTBBtn('" & Trim(vStr) & "');"
                    End If
                End If
                StrScipt = StrScipt + "</SCRIPT>"
                ' Only one script per key is registered in a request, so a second call with key
                ' ErrorMsg in the same request adds nothing.
                RegisterStartupScript("ErrorMsg", StrScipt)
                ' The message is kept in ViewState for the next postback.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Replaces the inner XML of the first TagName element with the current MSGVALUE text followed
    ''' by value, so with TagName MSGVALUE the value is appended. InnerXml parses its input, so a
    ''' value containing a bare &lt; or &amp; throws. If no element has that name, XElement is
    ''' Nothing and the assignment throws.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(XMLStr)
            Dim XElement As XmlElement
            XElement = XDoc.GetElementsByTagName(TagName).Item(0)
            XElement.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            FnSetTagValue = XDoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element named TagName anywhere in the document, or an
    ''' empty string when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(Str)
            Dim XNodeLst As XmlNodeList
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
    ''' Returns the field at a 1-based position in a pipe-separated string: "A|B|C|D" with 2 gives
    ''' "B", and with 5 gives "". Position 0 throws IndexOutOfRangeException.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim ArrResult(4) As String
            ' Split replaces the five-slot array declared above with one sized to the text.
            ArrResult = Split(Value, "|")
            If ArrResult.Length < ForMenuOrScreenOrPathOrRights Then
                FnRetPageHdnVal = ""
            Else
                FnRetPageHdnVal = ArrResult(ForMenuOrScreenOrPathOrRights - 1)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns, as an Object, the array that objUIFunctions.FnGetUnAuthorizedId gives for the
    ''' session's UNQID, the screen and its key fields.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim StrReturnUnAuthKeys(2) As String
            Dim pStrUnqId As String
            pStrUnqId = Session("UNQID")
            StrReturnUnAuthKeys = objUIFunctions.FnGetUnAuthorizedId(pStrUnqId, ScrId, KeyFields)
            FnGetUnAuthorizedId = StrReturnUnAuthKeys
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
