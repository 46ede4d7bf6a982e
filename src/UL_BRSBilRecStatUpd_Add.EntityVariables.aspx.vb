Imports System.Resources
Imports TTSharedData
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FIN
Imports System.Xml
Imports System.Data
Imports TTDataAccess
Imports WELNONOFRW.FRW.TTErrorHandler
Imports System.Web.UI.Page
Imports OM_BRS
Imports System.Data.SqlClient
Partial Class UL_BRSBilRecStatUpd_Add
    Inherits System.Web.UI.Page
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
        Catch ex As Exception
            ExceptionManager.Publish(ex)

            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#Region "Procedure For Initialising the enterprise variable value"
    Private Sub procInitEntVar()
        Try
            ' The array is sized from enumColnEntVar.Cnt, so its indices run from 0 to Cnt - 1.
            ' Each slot filled below holds its own Collection with two keyed items: "INNERTEXT"
            ' for the value and "NAME" for the variable's name. Any enum index not assigned below
            ' stays Nothing.
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)
            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ' Collection.Add takes the item first and the key second. The keys in one Collection
            ' must be unique, and here they are, because every variable gets a new Collection.
            ' Later code can read the value back with ("INNERTEXT") and the name with ("NAME").
            ColnEntVar(enumColnEntVar.evUsrId).Add(Session("evUsrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evUsrId).Add("evUsrId", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evJobRole) = New Collection
            ColnEntVar(enumColnEntVar.evJobRole).Add(Session("evJobRole"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evJobRole).Add("evJobRole", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evLogDt) = New Collection
            ColnEntVar(enumColnEntVar.evLogDt).Add(Session("evLogDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evLogDt).Add("evLogDt", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evLogTime) = New Collection
            ColnEntVar(enumColnEntVar.evLogTime).Add(Session("evLogTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evLogTime).Add("evLogTime", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evMnuId) = New Collection
            ' Menu ID, screen ID and access rights come from the pipe-separated hidden field
            ' HdnPageQryStrVal through FnRetPageHdnVal. The other user and branch values come from
            ' Session. This means the hidden field must already be filled before this runs.
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME", Nothing, Nothing)


            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' The operation tag starts as the fixed "Z". Record status, task name, the two OM
            ' values and the three modification fields start as empty strings, for later code to
            ' set.
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("Z", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("evOprtnTag", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evRecStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecStatus).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evRecStatus).Add("evRecStatus", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evTaskName) = New Collection
            ColnEntVar(enumColnEntVar.evTaskName).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evTaskName).Add("evTaskName", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evBrId) = New Collection
            ColnEntVar(enumColnEntVar.evBrId).Add(Session("evBrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBrId).Add("evBrId", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evBrName) = New Collection
            ColnEntVar(enumColnEntVar.evBrName).Add(Session("evBrName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBrName).Add("evBrName", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evBusnsDt) = New Collection
            ColnEntVar(enumColnEntVar.evBusnsDt).Add(Session("evBusnsDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBusnsDt).Add("evBusnsDt", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evBrCyId) = New Collection
            ColnEntVar(enumColnEntVar.evBrCyId).Add(Session("evBrCyId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBrCyId).Add("evBrCyId", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evBrDefLangId) = New Collection
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add(Session("evBrDefLangId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add("evBrDefLangId", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evAccessRights) = New Collection
            ColnEntVar(enumColnEntVar.evAccessRights).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evAccessRights).Add("evAccessRights", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evDateTime) = New Collection
            ColnEntVar(enumColnEntVar.evDateTime).Add(Session("evDateTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evDateTime).Add("evDateTime", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evUsrBrwLang) = New Collection
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add(Session("evUsrBrwLang"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add("evUsrBrwLang", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evGenUniqueID) = New Collection
            ' The ASP.NET SessionID is used here, so every request in the same session gets the
            ' same value.
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add(Session.SessionID, "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add("evGenUniqueID", "NAME", Nothing, Nothing)


            ColnEntVar(enumColnEntVar.evOMSplValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("evOMSplValue", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evOMSessionValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("evOMSessionValue", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evCmpName) = New Collection
            ColnEntVar(enumColnEntVar.evCmpName).Add(Session("evCmpName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evCmpName).Add("evCmpName", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evRecModifiedStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("evRecModifiedStatus", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evModifiedBy) = New Collection
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("evModifiedBy", "NAME", Nothing, Nothing)

            ColnEntVar(enumColnEntVar.evModifiedDate) = New Collection
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("evModifiedDate", "NAME", Nothing, Nothing)
        Catch ex As Exception
            ' A Throw with no argument rethrows the original exception with its stack trace.
            ' Handling is left to the caller, and every method below follows the same pattern.
            Throw
        End Try
    End Sub
#End Region


#Region "Up Button Visible and Disable Procedure"
    ''' <summary>
    ''' Asks ObjOmMgr for the up-menu row of the current screen, builds a link from it, and
    ''' registers a startup script that passes the link to FnLinkUp in the browser. If no row comes
    ''' back, nothing is registered.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim dsGetMnu As DataSet
        Dim drGetMnu As DataRow
        Dim StrUpMn As String
        Dim StrLnkStr As String
        Dim StrMnusTyp As String
        Dim StrUpCode As String
        Dim StrOutput As String

        Try

            dsGetMnu = New DataSet
            ' The first argument joins the screen ID, the user ID and the current time of day into
            ' one string. Menu ID, user ID and job role are passed separately.
            dsGetMnu = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If (dsGetMnu.Tables.Count > 0) AndAlso dsGetMnu.Tables(0).Rows.Count > 0 Then
                drGetMnu = dsGetMnu.Tables(0).Rows(0)
                ' The current hidden value is kept here, and the next four lines overwrite the
                ' hidden field from the fetched row. The row's fields go in the order MId, ScrId,
                ' MenuPath and AccessRights, separated by "|". For example, "M1", "S5", "A>B" and
                ' "RW" give "M1|S5|A>B|RW". This lets FnRetPageHdnVal parse the target menu's
                ' values when the link is built at 191.
                StrOutput = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drGetMnu("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value + FnChkDBNull(drGetMnu("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value + FnChkDBNull(drGetMnu("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value + FnChkDBNull(drGetMnu("AccessRights"), "String").Trim
                StrLnkStr = FnChkDBNull(drGetMnu("link"), "String").Trim
                StrMnusTyp = FnChkDBNull(drGetMnu("MnuType"), "String").Trim
                ' A menu type of "M" uses the link as it is. Any other type gets ACR, MID, SCR and
                ' MPT query parameters, read from the rebuilt hidden value. For example, link
                ' "X.aspx" with type "S" becomes "X.aspx?ACR=RW&MID=M1&SCR=S5&MPT=A>B".
                If StrMnusTyp = "M" Then
                    StrUpCode = StrLnkStr
                Else
                    StrUpCode = StrLnkStr & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                ' Restoring the saved value means the rest of the request still sees the current
                ' screen's menu, screen and access values, not those of the up-menu.
                HdnPageQryStrVal.Value = StrOutput
                drGetMnu = Nothing
                StrUpMn = "<SCRIPT language='javascript'>FnLinkUp('" + StrUpCode + "')</SCRIPT>"
                ' The script is registered under the key "UpMenu". The page emits only one startup
                ' script per key, so a second registration with this key in the same request has
                ' no effect.
                RegisterStartupScript("UpMenu", StrUpMn)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Close Button Visible and Disable Procedure"

    ''' <summary>
    ''' Works the same way as ProcBtnUp, but gets its row from FnGetTopMenuDetl and registers under
    ''' "CloseMenu". Both calls hand their link to FnLinkUp. The same temporary rewrite and restore
    ''' of HdnPageQryStrVal applies.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim dsGetMnu As DataSet
        Dim drGetMnu As DataRow
        Dim StrUpMn As String
        Dim StrLnkStr As String
        Dim StrMnusTyp As String
        Dim StrUpCode As String
        Dim strOutput As String

        Try
            dsGetMnu = New DataSet
            dsGetMnu = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If (dsGetMnu.Tables.Count > 0) AndAlso dsGetMnu.Tables(0).Rows.Count > 0 Then
                drGetMnu = dsGetMnu.Tables(0).Rows(0)
                strOutput = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drGetMnu("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value + FnChkDBNull(drGetMnu("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value + FnChkDBNull(drGetMnu("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value + FnChkDBNull(drGetMnu("AccessRights"), "String").Trim
                StrLnkStr = FnChkDBNull(drGetMnu("link"), "String").Trim
                StrMnusTyp = FnChkDBNull(drGetMnu("MnuType"), "String").Trim
                If StrMnusTyp = "M" Then
                    StrUpCode = StrLnkStr
                Else
                    StrUpCode = StrLnkStr & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                HdnPageQryStrVal.Value = strOutput
                drGetMnu = Nothing
                StrUpMn = "<SCRIPT language='javascript'>FnLinkUp('" + StrUpCode + "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", StrUpMn)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Assigning entire value collection "
    ''' <summary>
    ''' Saves ColnEntVar in Session under the screen ID plus "EntColl", so each screen ID has its
    ''' own slot. After either branch, that key holds the current ColnEntVar. GetEntColFrmStorage
    ''' reads it back with the same key.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Dim strMId As String

        Try
            strMId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strMId + "EntColl") Is Nothing Then
                Session.Add(strMId + "EntColl", ColnEntVar)
            Else
                Session(strMId + "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Get entire value collection "
    ''This procedure is deliberately introduced to avoid the existing of more '
    '' number of dataset. In default condition, value collection is holding all
    '' the values (if so single dataset) related to all the controls in the page
    '' unless rebinded. This check is made in pageload, by changing the active 
    '' view index.  In this case even on clicking update or error there is no need to get 
    '' any values from the xml file again if value is store in the value 
    '' collection the same is loaded here on post back.
    Private Sub GetEntColFrmStorage()
        Dim strScrId As String

        Try
            ' The key must be built exactly as in AsgnEntColintoStorage. If the hidden screen ID
            ' changes between requests, the stored collection is not found, and a fresh one is
            ' built instead.
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strScrId + "EntColl") Is Nothing Then
                ColnEntVar = Session(strScrId + "EntColl")
            Else
                ' With nothing stored, the collection is rebuilt from Session and the hidden
                ' field. ColnEntVar therefore ends up filled on both paths.
                procInitEntVar() 'Lets initialise
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Assigning value collection "
    ''' <summary>
    ''' Stores dsFlds in Session under the screen ID plus "Dsflds", so GetDsfldsFrmSession can
    ''' reload it on a later postback without fetching again.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Dim strScrId As String

        Try
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strScrId + "Dsflds") Is Nothing Then
                Session.Add(strScrId + "Dsflds", dsFlds)
            Else
                Session(strScrId + "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Get entire value collection "
    Private Sub GetDsfldsFrmSession()
        Dim strScrId As String

        Try
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' Unlike GetEntColFrmStorage, a missing entry has no fallback here: dsFlds keeps
            ' whatever it already holds, which may be Nothing.
            If Not Session(strScrId + "Dsflds") Is Nothing Then
                dsFlds = Session(strScrId + "Dsflds")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Procedure To Refresh Session Value"
    ''' <summary>
    ''' Chooses the language for messages: the user's browser language if Session holds one,
    ''' otherwise the branch default. It also fills the business and current date panels, calls
    ''' FnRecModifyStatus(False), and reads SCRTYP from the query string.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            tdBusDt.InnerText = Session("evBusnsDt")
            ' Now.Date is a Date, and assigning it to InnerText converts it to text in the current
            ' culture's format.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            StrScrType = Request.QueryString("SCRTYP")
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Assigning entervalues to control"
    ''' <summary>
    ''' Copies the menu and screen IDs from the hidden query-string value into their own hidden
    ''' fields and fills the page header from Session.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            ' The & operator treats a missing Session value as an empty string. For example, a
            ' bank name "BankA" with branch "Main" shows "BankA-Main", and with no bank name it
            ' shows "-Main".
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Save values to Data source "
    ''' <summary>
    ''' The status from FnSaveValues is compared as text. Only "-1" takes the success path: the page
    ''' reloads from the dataset, both clear flags are set, and message "F" is shown. Any other
    ''' value shows the message for the toolbar text in ToolTxt.
    ''' </summary>
    Private Sub ProcDraftAction()
        Dim lnstatus As Object

        Try
            lnstatus = FnSaveValues()

            If lnstatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' The current toolbar text is put in front of the running history with "#". For
                ' example, ToolTxt "D" and a previous value "G" give "D#G".
                HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                ' These flags are kept in ViewState, so they last across postbacks. The save-type
                ' actions set both flags to True, and the Get actions set both to False.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Get values to Data source as History"
    ''' <summary>
    ''' Loads history values through FnGetHistoryValues. On "-1" it reloads from the dataset,
    ''' records the toolbar step, and shows the non-key fields with FnShowNonKeyFlds(False, True).
    ''' It then enables the buttons and moves focus to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Dim lnstatus As Object

        Try
            lnstatus = FnGetHistoryValues()
            If lnstatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value

            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, True)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Get values to Data source as Draft"
    ''' <summary>
    ''' Works like ProcGetHistoryAction, but uses FnGetDraftValues and calls FnShowNonKeyFlds(True,
    ''' True). It does not set focus.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Dim lnstatus As Object

        Try
            lnstatus = FnGetDraftValues()
            If lnstatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()

            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)

            FnEnableBtnCtls(True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Get values to Data source as Unauthoried"
    ''' <summary>
    ''' Only this Get action checks for Nothing first: a Nothing status ends it with no message. On
    ''' "-1" it also disables the key and sub-key controls and calls FnGridApprove before setting
    ''' focus.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Dim lnstatus As Object

        Try
            lnstatus = FnGetUnauthorised()
            If lnstatus = Nothing Then
                Exit Sub
            ElseIf lnstatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()

            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, False)
            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)
            FnGridApprove()
            SetFocus("txtGetIt")
        Catch ex As Exception
            Throw
        End Try

    End Sub
#End Region

#Region "Save values to Data source "
    ''' <summary>
    ''' Saves through FnSaveValues like ProcDraftAction, but exits early on failure and shows "AP"
    ''' on success. ProcRejectAction and ProcConfirmAction follow the same steps with "R" and "CN".
    ''' </summary>
    Private Sub ProcApprovalAction()
        Dim lnstatus As Object

        Try
            lnstatus = FnSaveValues()
            If lnstatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()

            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value

            ' Both clear flags and the "-1" error marker are set before FnShowMsgPage runs with
            ' True.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("AP", True)
        Catch ex As Exception
            Throw
        End Try

    End Sub
#End Region

#Region "Save values to Data source "
    ''' <summary>
    ''' Differs from ProcApprovalAction only in the success message code "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        Dim lnstatus As Object

        Try
            lnstatus = FnSaveValues()
            If lnstatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()

            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value

            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("R", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Save values to Data source "
    ''' <summary>
    ''' Differs from ProcApprovalAction only in the success message code "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()
        Dim lnstatus As Object

        Try
            lnstatus = FnSaveValues()
            If lnstatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()

            HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value

            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("CN", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Execute Values to Data source "
    ''' <summary>
    ''' Runs FnExecuteValues. Unlike the save-type actions, success here does not reload from the
    ''' dataset, change the toolbar history or set the clear flags. It only sets the "-1" marker and
    ''' shows "E".
    ''' </summary>
    Private Sub ProcExecuteAction()
        Dim lnstatus As Object

        Try
            lnstatus = FnExecuteValues()
            If lnstatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("E", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

End Class
