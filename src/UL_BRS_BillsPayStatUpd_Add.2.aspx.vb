#Region " Imports "
Imports System.Xml
Imports System.Data
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Globalization.DateTimeFormatInfo
Imports System.Web.UI

Imports WELNONOFRW
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONO.DAL_WELNONO
Imports WELNONO.BRS_OM
#End Region

Partial Public Class UL_BRS_BillsPayStatUpd_Add
    Inherits System.Web.UI.Page


#Region " Page Variables "

#End Region

#Region " Private Sub/Functions "

    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch Ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Ex) ''Publish exception using ExceptionManager 
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch Ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Ex) ''Publish exception using ExceptionManager 
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        ''Purpose:   To Populate Errors 
        Try
            Dim StrMsgModifyStatus As String
            Dim blnDelete As Boolean = False
            Dim strSrId As String

            Dim strVal() As String
            StrMsgModifyStatus = HdnErrMsgvalue.Value
            If StrMsgModifyStatus = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", CStr(ViewState("PreTBAction")), False)
                FnToolbarActions(CStr(ToolTxt.Value.Trim), True)
                HdnErrMsgvalue.Value = ""
            Else
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage = True Then
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    ViewState("IsFromPostBack") = "False"
                    strSrId = CStr(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2))
                    Session(strSrId & "EntColl") = Nothing
                    Session(strSrId & "Dsflds") = Nothing
                    Exit Sub

                ElseIf Not IsNothing(ViewState("IsFromEvent")) Then
                    strVal = ViewState("IsFromEvent").Split("#")
                    Select Case strVal.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = CType(strVal(0), String)
                        Case 2
                            ViewState("IsFromEvent") = CType(strVal(0), String)
                            SetFocus(strVal(1))
                    End Select
                End If
                If ViewState("IsFromEvent") <> "True" Then
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                            If StrMsgModifyStatus = "N" Then
                                blnDelete = True
                            Else
                                If blnHasChildPage = True Then
                                    ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                    ViewState("PreTBAction") = "M"
                                End If
                            End If
                        End If
                    End If
                    FnRetriveFromDs()
                    If blnDelete = True Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    Else
                        If StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                            ViewState("PreTBAction") = "Z"
                            FnChangeColValues("evOprtnTag", CStr(ViewState("PreTBAction")), False)
                            FnToolbarActions(CStr(ViewState("PreTBAction")), True)
                        End If
                    End If

                    FnChangeColValues("evOprtnTag", CStr(ViewState("PreTBAction")), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If
            End If

        Catch Ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Ex) ''Publish exception using ExceptionManager 
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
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
        Catch Ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Ex) ''Publish exception using ExceptionManager 
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")

        End Try
    End Sub

    Private Sub procInitEntVar()

        Try
            ReDim ColnEntVar(23) ''number of fields in the page
            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT") ''UserId
            ColnEntVar(0).Add("evUsrId", "NAME")

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT") ''UserRole
            ColnEntVar(1).Add("evJobRole", "NAME")

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT") ''LoginDate
            ColnEntVar(2).Add("evLogDt", "NAME")

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT") ''LoginTime
            ColnEntVar(3).Add("evLogTime", "NAME")

            ColnEntVar(4) = New Collection
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT") ''Module Id
            ColnEntVar(4).Add("evMnuId", "NAME")


            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT") ''Screen Id 
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection
            ColnEntVar(6).Add("Z", "INNERTEXT") ''OprtnTag (either M,Z or V)
            ColnEntVar(6).Add("evOprtnTag", "NAME")


            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT") ''RecStatus
            ColnEntVar(7).Add("evRecStatus", "NAME")

            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT") ''TaskName
            ColnEntVar(8).Add("evTaskName", "NAME")

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT") ''Branch Id
            ColnEntVar(9).Add("evBrId", "NAME")

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT") ''Branch Name
            ColnEntVar(10).Add("evBrName", "NAME")

            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT") ''Business Date
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT") ''Currency
            ColnEntVar(12).Add("evBrCyId", "NAME")

            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT") ''Branch Default Lang
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT") ''Access Rights 
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT") ''DATE and Time
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT") ''Browser Language
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            ColnEntVar(17) = New Collection
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT") ''GenUniqueID
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT") ''Used only for OM_MainForm Manager to build link values
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT") ''Used only for OM_MainForm Manager to build link values
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT") ''Company Name
            ColnEntVar(20).Add("evCmpName", "NAME")




            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT") ''DntCare
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT") ''DntCare
            ColnEntVar(22).Add("evModifiedBy", "NAME")

            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT") ''DntCare
            ColnEntVar(23).Add("evModifiedDate", "NAME")
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcBtnUp()
        Dim ds As DataSet
        Dim strScrAction As String
        Dim resultPair As String
        Dim strType As String
        Dim objRow As DataRow
        Dim strSaveHdnPageQryStr As String
        Dim strReturn As String
        Dim strScrAction1 As String
        Try
            ds = New DataSet
            ds = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                objRow = ds.Tables(0).Rows(0)
                strSaveHdnPageQryStr = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(objRow("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(objRow("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(objRow("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(objRow("AccessRights"), "String").Trim
                strScrAction = FnChkDBNull(objRow("link"), "String").Trim
                strType = FnChkDBNull(objRow("MnuType"), "String").Trim
                If strType = "M" Then
                    strReturn = strScrAction
                Else
                    strScrAction1 = strScrAction + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    strReturn = strScrAction1
                End If
                HdnPageQryStrVal.Value = strSaveHdnPageQryStr
                objRow = Nothing
                resultPair = "<SCRIPT language='javascript'>FnLinkUp('" & strReturn & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", resultPair)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcBtnClose()
        Dim ds As DataSet
        Dim strScrAction As String
        Dim resultPair As String
        Dim strType As String
        Dim objRow As DataRow
        Dim strSaveHdnPageQryStr As String
        Dim strReturn As String
        Dim strScrAction1 As String
        Try
            ds = New DataSet
            ds = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                objRow = ds.Tables(0).Rows(0)
                strSaveHdnPageQryStr = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(objRow("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(objRow("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(objRow("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(objRow("AccessRights"), "String").Trim
                strScrAction = FnChkDBNull(objRow("link"), "String").Trim
                strType = FnChkDBNull(objRow("MnuType"), "String").Trim
                If strType = "M" Then
                    strReturn = strScrAction
                Else
                    strScrAction1 = strScrAction + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    strReturn = strScrAction1
                End If
                HdnPageQryStrVal.Value = strSaveHdnPageQryStr

                objRow = Nothing
                resultPair = "<SCRIPT language='javascript'>FnLinkUp('" & strReturn & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", resultPair)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub AsgnEntColintoStorage()

        Dim strSrId As String

        Try
            strSrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(strSrId & "EntColl") Is Nothing Then
                Session.Add(strSrId & "EntColl", ColnEntVar)
            Else
                Session(strSrId & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub GetEntColFrmStorage()
        Dim strSrId As String
        Try
            strSrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Not Session(strSrId & "EntColl") Is Nothing Then
                ColnEntVar = Session(strSrId & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub AsgnDsfldsintoSession()

        Dim strSrId As String

        Try
            strSrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(strSrId & "Dsflds") Is Nothing Then
                Session.Add(strSrId & "Dsflds", dsFlds)
            Else
                Session(strSrId & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub GetDsfldsFrmSession()

        Dim strSrId As String

        Try
            strSrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)


            If Not Session(strSrId & "Dsflds") Is Nothing Then
                dsFlds = Session(strSrId & "Dsflds")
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

#End Region

End Class
