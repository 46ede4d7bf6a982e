#Region "Imports"
Imports System
Imports System.Resources
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports System.Web.UI.HtmlControls
Imports System.Web.Mail

Imports Microsoft.VisualBasic

Imports TTDataAccess.clsDataClass
Imports WELNONO.DAL_WELNONO.clsWELNONO
Imports WELNONO.BRS_OM
Imports System.Data.SqlClient
Imports WELNONOFRW.FRW.TTErrorHandler

#End Region

Partial Class UL_BillsPayEntry_Add
    Inherits System.Web.UI.Page

#Region "Declarations"
    'Declaration of variables used in the whole class.
    'This Variable is used to handle all UI related functions

    'Seperator is used to seperate the Checklist Item ID and its remarks



#End Region
   

#Region "Toolbar Click Events"


#Region "Up Button Click"

    'Up Button Click -Used to Load the Up Menu Page
    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick

        Try
            ProcBtnUp()

            'the following line of code needs to be added in the enduser event to identify which button triggers the enduser event.
            'the following line of code needs to be added as the first line of code in enduser method
            Session("BtnTriggered") = "BtnParent"

        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


#End Region

    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            'Add your own functionality at the pre-defined function FnGetIt in the Add page.
            FnGetIt()
        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnEvtCancel As Boolean = False
            Dim strOvrRideOpn As String
            Dim StrHit As String
            strOvrRideOpn = HdnErrMsgvalue.Value
            If strOvrRideOpn = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) = True Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""

            ElseIf ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                If IsChildPage = True Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ViewState("IsFromPostBack") = "False"
                StrHit = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                Session(StrHit & "EntColl") = Nothing
                Session(StrHit & "Dsflds") = Nothing
            Else
                If Not IsNothing(ViewState("IsFromEvent")) Then
                    Dim vFoucs As String = ViewState("IsFromEvent")
                    Dim vSplFoc As String() = vFoucs.Split("#")
                    Select Case vSplFoc.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = vSplFoc(0)
                        Case 2
                            ViewState("IsFromEvent") = vSplFoc(0)
                            SetFocus(vSplFoc(1))
                    End Select
                End If

                If ViewState("IsFromEvent") <> "True" Then

                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) = True Then
                            If strOvrRideOpn = "N" Then
                                blnEvtCancel = True
                            ElseIf blnHasChildPage Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    FnRetriveFromDs()
                    
                    If blnEvtCancel = True Then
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
                End If
            End If
        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, exp)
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
        Catch exp As Exception
            ExceptionManager.Publish(exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "Toolbar Function Procedures"

    'procInitEntVar -  At Form load the Default table column values are initialised in the Initial
    'Entity Variable using collection.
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

        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcBtnUp()
        Try
            Dim StrQryStr As String
            Dim dsMenuDet As New DataSet()
            dsMenuDet = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsMenuDet.Tables.Count > 0 AndAlso dsMenuDet.Tables(0).Rows.Count > 0 Then
                Dim drMenuDet As DataRow = dsMenuDet.Tables(0).Rows(0)
                Dim strPrevPgQryStr As String
                Dim strHdnQryStrVal As String
                strPrevPgQryStr = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drMenuDet.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenuDet.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenuDet.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenuDet.Item("AccessRights"), "String").Trim
                strHdnQryStrVal = FnChkDBNull(drMenuDet.Item("link"), "String").Trim
                Dim strUpMnuType As String
                strUpMnuType = FnChkDBNull(drMenuDet.Item("MnuType"), "String").Trim
                If strUpMnuType = "M" Then
                    StrQryStr = strHdnQryStrVal
                Else
                    StrQryStr = strHdnQryStrVal + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If

                HdnPageQryStrVal.Value = strPrevPgQryStr
                drMenuDet = Nothing
                Dim strClntScript As String
                strClntScript = "<SCRIPT language='javascript'>FnLinkUp('" + StrQryStr + "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strClntScript)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcBtnClose()
        Try
            Dim StrQryStr As String
            Dim dsMenuDet As New DataSet()
            dsMenuDet = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsMenuDet.Tables.Count > 0 AndAlso dsMenuDet.Tables(0).Rows.Count > 0 Then
                Dim drMenuDet As DataRow = dsMenuDet.Tables(0).Rows(0)
                Dim strPrevPgQryStr As String
                Dim strHdnQryStrVal As String
                strPrevPgQryStr = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drMenuDet.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenuDet.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenuDet.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenuDet.Item("AccessRights"), "String").Trim
                strHdnQryStrVal = FnChkDBNull(drMenuDet.Item("link"), "String").Trim

                Dim strUpMnuType As String
                strUpMnuType = FnChkDBNull(drMenuDet.Item("MnuType"), "String").Trim
                If strUpMnuType = "M" Then
                    StrQryStr = strHdnQryStrVal
                Else
                    StrQryStr = strHdnQryStrVal + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If

                HdnPageQryStrVal.Value = strPrevPgQryStr
                drMenuDet = Nothing
                Dim strClntScript As String
                strClntScript = "<SCRIPT language='javascript'>FnLinkUp('" + StrQryStr + "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strClntScript)
            End If
        Catch
            Throw
        End Try
    End Sub


    'AsgnEntColintoStorage - After assigning Default table Values into Entitycolllection,
    'the values are added in the Session for retriving in other pages.
    Private Sub AsgnEntColintoStorage()
        Try
            'Adding Entitycollection variable into session for future use

            Dim StrHit As String
            StrHit = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(StrHit & "EntColl") Is Nothing Then
                Session.Add(StrHit & "EntColl", ColnEntVar)
            Else
                Session(StrHit & "EntColl") = ColnEntVar
            End If

        Catch
            Throw
        End Try
    End Sub

    'GetEntColFrmStorage - This function is used to get the Entity Collection Values from the Session
    'If the collection is empty, it initialialises the Entity Collection Variable with the default table
    'Columns
    Private Sub GetEntColFrmStorage()
        Try
            Dim StrHit As String
            StrHit = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)


            If Not Session(StrHit & "EntColl") Is Nothing Then

                ColnEntVar = CType(Session(StrHit & "EntColl"), Collection())
            Else
                'calls the procedure to Initialise the Entity variable with the default columns.
                procInitEntVar()
            End If

        Catch

            Throw
        End Try
    End Sub
    Private Sub AsgnDsfldsintoSession()
        Try
            'Adding Entitycollection variable into session for future use

            Dim StrHit As String
            StrHit = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(StrHit & "Dsflds") Is Nothing Then
                Session.Add(StrHit & "Dsflds", dsFlds)
            Else
                Session(StrHit & "Dsflds") = dsFlds
            End If

        Catch
            Throw
        End Try
    End Sub

    Private Sub GetDsfldsFrmSession()
        Try
            Dim StrHit As String
            StrHit = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrHit & "Dsflds") Is Nothing Then
                dsFlds = CType(Session(StrHit & "Dsflds"), DataSet)
            End If

        Catch
            Throw
        End Try
    End Sub

#End Region


End Class
