Imports DAL_BRS.DAL_BRS.mainpage
Imports OM_BRS.OM_BRS
Imports WELNONO.SAM
Imports WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial.AUDFn
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper
Imports TTDateWeb.TTDateweb

Partial Public Class UL_OWClrEntry_Add
    Inherits System.Web.UI.Page

#Region " SubProcedure Button Close Click "
    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

   
#Region "GetIt Button"
    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try

            FnGetIt()


        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick

        Try
            Dim blnGoFurther As Boolean = False
            Dim HdnErrMsgvalue_Value As String = HdnErrMsgvalue.Value
            If HdnErrMsgvalue_Value = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then

                blnAllowOverride = True

                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)

                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
                Exit Sub
            End If
            If ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                If IsChildPage Then
                    Session("BtnTriggered") = "BtnUp"
                End If

                ViewState("IsFromPostBack") = "False"
                Dim strScrID As String

                strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)


                Session(strScrID & "EntColl") = Nothing

                Session(strScrID & "Dsflds") = Nothing
                Exit Sub
            End If

            If Not IsNothing(ViewState("IsFromEvent")) Then
                Dim StrFromEvent() As String = ViewState("IsFromEvent").Split("#")
                Select Case StrFromEvent.Length
                    Case 0
                        ViewState("IsFromEvent") = "False"
                    Case 1
                        ViewState("IsFromEvent") = StrFromEvent(0)
                    Case 2
                        ViewState("IsFromEvent") = StrFromEvent(0)
                        SetFocus(StrFromEvent(1))
                End Select

            End If
            If ViewState("IsFromEvent") <> "True" Then
                If ToolTxt.Value = "C" Then
                    If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                        If HdnErrMsgvalue_Value = "N" Then
                            blnGoFurther = True
                        ElseIf blnHasChildPage Then
                            ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            ViewState("PreTBAction") = "M"
                        End If
                    End If
                End If

                FnRetriveFromDs()

                If blnGoFurther Then
                    ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                ElseIf (StrScrType = "V" And ViewState("PreTBAction") = "V") Then
                    ViewState("PreTBAction") = "Z"
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    FnToolbarActions(ViewState("PreTBAction"), True)

                End If
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ToolTxt.Value = ViewState("PreTBAction")
                FnRecModifyStatus(True)
                FnChangeToPreTBAction()

            Else
                ViewState("IsFromEvent") = "False"
                Exit Sub
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#Region "Page Unload"
    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Unload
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
            blnHasChildPage = Nothing

            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
#Region "Init Entity Collection"
    Private Sub procInitEntVar()

        Try
            ReDim ColnEntVar(23) 'Change this for changing the number of columns

            ColnEntVar(0) = New Collection() 'UsrId 
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(0).Add("evUsrId", "NAME")

            ColnEntVar(1) = New Collection()   'JobRole
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")

            ColnEntVar(2) = New Collection() 'LogDt
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")

            ColnEntVar(3) = New Collection() 'LogTime
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")

            ColnEntVar(4) = New Collection()
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection()
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection()
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")

            ColnEntVar(7) = New Collection()
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")

            ColnEntVar(8) = New Collection()
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")

            ColnEntVar(9) = New Collection() 'Bank Id 
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")

            ColnEntVar(10) = New Collection() 'BkName
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")

            ColnEntVar(11) = New Collection() 'BusnsDt
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            ColnEntVar(12) = New Collection() 'BankCyId
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")

            ColnEntVar(13) = New Collection() 'BankLangId
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            ColnEntVar(14) = New Collection() 'AccessRights
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection() 'Date Time
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection()
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            ColnEntVar(17) = New Collection() 'GenUniqueID
            ColnEntVar(17).Add(CType(Session.SessionID, String), "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            'For Special OM interface
            ColnEntVar(18) = New Collection() 'OM Special Value "P|A|C|G|W|F"
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            ' For  OM Session Value
            ColnEntVar(19) = New Collection() 'OM Session Value 
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            ColnEntVar(20) = New Collection() 'CmpName
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(20).Add("evCmpName", "NAME")

            ColnEntVar(21) = New Collection() 'evRecModifiedStatus
            ColnEntVar(21).Add("", "INNERTEXT")
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(22) = New Collection() 'evModifiedBy
            ColnEntVar(22).Add("", "INNERTEXT")
            ColnEntVar(22).Add("evModifiedBy", "NAME")

            ColnEntVar(23) = New Collection() 'evModifiedDate
            ColnEntVar(23).Add("", "INNERTEXT")
            ColnEntVar(23).Add("evModifiedDate", "NAME")
        Catch
            Throw
        End Try
    End Sub
#End Region

    Private Sub ProcBtnUp()
        Try
            Dim dsMen As New DataSet
            Dim dtr As DataRow
            Dim strPath As String
            Dim strTmp As String
            Dim StrLnkcaption As String
            Dim strOMPath As String
            dsMen = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsMen.Tables.Count > 0 AndAlso dsMen.Tables(0).Rows.Count > 0 Then
                dtr = dsMen.Tables(0).Rows(0)
                strTmp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dtr("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtr("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtr("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtr("AccessRights"), "String").Trim
                strOMPath = FnChkDBNull(dtr("link"), "String").Trim
                StrLnkcaption = FnChkDBNull(dtr("MnuType"), "String").Trim


                If StrLnkcaption = "M" Then
                    strPath = strOMPath
                Else
                    strPath = (strOMPath + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If


                HdnPageQryStrVal.Value = strTmp
                dtr = Nothing
                Dim link_Script As String
                link_Script = "<SCRIPT language='javascript'>FnLinkUp('" & strPath & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", link_Script)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcBtnClose()
        Try
            Dim dsMen As New DataSet
            Dim dtr As DataRow
            Dim strPath As String
            Dim strTmp As String
            Dim StrLnkcaption As String
            Dim strOMPath As String
            dsMen = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsMen.Tables.Count > 0 AndAlso dsMen.Tables(0).Rows.Count > 0 Then
                dtr = dsMen.Tables(0).Rows(0)
                strTmp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dtr("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtr("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtr("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtr("AccessRights"), "String").Trim
                strOMPath = FnChkDBNull(dtr("link"), "String").Trim
                StrLnkcaption = FnChkDBNull(dtr("MnuType"), "String").Trim

                If StrLnkcaption = "M" Then
                    strPath = strOMPath
                Else
                    strPath = (strOMPath + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If

                HdnPageQryStrVal.Value = strTmp
                dtr = Nothing
                Dim link_Script As String
                link_Script = "<SCRIPT language='javascript'>FnLinkUp('" & strPath & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", link_Script)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub AsgnEntColintoStorage()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrID & "EntColl") Is Nothing Then
                Session.Add(strScrID & "EntColl", ColnEntVar)
            Else
                Session(strScrID & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub GetEntColFrmStorage()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strScrID & "EntColl") Is Nothing Then
                ColnEntVar = Session(strScrID & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrID & "Dsflds") Is Nothing Then
                Session.Add(strScrID & "Dsflds", dsFlds)
            Else
                Session(strScrID & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub


    Private Sub GetDsfldsFrmSession()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strScrID & "Dsflds") Is Nothing Then
                dsFlds = Session(strScrID & "Dsflds")
            End If
        Catch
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
        Catch
            Throw
        End Try

    End Sub


End Class
