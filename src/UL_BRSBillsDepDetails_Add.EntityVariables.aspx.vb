Imports System.Data
Imports System.Web.UI
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONO.ErrorHandler
Imports TTText
Imports WELNONO.TTStringManager
Imports System.Web
Imports WELNONO.Utilities

Partial Public Class UL_BRSBillsDepDetails_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Handles the postback from the hidden error-message button. HdnErrMsgvalue carries the user's
    ''' answer ("Y" or "N") to a message, and ViewState flags set earlier choose one of three paths:
    ''' override and repeat the toolbar action, go up the menu after a save-type action, or restore
    ''' the screen to the previous toolbar action.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnCancelWF As Boolean = False
            Dim strErrEvent As String
            Dim strScrId As String
            Dim arrRtnValues() As String
            ' Read once here and checked again further down against "N" when deciding whether to
            ' cancel.
            strErrEvent = HdnErrMsgvalue.Value
            ' The override path needs both a "Y" answer and FnIsMsgTypeExist reporting the message
            ' type in the stored returned message, with both sides upper-cased. The operation tag
            ' is reset to PreTBAction before the action held in ToolTxt runs again with
            ' blnAllowOverride set. The hidden answer is then cleared so a later postback does not
            ' repeat the override.
            If strErrEvent = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) = True Then
                'Error msgs exceeds a warning limit - allow override
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False) 'Change option tag to PreTBAction
                FnToolbarActions(ToolTxt.Value.Trim(), True)
                HdnErrMsgvalue.Value = ""
            ElseIf ViewState("IsFromPostBack") = "True" Then      'From Save Actions (ie: Save,Close,Authorize,Reverse..)
                ' After navigating up, both per-screen session entries are dropped. They are keyed
                ' by the screen id from the hidden query-string value, so on the next visit
                ' GetEntColFrmStorage falls back to procInitEntVar.
                ProcBtnUp()
                If IsChildPage = True Then Session("BtnTriggered") = "BtnUp"
                ViewState("IsFromPostBack") = "False"
                strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                Session(strScrId & "EntColl") = Nothing
                Session(strScrId & "Dsflds") = Nothing
            Else
                If Not IsNothing(ViewState("IsFromEvent")) Then
                    'From Toolbar/Keyboard/Containers
                    arrRtnValues = ViewState("IsFromEvent").Split("#")
                    Select Case arrRtnValues.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = arrRtnValues(0)
                        Case 2
                            ViewState("IsFromEvent") = arrRtnValues(0)
                            SetFocus(arrRtnValues(1))
                    End Select
                End If
                ' A value of "True" skips the restore and is reset to "False", so only this one
                ' postback is skipped.
                If ViewState("IsFromEvent") <> "True" Then
                    ' When the pending toolbar action is "C" and a "Process" message exists, an
                    ' "N" answer marks the workflow for cancel. Any other answer on a page with a
                    ' child page saves the current operation tag in OprtnTagTemp and forces
                    ' PreTBAction to "M".
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) = True Then
                            If strErrEvent = "N" Then
                                blnCancelWF = True
                            ElseIf blnHasChildPage = True Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If

                    ' Runs on every restore path, before PreTBAction is written to the operation
                    ' tag and to ToolTxt below.
                    FnRetriveFromDs()

                    ' PreTBAction becomes "Z" on cancel, and also on a screen of type "V" whose
                    ' previous action was "V". The "V" case runs that toolbar action at once. The
                    ' lines after the If then write the final PreTBAction to the operation tag and
                    ' ToolTxt either way.
                    If blnCancelWF Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf (StrScrType = "V" And ViewState("PreTBAction") = "V") Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False) 'Change option tag to Cancel
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False) 'Change option tag to PreTBAction
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True) 'To set EntVariables in case record modified
                    ' Called last, when ToolTxt and the operation tag both already hold
                    ' PreTBAction.
                    FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If

            End If


        Catch ex As Exception
            ' Errors are published and turned into a message in the language held in strlang. That
            ' message is stored in session under TTErrMsg, and the user is redirected to the
            ' shared error page.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Clears page-level references when the request ends. A new page object is created for each
    ''' request, so values that must survive a postback go through ViewState or Session, as the
    ''' storage methods below do.
    ''' </summary>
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
            ' Assigning Nothing to a value-type field resets it to that type's default, e.g. False
            ' for a Boolean.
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

    ''' <summary>
    ''' Builds the entity-variable array with one Collection per enum slot. Each Collection holds
    ''' the value under key "INNERTEXT" and the variable's own name under key "NAME". Values come
    ''' from session, from the hidden query-string value (menu id, screen id, access rights), or
    ''' start empty. The operation tag starts as "Z".
    ''' </summary>
    Private Sub procInitEntVar()
        'Page Load
        'Purpose: Initilize Entity Variables
        Try
            ' The bound 23 gives 24 elements, indexes 0 to 23, and 24 slots are filled below.
            ' Every enumColnEntVar member used here must fall in that range, or the assignment
            ' throws IndexOutOfRangeException.
            ColnEntVar = New Collection(23) {}

            'User Id
            ColnEntVar(enumColnEntVar.evUsrId) = New Collection()
            ' Collection.Add takes the item first and the key second, so Item("INNERTEXT") returns
            ' the session value. A missing session entry is stored as Nothing.
            ColnEntVar(enumColnEntVar.evUsrId).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrId).Add("evUsrId", "NAME")

            'Job Role
            ColnEntVar(enumColnEntVar.evJobRole) = New Collection()
            ColnEntVar(enumColnEntVar.evJobRole).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evJobRole).Add("evJobRole", "NAME")

            'Log Date
            ColnEntVar(enumColnEntVar.evLogDt) = New Collection()
            ColnEntVar(enumColnEntVar.evLogDt).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evLogDt).Add("evLogDt", "NAME")

            'Log Time
            ColnEntVar(enumColnEntVar.evLogTime) = New Collection()
            ColnEntVar(enumColnEntVar.evLogTime).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evLogTime).Add("evLogTime", "NAME")

            'Menu Id
            ColnEntVar(enumColnEntVar.evMnuId) = New Collection()
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")

            'Screen Id
            ColnEntVar(enumColnEntVar.evScrId) = New Collection()
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")

            'Operation Tag
            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection()
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("Z", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("evOprtnTag", "NAME")


            'Record Status
            ColnEntVar(enumColnEntVar.evRecStatus) = New Collection()
            ColnEntVar(enumColnEntVar.evRecStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecStatus).Add("evRecStatus", "NAME")

            'Task Name
            ColnEntVar(enumColnEntVar.evTaskName) = New Collection()
            ColnEntVar(enumColnEntVar.evTaskName).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evTaskName).Add("evTaskName", "NAME")

            'Branch Id
            ColnEntVar(enumColnEntVar.evBrId) = New Collection()
            ColnEntVar(enumColnEntVar.evBrId).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrId).Add("evBrId", "NAME")

            'Branch Name
            ColnEntVar(enumColnEntVar.evBrName) = New Collection()
            ColnEntVar(enumColnEntVar.evBrName).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrName).Add("evBrName", "NAME")

            'Business Date
            ColnEntVar(enumColnEntVar.evBusnsDt) = New Collection()
            ColnEntVar(enumColnEntVar.evBusnsDt).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBusnsDt).Add("evBusnsDt", "NAME")

            'Branch country Id
            ColnEntVar(enumColnEntVar.evBrCyId) = New Collection()
            ColnEntVar(enumColnEntVar.evBrCyId).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrCyId).Add("evBrCyId", "NAME")

            'Default language Id
            ColnEntVar(enumColnEntVar.evBrDefLangId) = New Collection()
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add("evBrDefLangId", "NAME")

            'Access Rights
            ColnEntVar(enumColnEntVar.evAccessRights) = New Collection()
            ColnEntVar(enumColnEntVar.evAccessRights).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evAccessRights).Add("evAccessRights", "NAME")

            'Date Time
            ColnEntVar(enumColnEntVar.evDateTime) = New Collection()
            ColnEntVar(enumColnEntVar.evDateTime).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evDateTime).Add("evDateTime", "NAME")

            'User Browser Language 
            ColnEntVar(enumColnEntVar.evUsrBrwLang) = New Collection()
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add("evUsrBrwLang", "NAME")

            'SessionId 
            ColnEntVar(enumColnEntVar.evGenUniqueID) = New Collection()
            ' Taken from the ASP.NET session itself rather than from a stored session entry.
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add("evGenUniqueID", "NAME")

            'OM Speical Value 
            ColnEntVar(enumColnEntVar.evOMSplValue) = New Collection()
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("evOMSplValue", "NAME")

            'OM Session Value
            ColnEntVar(enumColnEntVar.evOMSessionValue) = New Collection()
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("evOMSessionValue", "NAME")

            'Company Name
            ColnEntVar(enumColnEntVar.evCmpName) = New Collection()
            ColnEntVar(enumColnEntVar.evCmpName).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evCmpName).Add("evCmpName", "NAME")

            'OM - Record Modified Status
            ColnEntVar(enumColnEntVar.evRecModifiedStatus) = New Collection()
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("evRecModifiedStatus", "NAME")

            'OM - Modified By
            ColnEntVar(enumColnEntVar.evModifiedBy) = New Collection()
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("evModifiedBy", "NAME")

            'OM - Modified Date
            ColnEntVar(enumColnEntVar.evModifiedDate) = New Collection()
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("evModifiedDate", "NAME")
        Catch
            ' A bare Throw rethrows with the original stack trace, leaving handling to the calling
            ' event handler.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Asks ObjOmMgr for the menu entry above the current screen and registers a client script that
    ''' calls FnLinkUp with its link. The first argument joins screen id, user id and the current
    ''' time of day, so it differs on each call.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim dsBtnUp As DataSet
        Dim dtRow As DataRow
        Dim StrParLnk, StrRtnLnk, StrMnuType, StrRtnFunc, strTemp As String

        Try
            dsBtnUp = New DataSet
            dsBtnUp = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, _
                                              FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))

            ' Only the first row of the first table is used. With no table or no rows, no script
            ' is registered and the page stays where it is.
            If dsBtnUp.Tables.Count > 0 AndAlso dsBtnUp.Tables(0).Rows.Count > 0 Then
                dtRow = dsBtnUp.Tables(0).Rows(0)
                ' HdnPageQryStrVal is overwritten for a moment with the returned row, in the order
                ' MId|ScrId|MenuPath|AccessRights, so FnRetPageHdnVal can read its parts. For
                ' example, it becomes "M01|S05|Bills|X". It is restored from strTemp afterwards;
                ' without that restore, the current page would carry the upper screen's ids.
                strTemp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dtRow.Item("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtRow.Item("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtRow.Item("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtRow.Item("AccessRights"), "String").Trim()
                StrParLnk = FnChkDBNull(dtRow.Item("link"), "String").Trim()
                StrMnuType = FnChkDBNull(dtRow.Item("MnuType"), "String").Trim()
                ' MnuType "M" keeps the bare link. Any other type appends ACR, MID, SCR and MPT
                ' parameters read from the temporary value, e.g.
                ' "page.aspx?ACR=X&MID=M01&SCR=S05&MPT=Bills".
                If StrMnuType = "M" Then
                    StrRtnLnk = StrParLnk
                Else
                    StrRtnLnk = StrParLnk & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                HdnPageQryStrVal.Value = strTemp
                dtRow = Nothing
                StrRtnFunc = "<SCRIPT language='javascript'>FnLinkUp('" & StrRtnLnk & "')</SCRIPT>"
                ' The script runs when the page loads in the browser. Within one request, a second
                ' registration under the same key "UpMenu" has no effect.
                RegisterStartupScript("UpMenu", StrRtnFunc)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as ProcBtnUp, but takes the menu row from FnGetTopMenuDetl and
    ''' registers under the key "CloseMenu". It still calls FnLinkUp, and because the keys differ,
    ''' both scripts can be registered in the same request.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim dsBtnUp As DataSet
        Dim dtRow As DataRow
        Dim StrParLnk, StrRtnLnk, StrMnuType, StrRtnFunc, strTemp As String

        Try
            dsBtnUp = New DataSet
            dsBtnUp = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, _
                                              FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))

            If dsBtnUp.Tables.Count > 0 AndAlso dsBtnUp.Tables(0).Rows.Count > 0 Then
                dtRow = dsBtnUp.Tables(0).Rows(0)
                strTemp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dtRow.Item("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtRow.Item("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtRow.Item("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtRow.Item("AccessRights"), "String").Trim()
                StrParLnk = FnChkDBNull(dtRow.Item("link"), "String").Trim()
                StrMnuType = FnChkDBNull(dtRow.Item("MnuType"), "String").Trim()
                If StrMnuType = "M" Then
                    StrRtnLnk = StrParLnk
                Else
                    StrRtnLnk = StrParLnk & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                HdnPageQryStrVal.Value = strTemp
                dtRow = Nothing
                StrRtnFunc = "<SCRIPT language='javascript'>FnLinkUp('" & StrRtnLnk & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", StrRtnFunc)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores ColnEntVar in session under the screen id followed by "EntColl", so each screen keeps
    ''' its own entity variables across postbacks. Both branches leave the same object under that
    ''' key.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Dim strKey As String
        Try
            strKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strKey & "EntColl") Is Nothing Then
                Session.Add(strKey & "EntColl", ColnEntVar)
            Else
                Session.Item(strKey & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of AsgnEntColintoStorage. It reuses the array stored for this screen id, or
    ''' builds a new one with procInitEntVar when none exists, e.g. after btnHdnErrMsg_ServerClick
    ''' cleared it. CType throws InvalidCastException if the stored entry is not a Collection array.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Dim strKey As String
        Try
            strKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strKey & "EntColl") Is Nothing Then
                ColnEntVar = CType(Session.Item(strKey & "EntColl"), Collection())
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Stores dsFlds under the screen id followed by "Dsflds". This is the same per-screen key
    ''' scheme that btnHdnErrMsg_ServerClick clears after a save-type action.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Dim strKey As String
        Try
            strKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strKey & "Dsflds") Is Nothing Then
                Session.Add(strKey & "Dsflds", dsFlds)
            Else
                Session.Item(strKey & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Unlike GetEntColFrmStorage, there is no fallback here. When no entry exists, dsFlds keeps
    ''' whatever it already held.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Dim strKey As String
        Try
            strKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strKey & "Dsflds") Is Nothing Then
                dsFlds = Session(strKey & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes values shown on each request. strlang prefers the browser language and falls back
    ''' to the branch default language; the error handlers pass it on when building messages.
    ''' StrScrType is read from the SCRTYP query parameter and is compared with "V" in
    ''' btnHdnErrMsg_ServerClick.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try

            ' A browser language stored as an empty string is still used, because only Nothing
            ' triggers the fallback.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            'Get Business Date
            tdBusDt.InnerText = Session("evBusnsDt")

            'Get current date
            sbDatePnl.InnerText = Now.Date

            'Fn to build into Modified Status
            FnRecModifyStatus(False)

            'Get Screen Type
            StrScrType = Request.QueryString("SCRTYP")

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies header values into page controls. Menu id, screen id and menu path come from the
    ''' hidden query-string value, and the rest come from session. A missing session entry joins as
    ''' an empty string with &amp;, so a missing branch name shows as "BankName-".
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            'Assign screen hdn variables - MenuID, Screen ID and Menu Path into relevant divs
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)

            ' Bank and branch names are joined with "-" into a single cell.
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName") 'Get Bank Name-Branch Name

            LBLCmpName.Text = Session("evCmpName")

            'Get Product Description
            tdPrdDesc.InnerText = Session("evPrdDesc")

            'Get User Id and Job Role
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"

        Catch
            Throw
        End Try
    End Sub
End Class
