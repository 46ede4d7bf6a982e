Imports System.xml
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI

Imports TTDBCom
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW
Imports TTDateFun
Imports TTTYPEMANAGER
Imports LOGICLAYERCOMMON

Partial Class UL_BillsPayEntry_View
    Inherits System.Web.UI.Page

#Region "HTML Contorls in the Page"

    ''' <summary>
    ''' Runs when the hidden message button posts back, and takes one of three paths. If
    ''' HdnErrMsgvalue is "Y", it re-runs the current toolbar action with override allowed. If the
    ''' ViewState "IsFromPostBack" flag is "True", it handles an up-menu request. Otherwise it
    ''' restores the page after an event or toolbar postback. Each path resets its own trigger value
    ''' so that the next postback of the same button is not handled the same way again.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim strHdnValue As String = HdnErrMsgvalue.Value
            If strHdnValue = "Y" Then
                blnAllowOverride = True
                ' The operation tag goes back to the action saved in ViewState "PreTBAction"
                ' before FnToolbarActions re-runs the action named in ToolTxt, so the re-run
                ' starts from the same operation state as the first attempt.
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' Clearing the flag matters: if it were left as "Y", every later click of this
                ' hidden button would repeat the override run.
                HdnErrMsgvalue.Value = ""
            ElseIf Me.ViewState("IsFromPostBack") = "True" Then
                ' ProcBtnUp only registers client script that navigates to the parent menu entry.
                ' On a child page the session is also told that the up button fired.
                ProcBtnUp()
                If IsChildPage Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ' Resetting the flag stops the next postback from being treated as another up-menu
                ' request. The Exit Sub skips the restore logic below.
                Me.ViewState("IsFromPostBack") = "False"
                Exit Sub
            Else
                '10: After validations and checks if call is from postback event
                If Not IsNothing(Me.ViewState("IsFromEvent")) Then
                    ' The flag may carry a control id after a "#". For example, "True#txtAmount"
                    ' keeps "True" as the flag and moves focus to txtAmount. A value without "#"
                    ' is kept whole.
                    Dim arrSplit() As String = Me.ViewState("IsFromEvent").Split("#")
                    Select Case arrSplit.Length
                        Case 0
                            'Set IsFromEvent to False as no event is raised and postback called from Toolbar Actions
                            Me.ViewState("IsFromEvent") = "False"
                        Case 1
                            Me.ViewState("IsFromEvent") = arrSplit(0)
                        Case 2
                            Me.ViewState("IsFromEvent") = arrSplit(0)
                            SetFocus(arrSplit(1))
                    End Select
                End If
                ' Any value other than exactly "True" takes the toolbar-restore branch, and so
                ' does a missing flag, because a late-bound comparison treats Nothing as an empty
                ' string.
                If Me.ViewState("IsFromEvent") <> "True" Then
                    'If postback called by toolbar actions
                    If ToolTxt.Value = "C" Then
                        ' This applies to a close action ("C") whose last returned message, saved
                        ' in ViewState by FnShowMsgPage, contains a PROCESS node. On a page with a
                        ' child page, the current operation tag is kept in "OprtnTagTemp" and the
                        ' restore below is forced to mode "M".
                        If Me.FnIsMsgTypeExist(UCase(Me.ViewState("StrRtnErrMsg")), UCase("Process")) Then
                            If blnHasChildPage Then
                                Me.ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                Me.ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    ' The page is reloaded first. Then the operation tag and ToolTxt are both
                    ' rolled back to PreTBAction, so the entitlement collection and the toolbar
                    ' show the same action.
                    FnRetriveFromDs()
                    'restore data in the collection
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ' For an event postback, only the flag is reset, so that the following
                    ' postback is handled normally.
                    Me.ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch oExp As Exception
            ' Every handler here uses the same pattern: it publishes the exception, stores a
            ' message localized with strlang in the session, and redirects to the shared error
            ' page.
            ExceptionManager.Publish(oExp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, oExp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "UnLoad"
    '*********************************************************************** 
    '   THIS EVENT IS USED TO UnLoad THE PAGE 
    '*********************************************************************** 
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        ' Runs after the response has been rendered and releases the per-request helper objects
        ' and fields, so none of these assignments can change the page output.
        Try
            objOMan = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            objErr = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            ' Assigning Nothing to a Boolean sets it to False. The same holds for blnHasChildPage
            ' below.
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
        Catch oExp As Exception
            ExceptionManager.Publish(oExp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, oExp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Initialization of Entitlement Variables"
    ''' <summary>
    ''' Builds ColnEntVar. Each slot is a VB Collection holding two keyed items: "NAME" (the
    ''' variable name) and "INNERTEXT" (its value). FnRtnColValue and FnChangeColValues find a slot
    ''' by scanning for a matching NAME, so the slot order matters only for the indices used here.
    ''' Values come from the session, from the pipe-separated HdnPageQryStrVal header, or start
    ''' blank to be filled in later.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            Dim i As Integer

            ' The upper bound is enumColnEntVar.Cnt - 1. Indices 0 to 23 are filled below, so Cnt
            ' must be at least 24. The lookup methods read every slot up to UBound, so each slot
            ' is expected to hold a Collection.
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)

            'User ID
            i = 0
            ' Collection.Add(item, key) stores the value under a string key. Keys in a VB
            ' Collection are case-insensitive, and adding the same key twice throws.
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(i).Add("evUsrId", "NAME")

            'Role ID
            i = 1
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(i).Add("evJobRole", "NAME")

            'Log Date
            i = 2
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(i).Add("evLogDt", "NAME")

            'Log Time 
            i = 3
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(i).Add("evLogTime", "NAME")

            'Menu ID 
            i = 4
            ColnEntVar(i) = New Collection

            ' Menu ID, screen ID and access rights are read from the hidden header string through
            ' FnRetPageHdnVal, not from the session, so they follow the screen that is currently
            ' loaded.
            ColnEntVar(i).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(i).Add("evMnuId", "NAME")

            'Screen ID
            i = 5
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(i).Add("evScrId", "NAME")

            'Operation Tag
            i = 6
            ColnEntVar(i) = New Collection
            ' The operation tag starts as "Z". FnGHUToolBarAction later tests it for "V" and
            ' overwrites it through FnChangeColValues.
            ColnEntVar(i).Add("Z", "INNERTEXT")
            ColnEntVar(i).Add("evOprtnTag", "NAME")

            'Record Status
            i = 7
            ColnEntVar(i) = New Collection

            ' Record status, task name, special value, session value and the modified fields start
            ' empty and are set later by name.
            ColnEntVar(i).Add("", "INNERTEXT")
            ColnEntVar(i).Add("evRecStatus", "NAME")

            'Task Name
            i = 8
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add("", "INNERTEXT")
            ColnEntVar(i).Add("evTaskName", "NAME")

            'Branch ID
            i = 9
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(i).Add("evBrId", "NAME")

            'Branch Name
            i = 10
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(i).Add("evBrName", "NAME")

            'Business Date
            i = 11
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(i).Add("evBusnsDt", "NAME")

            'Country ID
            i = 12
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(i).Add("evBrCyId", "NAME")

            'Default Language
            i = 13
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(i).Add("evBrDefLangId", "NAME")

            'Access Rights
            i = 14
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT")
            ColnEntVar(i).Add("evAccessRights", "NAME")

            'Processing Date + Time
            i = 15
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(i).Add("evDateTime", "NAME")

            'Browser Language
            i = 16
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(i).Add("evUsrBrwLang", "NAME")

            'Unique ID (Based on Sessionid)
            i = 17
            ColnEntVar(i) = New Collection

            ' The ASP.NET session id is used as this entry's unique id, so it stays the same for
            ' every page request in one session.
            ColnEntVar(i).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(i).Add("evGenUniqueID", "NAME")

            'Special Value
            i = 18
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add("", "INNERTEXT")
            ColnEntVar(i).Add("evOMSplValue", "NAME")

            'Session Value
            i = 19
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add("", "INNERTEXT")
            ColnEntVar(i).Add("evOMSessionValue", "NAME")

            'Company
            i = 20
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(i).Add("evCmpName", "NAME")

            'Record modified status  
            i = 21
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add("", "INNERTEXT")
            ColnEntVar(i).Add("evRecModifiedStatus", "NAME")

            'modified by
            i = 22
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add("", "INNERTEXT")
            ColnEntVar(i).Add("evModifiedBy", "NAME")

            'modified date
            i = 23
            ColnEntVar(i) = New Collection

            ColnEntVar(i).Add("", "INNERTEXT")
            ColnEntVar(i).Add("evModifiedDate", "NAME")

        Catch
            ' Rethrowing keeps the original stack trace, so the calling event handler publishes
            ' the error and redirects.
            Throw

        End Try
    End Sub

#End Region

#Region "UpMenu Button click"
    '***********************************************************************
    ' PURPOSE : Proceses the Values for the UpMenu Button click
    '***********************************************************************
    Private Sub ProcBtnUp()
        ' Asks ObjOmMgr for the parent menu entry of this screen and turns it into a link. Client
        ' script then calls FnLinkUp with that link when the page loads. If no row comes back,
        ' nothing is registered.
        Try
            Dim objDs As New DataSet
            Dim strLink As String, strLink2 As String, strMnuType As String, strJs As String
            Dim strOrgHdnPageQryString As String
            ' The first argument joins the screen id, the user id and the current time of day, so
            ' it differs on every call. The other arguments are the menu id, user and job role.
            objDs = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + (Now.TimeOfDay.ToString), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If objDs.Tables.Count > 0 AndAlso objDs.Tables(0).Rows.Count > 0 Then
                With objDs.Tables(0).Rows(0)
                    ' HdnPageQryStrVal is swapped for the target row's
                    ' "MId|ScrId|MenuPath|AccessRights", so that FnRetPageHdnVal can read the
                    ' target's fields in the usual header order. The original value is put back
                    ' after the link is built.
                    strOrgHdnPageQryString = HdnPageQryStrVal.Value

                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim()

                    strLink2 = FnChkDBNull(.Item("link"), "String").Trim()
                    strMnuType = FnChkDBNull(.Item("MnuType"), "String").Trim()

                    ' Menu-type ("M") entries use the stored link as it is. Other entries get a
                    ' query string. For example, link "X.aspx" with rights "RW", menu "10", screen
                    ' "S1" and path "P" becomes "X.aspx?ACR=RW&MID=10&SCR=S1&MPT=P".
                    If strMnuType = "M" Then
                        strLink = strLink2
                    Else
                        strLink = strLink2 & "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                    End If
                    HdnPageQryStrVal.Value = strOrgHdnPageQryString

                End With

                ' The link is placed inside a single-quoted JavaScript string argument.
                ' RegisterStartupScript keeps only the first script registered under a given key
                ' in a request.
                strJs = "<SCRIPT language='javascript'>FnLinkUp('" + strLink + "')</SCRIPT>"
                Page.RegisterStartupScript("UpMenu", strJs)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Close Button Click"
    '***********************************************************************
    ' PURPOSE : Proceses the Values for the Close Button Click
    '***********************************************************************
    Private Sub ProcBtnClose()
        ' Works like ProcBtnUp, but gets the top menu entry through FnGetTopMenuDetl and registers
        ' under its own "CloseMenu" key. Both methods hand their link to the same client function
        ' FnLinkUp.
        Try
            Dim objDs As New DataSet
            Dim strLink As String, strLink2 As String, strMnuType As String, strJs As String
            Dim strOrgHdnPageQryString As String
            objDs = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + (Now.TimeOfDay.ToString), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If objDs.Tables.Count > 0 AndAlso objDs.Tables(0).Rows.Count > 0 Then
                With objDs.Tables(0).Rows(0)
                    strOrgHdnPageQryString = HdnPageQryStrVal.Value

                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim()

                    strLink2 = FnChkDBNull(.Item("link"), "String").Trim()
                    strMnuType = FnChkDBNull(.Item("MnuType"), "String").Trim()

                    If strMnuType = "M" Then
                        strLink = strLink2
                    Else
                        strLink = strLink2 & "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                    End If
                    HdnPageQryStrVal.Value = strOrgHdnPageQryString

                End With

                strJs = "<SCRIPT language='javascript'>FnLinkUp('" + strLink + "')</SCRIPT>"
                Page.RegisterStartupScript("CloseMenu", strJs)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Assign/Get Entitlement Variables to/from Storage - All in One"

    ''' <summary>
    ''' Saves ColnEntVar in the session under the screen id plus "EntColl", so each screen keeps its
    ''' own entitlement set. A later request for the same SCR can restore it through
    ''' GetEntColFrmStorage.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strTmp As String
            strTmp = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' Both branches leave the key holding the current array. Add is used only when the key
            ' is not yet present.
            If Session(strTmp & "EntColl") Is Nothing Then
                Session.Add(strTmp & "EntColl", ColnEntVar)
            Else
                Session(strTmp & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Restores the screen's entitlement collection from the session. If nothing has been stored
    ''' yet, a fresh set is built from the session and header values.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strTmp As String
            strTmp = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not (Session(strTmp & "EntColl") Is Nothing) Then
                ColnEntVar = Session(strTmp & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Assign/Get Dsflds to/from Session"
    ''' <summary>
    ''' Stores dsFlds under the screen id plus "Dsflds", using the same per-screen key scheme as the
    ''' entitlement collection.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strTmp As String
            strTmp = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strTmp & "Dsflds") Is Nothing Then
                Session.Add(strTmp & "Dsflds", dsFlds)
            Else
                Session.Item(strTmp & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Unlike GetEntColFrmStorage, this has no fallback: if the session key is absent, dsFlds keeps
    ''' whatever value it already has.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strTmp As String
            strTmp = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not (Session(strTmp & "Dsflds") Is Nothing) Then
                dsFlds = Session(strTmp & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Refresh all Session Variables"
    '***********************************************************************
    ' PURPOSE    : To refresh all the session variables
    '***********************************************************************
    Private Sub ProcRefreshSessions()
        ' Refreshes the values that are re-read on each request. The language prefers the user's
        ' browser language and falls back to the branch default only when that session entry is
        ' missing.
        Try

            'Language
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            'PnlDateTime
            tdBusDt.InnerText = Session("evBusnsDt")
            ' The business date comes from the session, while the date panel shows the server's
            ' current calendar date, so the two can differ.
            sbDatePnl.InnerText = Date.Now.Date

            'Recordmodifiedstatus set
            FnRecModifyStatus(False)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Assign Entitlement Values"
    ''' <summary>
    ''' Copies the menu and screen ids from the header string into hidden fields for the client, and
    ''' fills the header labels from session values.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            'HDnId for MenuId and ScreenId
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            'Bank Name
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")

            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")

            'UsrPnl
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"

        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Draft Button Click"
    '***********************************************************************
    ' PURPOSE : Proceses the Draft Button Click
    '***********************************************************************
    Private Sub ProcDraftAction()
        ' Saves the draft through FnSaveValues and branches on its result compared with "-1". Any
        ' other value shows the returned message for the current toolbar action. The "-1" path
        ' reloads the page, flags both key and non-key fields for clearing, and shows the message
        ' as action "F", which gets a plain ok box when the message has no MSGBOXSET.
        Try
            Dim strRetVal As Object
            strRetVal = Me.FnSaveValues
            If strRetVal <> "-1" Then
                Me.FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' The current action is put in front of the dynamic toolbar value with "#". For
                ' example, ToolTxt "D" and a previous value "N" give "D#N".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                Me.FnShowMsgPage("F", True)
            End If

        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "History Button Click"
    '************************************************************************
    ' PURPOSE : Proceses the Values for the History Button Click
    '************************************************************************
    Private Sub ProcGetHistoryAction()
        ' Like ProcDraftAction, but on "-1" it keeps the fields instead of clearing them, shows
        ' the non-key fields, enables the button controls and moves focus to the txtGetIt box.
        Try
            Dim strRetVal As Object
            strRetVal = Me.FnGetHistoryValues
            If strRetVal <> "-1" Then
                Me.FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                Me.SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "GetDraft Button Click"
    '************************************************************************
    ' PURPOSE : Proceses the Values for the Get Draft Button Click
    '************************************************************************
    Private Sub ProcGetDraftAction()
        ' Same flow as the history action, except that FnShowNonKeyFlds gets True as its first
        ' argument and focus is not moved.
        Try
            Dim strRetVal As Object
            strRetVal = Me.FnGetDraftValues
            If strRetVal <> "-1" Then
                Me.FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If

        Catch
            Throw
        End Try
    End Sub

#End Region

End Class
