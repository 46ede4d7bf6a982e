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
            ' ProcBtnUp only registers a startup script that calls FnLinkUp. The browser leaves
            ' the page after this response is rendered, so the session flag set below is still
            ' written in this request.
            ProcBtnUp()

            'the following line of code needs to be added in the enduser event to identify which button triggers the enduser event.
            'the following line of code needs to be added as the first line of code in enduser method
            Session("BtnTriggered") = "BtnParent"

        Catch exp As Exception
            ' On failure the exception is published first. The message is then built in the page
            ' language and kept in session under "TTErrMsg", because the redirect to the error
            ' page starts a new request that cannot see this page's fields.
            ExceptionManager.Publish(exp)
            ' In a Visual Basic Catch block, Err is filled from the caught exception. Err.Number
            ' and Err.Description therefore describe exp.
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


#End Region

    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ' ProcBtnClose follows the same steps as ProcBtnUp. It asks FnGetTopMenuDetl instead
            ' and registers its script under the key "CloseMenu".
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
            ' HdnErrMsgvalue holds the user's answer to the message, compared below with "Y" and
            ' "N". The Y branch clears it afterwards, so a later postback does not repeat the
            ' override.
            strOvrRideOpn = HdnErrMsgvalue.Value
            ' Both the stored message and the type name are upper-cased, so the type check ignores
            ' case. Visual Basic And does not short-circuit, so FnIsMsgTypeExist runs even when
            ' the answer is not "Y".
            If strOvrRideOpn = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) = True Then
                ' blnAllowOverride is set and evOprtnTag is put back to PreTBAction before
                ' FnToolbarActions reruns the action in ToolTxt. The rerun therefore happens with
                ' the override allowed.
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""

            ElseIf ViewState("IsFromPostBack") = "True" Then
                ' When the message came from a postback, the page navigates up and clears this
                ' screen's EntColl and Dsflds session entries. On return, GetEntColFrmStorage
                ' falls back to procInitEntVar, and GetDsfldsFrmSession leaves dsFlds unchanged.
                ProcBtnUp()
                If IsChildPage = True Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ' The flag is reset so that the next message takes one of the other branches
                ' instead of navigating up again.
                ViewState("IsFromPostBack") = "False"
                StrHit = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                Session(StrHit & "EntColl") = Nothing
                Session(StrHit & "Dsflds") = Nothing
            Else
                If Not IsNothing(ViewState("IsFromEvent")) Then
                    ' IsFromEvent may carry "flag#controlId". For example, "True#TXTBRDID" keeps
                    ' "True" and moves focus to TXTBRDID. A value with three or more parts, such
                    ' as "True#A#B", matches no case and stays as it is.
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

                ' Only messages that did not come from a field event restore the page and the
                ' toolbar. After an event, the flag is simply reset to "False".
                If ViewState("IsFromEvent") <> "True" Then

                    ' With ToolTxt "C" and a Process-type message, the answer "N" marks the action
                    ' for cancelling. Any other answer, on a page with a child page, saves the
                    ' current evOprtnTag in OprtnTagTemp and sets PreTBAction to "M".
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
                    ' The controls are refilled from dsFlds before the action is settled. The page
                    ' shows the dataset's values whichever branch follows.
                    FnRetriveFromDs()
                    
                    ' Cancelling sets PreTBAction to "Z" before ProcCancelAction. On a View screen
                    ' with a pending "V", the toolbar is run for "Z" instead.
                    If blnEvtCancel = True Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf (StrScrType = "V" And ViewState("PreTBAction") = "V") Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    ' Whichever branch ran, evOprtnTag, ToolTxt and the toolbar are then aligned
                    ' to PreTBAction. After the child-page path above, "M" ends up in both
                    ' evOprtnTag and ToolTxt.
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
            ' Only this page instance's references are cleared. The entries stored by
            ' AsgnEntColintoStorage and AsgnDsfldsintoSession remain in session, which lets the
            ' next request read them back.
            ActionTag = Nothing
            objErr = Nothing
            objTdll = Nothing

            objUIFunctions = Nothing
            StrSeperator = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            ' Assigning Nothing to a Boolean gives False, so blnAllowOverride, IsChildPage and
            ' blnHasChildPage end the request as False.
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

            ' ReDim takes an upper bound, so Cnt - 1 gives Cnt slots, indexed 0 to Cnt - 1. Any
            ' enum member not filled below stays Nothing.
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)

            ' Each slot is a Collection with two keyed items: the value under "INNERTEXT" and the
            ' entry's own name under "NAME". Adding either key twice to the same Collection throws
            ' ArgumentException.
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
            ' Menu ID, screen ID and access rights are taken from HdnPageQryStrVal, not from
            ' session. They follow whatever that hidden field holds when this runs.
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")
            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")
            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' evOprtnTag starts at "Z", the same value btnHdnErrMsg_ServerClick assigns on its
            ' cancel and View paths.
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
            ColnEntVar(enumColnEntVar.evDateTime) = New Collection
            ColnEntVar(enumColnEntVar.evDateTime).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evDateTime).Add("evDateTime", "NAME")
            ColnEntVar(enumColnEntVar.evUsrBrwLang) = New Collection
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add("evUsrBrwLang", "NAME")
            ColnEntVar(enumColnEntVar.evGenUniqueID) = New Collection
            ' evGenUniqueID is the ASP.NET session ID. It stays the same for every request in one
            ' session.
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

    Private Sub ProcBtnUp()
        Try
            Dim StrQryStr As String
            Dim dsMenuDet As New DataSet()
            ' The first argument joins the screen ID, the user ID and the current time of day, so
            ' it differs from call to call.
            dsMenuDet = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            ' When no menu row comes back, no script is registered and the page simply stays where
            ' it is.
            If dsMenuDet.Tables.Count > 0 AndAlso dsMenuDet.Tables(0).Rows.Count > 0 Then
                Dim drMenuDet As DataRow = dsMenuDet.Tables(0).Rows(0)
                Dim strPrevPgQryStr As String
                Dim strHdnQryStrVal As String
                ' HdnPageQryStrVal is briefly rebuilt as "MId|ScrId|MenuPath|AccessRights" of the
                ' target row. FnRetPageHdnVal can then pick those parts out for the query string.
                strPrevPgQryStr = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drMenuDet.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenuDet.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenuDet.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drMenuDet.Item("AccessRights"), "String").Trim
                strHdnQryStrVal = FnChkDBNull(drMenuDet.Item("link"), "String").Trim
                Dim strUpMnuType As String
                strUpMnuType = FnChkDBNull(drMenuDet.Item("MnuType"), "String").Trim
                ' Type "M" uses the link as it stands. Any other type appends ACR, MID, SCR and
                ' MPT, taken from the target row.
                If strUpMnuType = "M" Then
                    StrQryStr = strHdnQryStrVal
                Else
                    StrQryStr = strHdnQryStrVal + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If

                ' The hidden field is restored here. Without this, later session keys built from
                ' its screen ID (EntColl, Dsflds) would point at the target screen instead of this
                ' one.
                HdnPageQryStrVal.Value = strPrevPgQryStr
                drMenuDet = Nothing
                Dim strClntScript As String
                ' StrQryStr is placed inside single quotes in the script. RegisterStartupScript
                ' keeps one script per key in a request, here "UpMenu".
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
            dsMenuDet = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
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
                    StrQryStr = strHdnQryStrVal + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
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
            ' Session keys are built from the screen ID plus a fixed suffix. A screen ID of "S1"
            ' gives "S1EntColl", the same key that GetEntColFrmStorage and
            ' btnHdnErrMsg_ServerClick use.
            StrHit = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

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
            StrHit = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)


            ' CType expects a Collection array under this key and throws InvalidCastException if
            ' anything else was stored there. An absent entry falls back to procInitEntVar.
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
            ' The key is the screen ID followed by "Dsflds". btnHdnErrMsg_ServerClick sets this
            ' same key to Nothing when it navigates up.
            StrHit = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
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
            StrHit = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' With no stored dataset, dsFlds keeps its current value. FnInitDataset must then have
            ' built it before FnRetriveFromDs or FnAssignToDataset index its tables.
            If Not Session(StrHit & "Dsflds") Is Nothing Then
                dsFlds = CType(Session(StrHit & "Dsflds"), DataSet)
            End If

        Catch
            Throw
        End Try
    End Sub

#End Region


End Class
