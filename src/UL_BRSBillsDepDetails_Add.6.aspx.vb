#Region " Imports "

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports System.Web.HttpServerUtility
Imports System.Globalization.DateTimeFormatInfo
Imports System.String
Imports System.DateTime
Imports System.Double
Imports System.Array
Imports System.Math
Imports System.Web.UI.Control
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Imports TTUMsgFrwk.TTMSG
Imports TTU.Text
Imports TTDateWeb
Imports TTU.DateWeb
Imports TTUFRW.TTERRFRW
Imports TTAFRW.shModuleCodes
Imports WELNONO.IntBS
Imports WELNONOFRW.FRW.TTErrorHandler

#End Region 'Imports

Partial Class UL_BRSBillsDepDetails_Add_BRS
    Inherits System.Web.UI.Page

#Region "Events..."

    'Handler for Erro Message Button.
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick

        Try
            Dim blnResult As Boolean = False
            Dim strResult As String
            Dim IsFromEvent() As String
            strResult = HdnErrMsgvalue.Value

            If strResult = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) = True Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            ElseIf (ViewState("IsFromPostBack") = "True") Then
                ProcBtnUp()

                If IsChildPage = True Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ViewState("IsFromPostBack") = "False"
                Dim temp As String
                temp = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                Session(temp & "EntColl") = Nothing
                Session(temp & "Dsflds") = Nothing
                Exit Sub
            Else

                If Not IsNothing(ViewState("IsFromEvent")) Then
                    IsFromEvent = ViewState("IsFromEvent").Split(CType("#", String))
                    Select Case IsFromEvent.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = IsFromEvent(0)
                        Case 2
                            ViewState("IsFromEvent") = IsFromEvent(0)
                            SetFocus(IsFromEvent(1))

                    End Select
                End If

                If ViewState("IsFromEvent") <> "True" Then

                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then

                            If strResult = "N" Then
                                blnResult = True
                            ElseIf blnHasChildPage = True Then 'when procall commits,directly it goes and query child,so save the actionTag so that it can be furthur processed in query

                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If

                    FnRetriveFromDs()

                    If blnResult = True Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then 'View screen requery
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If

                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True) ' Add Modifystatus values
                    FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If

            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    'This Event handler is used to finish the connection of the code.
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
            blnAllowOverride = False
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
            'Child Npage Variable
            IsChildPage = False
            blnHasChildPage = False
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    Private Sub procInitEntVar()

        Try
            ReDim ColnEntVar(23)

            '0.
            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT")
            'following line should be the same as the first parameter of Session("evXXX") in Session Storage
            ColnEntVar(0).Add("evUsrId", "NAME")


            '1.
            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")

            '2.
            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")


            '3.
            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")

            '4.
            ColnEntVar(4) = New Collection
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            '5.
            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")


            '6.
            ColnEntVar(6) = New Collection
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")


            '7.
            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")


            '8.
            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")

            '9.
            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")

            '10.
            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")

            '11.
            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            '12.
            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")

            '13.
            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            '14.
            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            '15.
            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            '16. evUsrBrwLang
            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            '17 GUID.
            ColnEntVar(17) = New Collection
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            '18
            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")
            '19
            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")
            '20
            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(20).Add("evCmpName", "NAME")

            '21
            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT")
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")
            '22
            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT")
            ColnEntVar(22).Add("evModifiedBy", "NAME")
            '23
            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT")
            ColnEntVar(23).Add("evModifiedDate", "NAME")

        Catch
            Throw
        End Try

    End Sub
    Private Sub ProcBtnUp()

        Try
            Dim ds As New DataSet
            Dim sRecLink As String
            Dim sDispLink As String
            Dim MnuCode As String
            Dim curRow As DataRow
            Dim temp As String

            ds = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                curRow = ds.Tables(0).Rows(0)
                temp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(curRow("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(curRow("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(curRow("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(curRow("AccessRights"), "String").Trim()

                sRecLink = FnChkDBNull(curRow("link"), "String").Trim()
                MnuCode = FnChkDBNull(curRow("MnuType"), "String").Trim()
                If MnuCode = "M" Then
                    sDispLink = sRecLink
                Else
                    sDispLink = sRecLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = temp
                curRow = Nothing
                Dim strScript As String

                strScript = "<SCRIPT language='javascript'>FnLinkUp('" & sDispLink & "')</SCRIPT>"
                Page.RegisterStartupScript("UpMenu", strScript)
            End If
        Catch
            Throw
        End Try

    End Sub

    Private Sub ProcBtnClose()

        Try
            Dim ds As New DataSet
            Dim sRecLink As String
            Dim sDispLink As String
            Dim MnuCode As String
            Dim curRow As DataRow
            Dim temp As String

            ds = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                curRow = ds.Tables(0).Rows(0)
                temp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(curRow("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(curRow("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(curRow("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(curRow("AccessRights"), "String").Trim()
                sRecLink = FnChkDBNull(curRow("link"), "String").Trim()
                MnuCode = FnChkDBNull(curRow("MnuType"), "String").Trim()
                If MnuCode = "M" Then
                    sDispLink = sRecLink
                Else
                    sDispLink = sRecLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = temp
                curRow = Nothing
                Dim strScript As String

                strScript = "<SCRIPT language='javascript'>FnLinkUp('" & sDispLink & "')</SCRIPT>"
                Page.RegisterStartupScript("CloseMenu", strScript)
            End If
        Catch
            Throw
        End Try

    End Sub

    Private Sub AsgnEntColintoStorage()
        Try

            Dim currscrid As String
            currscrid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(currscrid & "EntColl") Is Nothing Then
                Session.Add(currscrid & "EntColl", ColnEntVar)
            Else
                Session(currscrid & "EntColl") = ColnEntVar
            End If

        Catch
            Throw
        End Try

    End Sub
    Private Sub GetEntColFrmStorage()
        Try

            Dim currscrid As String
            currscrid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(currscrid & "EntColl") Is Nothing Then
                procInitEntVar()
            Else
                ColnEntVar = Session(currscrid & "EntColl")
            End If
        Catch
            Throw
        End Try


    End Sub
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim currscrid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(currscrid & "Dsflds") Is Nothing Then
                Session.Add(currscrid & "Dsflds", dsFlds)
            Else
                Session(currscrid & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try

    End Sub
    Private Sub GetDsfldsFrmSession()
        Try
            Dim currscrid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(currscrid & "Dsflds") Is Nothing Then
                dsFlds = Session(currscrid & "Dsflds")
            End If
        Catch
            Throw
        End Try

    End Sub
    Private Sub ProcRefreshSessions()
        Try
            If Not IsNothing(Session("evUsrBrwLang")) = True Then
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

#End Region

End Class
