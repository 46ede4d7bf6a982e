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

    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnStop As Boolean = False
            Dim StrScrCode, StrMpath As String
            Dim strarr() As String

            Dim StrAccessRight As String
            Dim strMnuId As String

            Dim StrHdnErrorMsgValue As String = HdnErrMsgvalue.Value
            If StrHdnErrorMsgValue = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
                Exit Sub
            Else
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage Then Session("BtnTriggered") = "BtnUp"
                    ViewState("IsFromPostBack") = "False"
                    Dim StrPageKey As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                    Session(StrPageKey & "EntColl") = Nothing
                    Session(StrPageKey & "Dsflds") = Nothing

                    Exit Sub
                End If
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
                    ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
                    strMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
                    StrScrCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                    StrMpath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    StrAccessRight = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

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
            '''---------- changed the element position from 9 to 15 since we added a new element, br_id at 9th position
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
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcBtnUp()
        Try
            Dim Dsup As New DataSet
            Dsup = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            Dim UpHref, ReqdLink, StrFrmHDNValue, StrMnuType, strjs As String
            If Dsup.Tables.Count > 0 AndAlso Dsup.Tables(0).Rows.Count > 0 Then
                Dim UpDr As DataRow = Dsup.Tables(0).Rows(0)
                StrFrmHDNValue = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(UpDr.Item("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(UpDr.Item("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(UpDr.Item("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(UpDr.Item("AccessRights"), "String").Trim()

                UpHref = FnChkDBNull(UpDr.Item("link"), "String").Trim()
                StrMnuType = FnChkDBNull(UpDr.Item("MnuType"), "String").Trim()

                If StrMnuType = "M" Then
                    ReqdLink = UpHref
                Else
                    ReqdLink = UpHref & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = StrFrmHDNValue
                UpDr = Nothing

                strjs = "<SCRIPT language='javascript'>FnLinkUp('" & ReqdLink & "')</SCRIPT>"
                Me.RegisterStartupScript("UpMenu", strjs)
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub
    Private Sub ProcBtnClose()
        Try
            Dim Dsup As New DataSet
            Dsup = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            Dim UpHref, ReqdLink, StrFrmHDNValue, StrMnuType, strjs As String
            If Dsup.Tables.Count > 0 AndAlso Dsup.Tables(0).Rows.Count > 0 Then
                Dim UpDr As DataRow = Dsup.Tables(0).Rows(0)
                StrFrmHDNValue = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(UpDr.Item("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(UpDr.Item("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(UpDr.Item("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(UpDr.Item("AccessRights"), "String").Trim()

                UpHref = FnChkDBNull(UpDr.Item("link"), "String").Trim()
                StrMnuType = FnChkDBNull(UpDr.Item("MnuType"), "String").Trim()

                If StrMnuType = "M" Then
                    ReqdLink = UpHref
                Else
                    ReqdLink = UpHref & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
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
    Private Sub AsgnEntColintoStorage()
        Try
            Dim ListKey As String

            ListKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(ListKey & "EntColl") Is Nothing Then
                Session.Add(ListKey & "EntColl", ColnEntVar)
            Else
                Session(ListKey & "EntColl") = ColnEntVar
            End If

        Catch
            Throw
        End Try
    End Sub
    Private Sub GetEntColFrmStorage()
        Try
            Dim ListKey As String

            ListKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(ListKey & "EntColl") IsNot Nothing Then
                ColnEntVar = Session(ListKey & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim ListKey As String

            ListKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(ListKey & "Dsflds") Is Nothing Then
                Session.Add(ListKey & "Dsflds", dsFlds)
            Else
                Session(ListKey & "Dsflds") = dsFlds
            End If

        Catch
            Throw
        End Try
    End Sub
    Private Sub GetDsfldsFrmSession()
        Try
            Dim ListKey As String

            ListKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(ListKey & "Dsflds") IsNot Nothing Then
                dsFlds = Session(ListKey & "Dsflds")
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
