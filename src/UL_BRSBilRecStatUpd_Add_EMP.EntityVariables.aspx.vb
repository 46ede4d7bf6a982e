Imports System.Data.SqlClient
Imports WELNONOFRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports TTDataAccess.TTDataAccessC
Imports TTDataAccess.TTDataAccess
Imports DAL_WELNONO
Imports DAL_BRS
Imports OM_BRS

Partial Public Class UL_BRSBilRecStatUpd_Add_EMP
    Inherits System.Web.UI.Page

    '---------------------------------------------------            
    '''Declare the objects
    '---------------------------------------------------

#Region "error handler fields"


#End Region

    ''' <summary>
    ''' Runs when the hidden error-message button posts back, and picks one of three paths:
    ''' re-running the pending toolbar action when a BRExceptions message was answered "Y", going up
    ''' the menu after a postback flagged IsFromPostBack, or restoring the previous toolbar action
    ''' and redirecting to StrAddPageName. Any exception is published, its message is stored in
    ''' Session("TTErrMsg"), and the user is sent to the shared error page.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnStop As Boolean = False
            Dim StrScrCode, StrMpath As String
            Dim strarr() As String

            Dim StrAccessRight As String
            Dim strMnuId As String

            Dim StrHdnErrorMsgValue As String = HdnErrMsgvalue.Value
            ' A "Y" answer to a message of type BRExceptions sets blnAllowOverride and replays the
            ' toolbar action held in ToolTxt. The hidden answer is cleared first, so a later
            ' postback does not replay it again.
            If StrHdnErrorMsgValue = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
                Exit Sub
            Else
                ' After the up-navigation script is registered, the screen's cached entity
                ' collection and field dataset are dropped from Session. The next
                ' GetEntColFrmStorage for this screen id then rebuilds the collection through
                ' procInitEntVar.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage Then Session("BtnTriggered") = "BtnUp"
                    ViewState("IsFromPostBack") = "False"
                    Dim StrPageKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                    Session(StrPageKey & "EntColl") = Nothing
                    Session(StrPageKey & "Dsflds") = Nothing

                    Exit Sub
                End If
                ' IsFromEvent may carry a control id after a '#'. For example, "True#txtName"
                ' splits into two parts: the flag becomes "True" and focus moves to txtName. A
                ' value with two or more '#' characters matches no case, so it stays as it was and
                ' cannot equal "True".
                If Not IsNothing(ViewState("IsFromEvent")) Then
                    strarr = ViewState("IsFromEvent").Split("#")
                    Select Case strarr.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = strarr(0)
                        Case 2
                            ViewState("IsFromEvent") = strarr(0)
                            SetFocus(strarr(1))
                    End Select
                End If
                If ViewState("IsFromEvent") <> "True" Then
                    ' The "C" action has a special case when the returned message is of type
                    ' Process. A "N" answer stops and cancels the action. Otherwise, a page with a
                    ' child page saves the current evOprtnTag in OprtnTagTemp and switches the
                    ' pending action to "M".
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                            If StrHdnErrorMsgValue = "N" Then
                                blnStop = True
                            ElseIf blnHasChildPage Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    FnRetriveFromDs()
                    ' Both branches set PreTBAction to "Z". The common steps below then write
                    ' PreTBAction into evOprtnTag, so after a stop, or a "V" action on a "V"
                    ' screen type, the tag ends as "Z".
                    If blnStop Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                    ' PreTBAction keeps only the last character of evOprtnTag as it stands after
                    ' FnChangeToPreTBAction. For example, a tag ending in "M" makes the next
                    ' pending action "M".
                    ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
                    strMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
                    StrScrCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                    StrMpath = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                    StrAccessRight = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)

                    ' The redirect rebuilds the query string from the header values, and
                    ' StrScrType is passed back as SCRTYP, where ProcRefreshSessions reads it
                    ' again. The False argument does not end the response, so the page lifecycle
                    ' keeps running after this call.
                    Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRight & "&MID=" & strMnuId & "&SCR=" & StrScrCode & "&MPT=" & StrMpath & "&SCRTYP=" & StrScrType, False)
                Else
                    ViewState("IsFromEvent") = "False"
                End If

            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Clears the page's fields at the end of the request. A page instance serves a single request,
    ''' so any state that must survive between requests has to live in Session or ViewState, not in
    ''' these fields.
    ''' </summary>
    Private Sub Page_Unload(sender As Object, e As System.EventArgs) Handles Me.Unload
        Try
            ActionTag = Nothing
            objErr = Nothing
            objTdll = Nothing

            objUIFunctions = Nothing
            StrSeperator = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            blnAllowOverride = Nothing
            StrRtnErrMsg = Nothing
            StrXmlCaption = Nothing
            StrDetXmlSchema = Nothing
            dsFlds = Nothing
            objAudTrl = Nothing
            objSecurity = Nothing
            ObjWELNONO = Nothing
            objXmlMsg = Nothing
            ObjOmMgr = Nothing
            ColnEntVar = Nothing
            objOMan = Nothing
            IsChildPage = Nothing

            blnHasChildPage = False
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Builds ColnEntVar as an array of Cnt slots, indexed by enumColnEntVar. Each filled slot is a
    ''' Collection with two keyed items: "INNERTEXT" holds the value and "NAME" holds the variable's
    ''' name. Values come from Session, from the page header values, or from fixed starting values.
    ''' Adding a key twice to the same Collection raises an error, which is rethrown to the caller.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' ReDim with Cnt - 1 as the upper bound gives indexes 0 through Cnt - 1, so Cnt slots
            ' in all.
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)
            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ColnEntVar(enumColnEntVar.evUsrId).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrId).Add("evUsrId", "NAME")

            ColnEntVar(enumColnEntVar.evJobRole) = New Collection
            ColnEntVar(enumColnEntVar.evJobRole).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evJobRole).Add("evJobRole", "NAME")

            ColnEntVar(enumColnEntVar.evLogDt) = New Collection
            ColnEntVar(enumColnEntVar.evLogDt).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evLogDt).Add("evLogDt", "NAME")

            ColnEntVar(enumColnEntVar.evLogTime) = New Collection
            ColnEntVar(enumColnEntVar.evLogTime).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evLogTime).Add("evLogTime", "NAME")

            ColnEntVar(enumColnEntVar.evMnuId) = New Collection
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")

            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")

            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' The operation tag starts as "Z", the same value the postback handler assigns to
            ' PreTBAction when an action is stopped.
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("Z", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("evOprtnTag", "NAME")

            ColnEntVar(enumColnEntVar.evRecStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecStatus).Add("evRecStatus", "NAME")

            ColnEntVar(enumColnEntVar.evTaskName) = New Collection
            ColnEntVar(enumColnEntVar.evTaskName).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evTaskName).Add("evTaskName", "NAME")

            ColnEntVar(enumColnEntVar.evBrId) = New Collection
            ColnEntVar(enumColnEntVar.evBrId).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrId).Add("evBrId", "NAME")

            ColnEntVar(enumColnEntVar.evBrName) = New Collection
            ColnEntVar(enumColnEntVar.evBrName).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrName).Add("evBrName", "NAME")

            ColnEntVar(enumColnEntVar.evBusnsDt) = New Collection
            ColnEntVar(enumColnEntVar.evBusnsDt).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBusnsDt).Add("evBusnsDt", "NAME")

            ColnEntVar(enumColnEntVar.evBrCyId) = New Collection
            ColnEntVar(enumColnEntVar.evBrCyId).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrCyId).Add("evBrCyId", "NAME")

            ColnEntVar(enumColnEntVar.evBrDefLangId) = New Collection
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add("evBrDefLangId", "NAME")

            ColnEntVar(enumColnEntVar.evAccessRights) = New Collection
            ColnEntVar(enumColnEntVar.evAccessRights).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evAccessRights).Add("evAccessRights", "NAME")
            '''---------- changed the element position from 9 to 15 since we added a new element, br_id at 9th position
            ColnEntVar(enumColnEntVar.evDateTime) = New Collection
            ColnEntVar(enumColnEntVar.evDateTime).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evDateTime).Add("evDateTime", "NAME")

            ColnEntVar(enumColnEntVar.evUsrBrwLang) = New Collection
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add("evUsrBrwLang", "NAME")

            ColnEntVar(enumColnEntVar.evGenUniqueID) = New Collection
            ' The unique-id entry holds the ASP.NET session id, so it is the same for every
            ' request in one session.
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add("evGenUniqueID", "NAME")

            ColnEntVar(enumColnEntVar.evOMSplValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("evOMSplValue", "NAME")

            ColnEntVar(enumColnEntVar.evOMSessionValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("evOMSessionValue", "NAME")

            ColnEntVar(enumColnEntVar.evCmpName) = New Collection
            ColnEntVar(enumColnEntVar.evCmpName).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evCmpName).Add("evCmpName", "NAME")

            ColnEntVar(enumColnEntVar.evRecModifiedStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(enumColnEntVar.evModifiedBy) = New Collection
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("evModifiedBy", "NAME")

            ColnEntVar(enumColnEntVar.evModifiedDate) = New Collection
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("evModifiedDate", "NAME")
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the menu entry above the current screen, builds its link, and registers a startup
    ''' script that calls FnLinkUp with that link. When the returned dataset has no table or no
    ''' rows, nothing is registered. Errors are rethrown to the caller.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim Dsup As New DataSet
            ' The first argument joins the screen id, the user id and the current time of day as
            ' text. The other three arguments are the menu id, the user id and the job role.
            Dsup = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            Dim UpHref, ReqdLink, StrFrmHDNValue, StrMnuType, strjs As String
            If Dsup.Tables.Count > 0 AndAlso Dsup.Tables(0).Rows.Count > 0 Then
                Dim UpDr As DataRow = Dsup.Tables(0).Rows(0)
                StrFrmHDNValue = HdnPageQryStrVal.Value
                ' For a moment, the hidden field holds the up row's MId, ScrId, MenuPath and
                ' AccessRights joined by '|'. This lets the link parameters be read back through
                ' FnRetPageHdnVal. The page's own value is saved beforehand and put back
                ' afterwards, so later reads in this request see the current screen again.
                HdnPageQryStrVal.Value = FnChkDBNull(UpDr.Item("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(UpDr.Item("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(UpDr.Item("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(UpDr.Item("AccessRights"), "String").Trim()

                UpHref = FnChkDBNull(UpDr.Item("link"), "String").Trim()
                StrMnuType = FnChkDBNull(UpDr.Item("MnuType"), "String").Trim()

                ' A menu type of "M" uses the link as it is. Any other type gets the ACR, MID, SCR
                ' and MPT query parameters appended.
                If StrMnuType = "M" Then
                    ReqdLink = UpHref
                Else
                    ReqdLink = UpHref & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                HdnPageQryStrVal.Value = StrFrmHDNValue
                UpDr = Nothing

                strjs = "<SCRIPT language='javascript'>FnLinkUp('" & ReqdLink & "')</SCRIPT>"
                ' The script is registered under the key "UpMenu". A second registration with the
                ' same key in one request is ignored, so the link is emitted once.
                Me.RegisterStartupScript("UpMenu", strjs)
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Works like ProcBtnUp, but asks for the top menu entry through FnGetTopMenuDetl and registers
    ''' its script under "CloseMenu". Because the keys differ, both scripts can be registered in the
    ''' same request.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim Dsup As New DataSet
            Dsup = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            Dim UpHref, ReqdLink, StrFrmHDNValue, StrMnuType, strjs As String
            If Dsup.Tables.Count > 0 AndAlso Dsup.Tables(0).Rows.Count > 0 Then
                Dim UpDr As DataRow = Dsup.Tables(0).Rows(0)
                StrFrmHDNValue = HdnPageQryStrVal.Value
                ' The hidden field is borrowed in the same way as in ProcBtnUp and restored once
                ' the link is built.
                HdnPageQryStrVal.Value = FnChkDBNull(UpDr.Item("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(UpDr.Item("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(UpDr.Item("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(UpDr.Item("AccessRights"), "String").Trim()

                UpHref = FnChkDBNull(UpDr.Item("link"), "String").Trim()
                StrMnuType = FnChkDBNull(UpDr.Item("MnuType"), "String").Trim()

                If StrMnuType = "M" Then
                    ReqdLink = UpHref
                Else
                    ReqdLink = UpHref & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                HdnPageQryStrVal.Value = StrFrmHDNValue
                UpDr = Nothing

                strjs = "<SCRIPT language='javascript'>FnLinkUp('" & ReqdLink & "')</SCRIPT>"
                Me.RegisterStartupScript("CloseMenu", strjs)
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Saves ColnEntVar in Session under the screen id plus "EntColl", so every screen keeps its
    ''' own entity collection between requests. GetEntColFrmStorage reads it back, and the postback
    ''' handler clears it when it navigates up.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim ListKey As String

            ListKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' The first save for a key uses Session.Add, and later saves overwrite through the
            ' indexer. Either way, the key holds the latest ColnEntVar afterwards.
            If Session(ListKey & "EntColl") Is Nothing Then
                Session.Add(ListKey & "EntColl", ColnEntVar)
            Else
                Session(ListKey & "EntColl") = ColnEntVar
            End If

        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Restores ColnEntVar from Session for this screen id. When nothing is stored, it builds a
    ''' fresh collection through procInitEntVar instead, so ColnEntVar is filled either way.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim ListKey As String

            ListKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(ListKey & "EntColl") IsNot Nothing Then
                ColnEntVar = Session(ListKey & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Saves dsFlds in Session under the screen id plus "Dsflds". This is the same key the postback
    ''' handler clears when it navigates up.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim ListKey As String

            ListKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(ListKey & "Dsflds") Is Nothing Then
                Session.Add(ListKey & "Dsflds", dsFlds)
            Else
                Session(ListKey & "Dsflds") = dsFlds
            End If

        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Unlike GetEntColFrmStorage, a missing entry is not rebuilt here: dsFlds keeps whatever value
    ''' it had before the call.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim ListKey As String

            ListKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(ListKey & "Dsflds") IsNot Nothing Then
                dsFlds = Session(ListKey & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets strlang to the session's browser language, falling back to the branch default language
    ''' when that entry is Nothing. It then fills the business-date and date labels, calls
    ''' FnRecModifyStatus(False), and reads the screen type from the SCRTYP query parameter.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            ' Now.Date has a midnight time, and converting a Date with no time part to a string
            ' gives only the date. The label therefore shows today's date in the current culture's
            ' format.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)

            ' StrScrType comes only from the query string, and it is empty when SCRTYP is absent.
            ' The postback handler compares it with "V" and passes it back on its redirect.
            StrScrType = Request.QueryString("SCRTYP")


        Catch
            Throw
        End Try
    End Sub

End Class
