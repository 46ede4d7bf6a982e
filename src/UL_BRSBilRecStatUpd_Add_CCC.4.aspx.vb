Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW.FRW.TTErrorHandler


Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page


    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            Call FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    'Handles ButtonClick
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim IsCloseOpt As Boolean
            Dim StrForProcessClick As String
            Dim StrForPageId As String
            Dim arrCSplit() As String
            Dim strScrId As String
            Dim strmenuid As String
            Dim straccessRights As String
            Dim strMPath As String


            IsCloseOpt = False

            StrForProcessClick = HdnErrMsgvalue.Value
            If StrForProcessClick = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                Call FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else
                'Call from Page Load
                If ViewState("IsFromPostBack") = "True" Then
                    Call ProcBtnUp()

                    If IsChildPage Then
                        Session("BtnTriggered") = "BtnUp"
                    End If

                    ViewState("IsFromPostBack") = "False"

                    StrForPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                    Session(StrForPageId + "EntColl") = Nothing
                    Session(StrForPageId + "Dsflds") = Nothing

                    Exit Sub
                End If

                If Not IsNothing(ViewState("IsFromEvent")) Then
                    arrCSplit = ViewState("IsFromEvent").Split("#")
                    Select Case arrCSplit.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = arrCSplit(0)
                        Case 2
                            ViewState("IsFromEvent") = arrCSplit(0)
                            Call SetFocus(arrCSplit(1))
                    End Select
                End If

                If ViewState("IsFromEvent") <> "True" Then
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                            If StrForProcessClick = "N" Then
                                IsCloseOpt = True
                            Else
                                If blnHasChildPage Then
                                    ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                    ViewState("PreTBAction") = "M"
                                End If
                            End If
                        End If
                    End If

                    FnRetriveFromDs()

                    If IsCloseOpt = True Then
                        ViewState("PreTBAction") = "Z"
                        Call ProcCancelAction()
                    Else
                        If StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                            ViewState("PreTBAction") = "Z"
                            FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                            Call FnToolbarActions(ViewState("PreTBAction"), True)
                        End If
                    End If

                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                    ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

                    strmenuid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
                    strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                    straccessRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    strMPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

                    Response.Redirect(StrAddPageName & "?ACR=" & strMPath & "&MID=" & strmenuid & "&SCR=" & strScrId & "&MPT=" & straccessRights & "&SCRTYP=" & StrScrType, False)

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

    Private Sub Page_Unload(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            'To prevent memory leak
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
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub procInitEntVar()
        Try
            ColnEntVar = New Collection(23) {}
            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(0).Add("evUsrId", "NAME")

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")

            ColnEntVar(4) = New Collection
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")

            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")

            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")

            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")

            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            ColnEntVar(17) = New Collection
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(20).Add("evCmpName", "NAME")

            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT")
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")
            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT")
            ColnEntVar(22).Add("evModifiedBy", "NAME")
            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT")
            ColnEntVar(23).Add("evModifiedDate", "NAME")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcBtnUp()
        Try
            Dim dsup As New DataSet
            Dim dr As DataRow
            Dim strLink As String
            Dim strFullLink As String
            Dim strTemp As String
            Dim strMenuType As String
            Dim strscript As String
            Dim strhdnValue As System.Web.UI.HtmlControls.HtmlInputHidden

            'menu id and screen id are taken from the page's hidden field, not from the session
            dsup = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsup.Tables.Count > 0 AndAlso dsup.Tables(0).Rows.Count > 0 Then
                dr = dsup.Tables(0).Rows(0)

                strTemp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim + "|"

                strhdnValue = HdnPageQryStrVal
                strhdnValue.Value += FnChkDBNull(dr("ScrId"), "String").Trim + "|"
                strhdnValue = HdnPageQryStrVal
                strhdnValue.Value += FnChkDBNull(dr("MenuPath"), "String").Trim + "|"
                strhdnValue = HdnPageQryStrVal
                strhdnValue.Value += FnChkDBNull(dr("AccessRights"), "String").Trim

                strLink = FnChkDBNull(dr("link"), "String").Trim

                strMenuType = FnChkDBNull(dr("MnuType"), "String").Trim

                If strMenuType = "M" Then
                    strFullLink = strLink
                Else
                    strFullLink = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If

                HdnPageQryStrVal.Value = strTemp
                dr = Nothing

                strscript = "<SCRIPT language='javascript'>FnLinkUp('" & strFullLink & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strscript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcBtnClose()
        Try
            Dim dsup As New DataSet
            Dim dr As DataRow
            Dim strLink As String
            Dim strFullLink As String
            Dim strTemp As String
            Dim strMenuType As String
            Dim strscript As String
            Dim strhdnValue As System.Web.UI.HtmlControls.HtmlInputHidden

            dsup = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsup.Tables.Count > 0 AndAlso dsup.Tables(0).Rows.Count > 0 Then
                dr = dsup.Tables(0).Rows(0)

                strTemp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim + "|"

                strhdnValue = HdnPageQryStrVal
                strhdnValue.Value += FnChkDBNull(dr("ScrId"), "String").Trim + "|"
                strhdnValue = HdnPageQryStrVal
                strhdnValue.Value += FnChkDBNull(dr("MenuPath"), "String").Trim + "|"
                strhdnValue = HdnPageQryStrVal
                strhdnValue.Value += FnChkDBNull(dr("AccessRights"), "String").Trim

                strLink = FnChkDBNull(dr("link"), "String").Trim
                strMenuType = FnChkDBNull(dr("MnuType"), "String").Trim

                If strMenuType = "M" Then
                    strFullLink = strLink
                Else
                    strFullLink = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If

                HdnPageQryStrVal.Value = strTemp
                dr = Nothing

                strscript = "<SCRIPT language='javascript'>FnLinkUp('" & strFullLink & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strscript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub AsgnEntColintoStorage()
        Try
            Dim StrForPageId As String
            StrForPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(StrForPageId + "EntColl") Is Nothing Then
                Session.Add(StrForPageId + "EntColl", ColnEntVar)
            Else
                Session(StrForPageId + "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub GetEntColFrmStorage()
        Try
            Dim StrForPageId As String
            StrForPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrForPageId + "EntColl") Is Nothing Then
                ColnEntVar = Session(StrForPageId + "EntColl")
            Else
                procInitEntVar()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub AsgnDsfldsintoSession()
        Try
            Dim StrForPageId As String
            StrForPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(StrForPageId + "Dsflds") Is Nothing Then
                Session.Add(StrForPageId + "Dsflds", dsFlds)
            Else
                Session(StrForPageId + "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub GetDsfldsFrmSession()
        Try
            Dim StrForPageId As String
            StrForPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrForPageId + "Dsflds") Is Nothing Then
                dsFlds = Session(StrForPageId + "Dsflds")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcRefreshSessions()
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)

            StrScrType = Request.QueryString("SCRTYP")
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
