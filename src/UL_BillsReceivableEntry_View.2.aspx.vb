#Region "Imports"
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml.XPath

Imports Microsoft.Win32

Imports TTUIFunctions
Imports TTDateWeb.DateWebControl
Imports TTDateWeb.DateWebUserControl
Imports TTtext.TextControl
Imports TTtext.TextBox
Imports TTtext.TTFrwErrorHandler
Imports TTDataAccess.DBClient
Imports WELNONO.TTBRSOM
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.AudTrl
Imports WELNONOFRW.FRW.AccessManager
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONO.BRSSCR
Imports TTDBCommon
Imports TTBRSCommon
#End Region

Partial Public Class UL_BillsReceivableEntry_View
    Inherits System.Web.UI.Page

    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Dim blnRtnState As Boolean
        Dim strBtnTrigger As String
        Try
            blnRtnState = False
            strBtnTrigger = HdnErrMsgvalue.Value
            '---Purpose: Condition to check whether Error exists.
            If strBtnTrigger = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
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
                Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                Session(strScrId & "EntColl") = Nothing
                Session(strScrId & "Dsflds") = Nothing
                Exit Sub
            End If

            If Not IsNothing(ViewState("IsFromEvent")) Then
                Dim strArgArray As String() = ViewState("IsFromEvent").Split("#")
                Select Case strArgArray.Length
                    Case 0 : ViewState("IsFromEvent") = "False"
                    Case 1 : ViewState("IsFromEvent") = strArgArray(0)
                    Case 2
                        ViewState("IsFromEvent") = strArgArray(0)
                        SetFocus(strArgArray(1))
                    Case Else
                End Select
            End If

            If ViewState("IsFromEvent") <> "True" Then
                If ToolTxt.Value = "C" Then
                    If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then

                        '------------------------------------------------------------------
                        '----Purpose: User don't want this changes for last screen
                        '------------------------------------------------------------------
                        If strBtnTrigger = "N" Then
                            blnRtnState = True

                        ElseIf blnHasChildPage Then
                            ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            ViewState("PreTBAction") = "M"
                        End If

                    End If
                End If
                '------------------------------------------------------------------

                FnRetriveFromDs()

                If blnRtnState Then
                    ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                    ViewState("PreTBAction") = "Z"
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    FnToolbarActions(ViewState("PreTBAction"), True)
                End If
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)

                ToolTxt.Value = ViewState("PreTBAction")

                '---------------------------------------------------------------------------
                '-----Calling FnRecModifyStatus method will modify the state of table fields
                '-----to corresponding Modify Action state. Mainly used for PostBackEvents.
                FnRecModifyStatus(True)
                FnChangeToPreTBAction()
            Else
                ViewState("IsFromEvent") = "False"
            End If

        Catch e1 As Exception
            ExceptionManager.Publish(e1)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, e1)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            objOMan = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            objErr = Nothing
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
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing

        Catch e1 As Exception
            ExceptionManager.Publish(e1)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, e1)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub procInitEntVar()
        Try
            '------------------------------------------------------------------------------
            ReDim ColnEntVar(23)

            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(0).Add("evUsrId", "NAME", Nothing, Nothing)

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(1).Add("evJobRole", "NAME", Nothing, Nothing)

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(2).Add("evLogDt", "NAME", Nothing, Nothing)

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(3).Add("evLogTime", "NAME", Nothing, Nothing)

            ColnEntVar(4) = New Collection
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(4).Add("evMnuId", "NAME", Nothing, Nothing)

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(5).Add("evScrId", "NAME", Nothing, Nothing)

            ColnEntVar(6) = New Collection
            ColnEntVar(6).Add("Z", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(6).Add("evOprtnTag", "NAME", Nothing, Nothing)

            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(7).Add("evRecStatus", "NAME", Nothing, Nothing)

            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(8).Add("evTaskName", "NAME", Nothing, Nothing)

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(9).Add("evBrId", "NAME", Nothing, Nothing)

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(10).Add("evBrName", "NAME", Nothing, Nothing)

            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(11).Add("evBusnsDt", "NAME", Nothing, Nothing)

            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(12).Add("evBrCyId", "NAME", Nothing, Nothing)

            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(13).Add("evBrDefLangId", "NAME", Nothing, Nothing)

            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(14).Add("evAccessRights", "NAME", Nothing, Nothing)

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(15).Add("evDateTime", "NAME", Nothing, Nothing)

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(16).Add("evUsrBrwLang", "NAME", Nothing, Nothing)


            ColnEntVar(17) = New Collection
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT", Nothing, Nothing)
            ColnEntVar(17).Add("evGenUniqueID", "NAME", Nothing, Nothing)


            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(18).Add("evOMSplValue", "NAME", Nothing, Nothing)

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(19).Add("evOMSessionValue", "NAME", Nothing, Nothing)

            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(20).Add("evCmpName", "NAME", Nothing, Nothing)
            '------------------------------------------------------------------------------

            '-----------------------------
            'Col ID 21,22,23
            '-----------------------------
            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME", Nothing, Nothing)

            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(22).Add("evModifiedBy", "NAME", Nothing, Nothing)

            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(23).Add("evModifiedDate", "NAME", Nothing, Nothing)
            '------------------------------------------------------------------------------
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcBtnUp()
        Dim DsUp As DataSet
        Dim drUp As DataRow
        Dim StrBtnUpPath As String
        Dim StrMnuType As String
        Dim strOldQryString As String
        Dim strMnuPat As String
        Dim strParams() As String
        Try
            DsUp = New DataSet
            DsUp = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, _
                                            FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If DsUp.Tables.Count > 0 AndAlso DsUp.Tables(0).Rows.Count > 0 Then
                drUp = DsUp.Tables(0).Rows(0)
                strOldQryString = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drUp.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUp.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUp.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUp.Item("AccessRights"), "String").Trim

                StrBtnUpPath = FnChkDBNull(drUp.Item("link"), "String").Trim
                StrMnuType = FnChkDBNull(drUp.Item("MnuType"), "String").Trim

                If StrMnuType = "M" Then
                    strMnuPat = StrBtnUpPath
                Else
                    strParams = {StrBtnUpPath, "?ACR=", FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "&MID=", FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "&SCR=", FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "&MPT=", FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)}
                    strMnuPat = String.Concat(strParams)
                End If


                HdnPageQryStrVal.Value = strOldQryString
                drUp = Nothing

                Dim strScript As String = "<SCRIPT language='javascript'>FnLinkUp('" & strMnuPat & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strScript)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcBtnClose()
        Dim DsUp As DataSet
        Dim drUp As DataRow
        Dim StrBtnUpPath As String
        Dim StrMnuType As String
        Dim strOldQryString As String
        Dim strMnuPat As String
        Dim strParams() As String
        Try
            DsUp = New DataSet
            DsUp = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, _
                                            FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If DsUp.Tables.Count > 0 AndAlso DsUp.Tables(0).Rows.Count > 0 Then
                drUp = DsUp.Tables(0).Rows(0)
                strOldQryString = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drUp.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUp.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUp.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUp.Item("AccessRights"), "String").Trim

                StrBtnUpPath = FnChkDBNull(drUp.Item("link"), "String").Trim
                StrMnuType = FnChkDBNull(drUp.Item("MnuType"), "String").Trim

                If StrMnuType = "M" Then
                    strMnuPat = StrBtnUpPath
                Else
                    strParams = {StrBtnUpPath, "?ACR=", FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "&MID=", FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "&SCR=", FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "&MPT=", FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)}
                    strMnuPat = String.Concat(strParams)
                End If


                HdnPageQryStrVal.Value = strOldQryString
                drUp = Nothing

                Dim strScript As String = "<SCRIPT language='javascript'>FnLinkUp('" & strMnuPat & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strScript)

            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "EntColl") Is Nothing Then
                Session.Add(strScrId & "EntColl", ColnEntVar)
            Else
                Session(strScrId & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub GetEntColFrmStorage()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strScrId & "EntColl") Is Nothing Then
                ColnEntVar = Session(strScrId & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "Dsflds") Is Nothing Then
                Session.Add(strScrId & "Dsflds", dsFlds)
            Else
                Session(strScrId & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strScrId & "Dsflds") Is Nothing Then
                dsFlds = Session(strScrId & "Dsflds")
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
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)

            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")

            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub
End Class
