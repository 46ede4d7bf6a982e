Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTConfig
Imports System.Web.UI.HtmlControls


Partial Public Class UL_ECSPrcs_Add
    Inherits System.Web.UI.Page

#Region "Class / Variable Declaration"

#End Region

#Region " BrokerBase Declaration"

#End Region

#Region "Page Events"

#Region "Button Hidden Err Msg Server Click Event"
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnActionChanged As Boolean = False
            Dim strPreTBAction As String = HdnErrMsgvalue.Value
            If strPreTBAction = "Y" And Me.FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", CType(ViewState("PreTBAction"), String), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else
                If ViewState("IsFromPostBack") = "True" Then    ''Roll Back Changes
                    ProcBtnUp()
                    If IsChildPage = True Then
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    ViewState("IsFromPostBack") = "False"
                    Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "EntColl") = Nothing
                    Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "Dsflds") = Nothing
                    Exit Sub
                ElseIf Not IsNothing(ViewState("IsFromEvent")) Then      ''Process From Postback Events Exceptions
                    Dim ArrCol() As String = ViewState("IsFromEvent").Split("#")
                    Select Case ArrCol.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = ArrCol(0)
                        Case 2
                            ViewState("IsFromEvent") = ArrCol(0)
                            SetFocus(ArrCol(1))
                    End Select
                End If
                If ViewState("IsFromEvent") <> "True" Then       'Binding from DataSet
                    If ToolTxt.Value = "C" AndAlso Me.FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                        If strPreTBAction = "N" Then
                            blnActionChanged = True
                        ElseIf blnHasChildPage Then
                            ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            ViewState("PreTBAction") = "M"
                        End If
                    End If
                    FnRetriveFromDs()

                    If blnActionChanged = True Then
                        ViewState("PreTBAction") = "Z"
                        Call ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", CType(ViewState("PreTBAction"), String), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    FnChangeColValues("evOprtnTag", CType(ViewState("PreTBAction"), String), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                    ViewState("PreTBAction") = Right((FnRtnColValue("evOprtnTag")), 1)

                    Dim StrMId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
                    Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                    Dim StrMPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    Dim StrDtlAcr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
                    Response.Redirect(StrAddPageName & "?ACR=" & StrDtlAcr & "&MID=" & StrMId & "&SCR=" & StrScrId & "&MPT=" & StrMPath & "&SCRTYP=" & StrScrType, False)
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
#End Region

#Region " Page Unload Event "
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        'Kill the Page Objects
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

#End Region

#Region "User Define Function And Sub"

#Region "Declare Entity Variable Values"
    Private Sub procInitEntVar()
        Try
            ReDim ColnEntVar(23)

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
#End Region

#Region "Back Up/Close Menu"
    Private Sub ProcBtnUp()
        Try
            Dim dtblUpMenu As New System.Data.DataSet
            dtblUpMenu = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            Dim drwMenuDetl As DataRow
            If dtblUpMenu.Tables.Count > 0 AndAlso dtblUpMenu.Tables(0).Rows.Count > 0 Then
                Dim StrSaveQuery As String
                drwMenuDetl = dtblUpMenu.Tables(0).Rows(0)
                StrSaveQuery = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drwMenuDetl("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenuDetl("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenuDetl("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenuDetl("AccessRights"), "String").Trim()

                Dim StrSrc As String = FnChkDBNull(drwMenuDetl("link"), "String").Trim()
                Dim StrUpMenuType As String = FnChkDBNull(drwMenuDetl("MnuType"), "String").Trim()
                Dim StrActURL As String
                If StrUpMenuType = "M" Then
                    StrActURL = StrSrc
                Else
                    StrActURL = StrSrc & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = StrSaveQuery
                drwMenuDetl = Nothing
                Dim sJsString As String = "<SCRIPT language='javascript'>" & "FnLinkUp('" & StrActURL & "')</" & "SCRIPT>"
                RegisterStartupScript("UpMenu", sJsString)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcBtnClose()
        Try
            Dim dtblTopMenu As New System.Data.DataSet
            dtblTopMenu = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            Dim drwMenuDetl As DataRow
            If dtblTopMenu.Tables.Count > 0 AndAlso dtblTopMenu.Tables(0).Rows.Count > 0 Then
                Dim StrSaveQuery As String
                drwMenuDetl = dtblTopMenu.Tables(0).Rows(0)
                StrSaveQuery = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drwMenuDetl("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenuDetl("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenuDetl("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwMenuDetl("AccessRights"), "String").Trim()

                Dim StrSrc As String = FnChkDBNull(drwMenuDetl("link"), "String").Trim()
                Dim StrTopMenuType As String = FnChkDBNull(drwMenuDetl("MnuType"), "String").Trim()
                Dim StrActURL As String
                If StrTopMenuType = "M" Then
                    StrActURL = StrSrc
                Else
                    StrActURL = StrSrc & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = StrSaveQuery
                drwMenuDetl = Nothing
                Dim sJsString As String = "<SCRIPT language='javascript'>" & "FnLinkUp('" & StrActURL & "')</" & "SCRIPT>"
                RegisterStartupScript("CloseMenu", sJsString)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Enities Collection"
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strKey & "EntColl") Is Nothing Then
                Session.Add(strKey & "EntColl", ColnEntVar)
            Else
                Session(strKey & "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Private Sub GetEntColFrmStorage()
        Try
            Dim strKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strKey & "EntColl") Is Nothing Then
                ColnEntVar = Session(strKey & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Fields Collection"
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strKey & "Dsflds") Is Nothing Then
                Session.Add(strKey & "Dsflds", dsFlds)
            Else
                Session(strKey & "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strKey & "Dsflds") Is Nothing Then
                dsFlds = Session(strKey & "Dsflds")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Refresh Badge Session"
    Private Sub ProcRefreshSessions()
        Try
            'Check for Browser Language
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            tdBusDt.InnerText = CType(Session("evBusnsDt"), String)
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)

            StrScrType = Request.QueryString("SCRTYP")
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#End Region

End Class
