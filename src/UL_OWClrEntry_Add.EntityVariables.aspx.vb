Imports DAL_BRS.DAL_BRS.mainpage
Imports OM_BRS.OM_BRS
Imports WELNONO.SAM
Imports WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial.AUDFn
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper
Imports TTDateWeb.TTDateweb

Partial Public Class UL_OWClrEntry_Add
    Inherits System.Web.UI.Page

#Region " SubProcedure Button Close Click "
    ''' <summary>
    ''' Delegates to ProcBtnClose; any exception is published, turned into a message in the language
    ''' held in strlang, stored in Session("TTErrMsg"), and the browser is redirected to the shared
    ''' error page, so the handler never rethrows.
    ''' </summary>
    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

   
#Region "GetIt Button"
    ''' <summary>
    ''' Runs FnGetIt with the same publish, store-message and redirect handling as the other button
    ''' handlers on this page.
    ''' </summary>
    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try

            FnGetIt()


        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Handles the hidden-button postback that follows a message box: the checks run in order, with
    ''' the override retry and the navigate-up path each exiting early, then an event flag is
    ''' consumed or the previous toolbar state is restored.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick

        Try
            Dim blnGoFurther As Boolean = False
            Dim HdnErrMsgvalue_Value As String = HdnErrMsgvalue.Value
            ' "Y" means the user accepted the message; the pending action is re-run with
            ' blnAllowOverride only when the returned message holds a BRExceptions type. And does
            ' not short-circuit, so FnIsMsgTypeExist is called even when the value is not "Y".
            If HdnErrMsgvalue_Value = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then

                blnAllowOverride = True

                ' Puts the operation tag back to the action that was pending before the message,
                ' so FnToolbarActions repeats that action with the override in force.
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)

                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' Clearing the hidden value stops a later postback from taking the override path a
                ' second time.
                HdnErrMsgvalue.Value = ""
                Exit Sub
            End If
            ' IsFromPostBack "True" means the message was raised while leaving the screen, so
            ' navigation goes up, and this screen's stored entity collection and field dataset are
            ' dropped.
            If ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                ' On a child page, the session records that the up button caused the navigation.
                If IsChildPage Then
                    Session("BtnTriggered") = "BtnUp"
                End If

                ViewState("IsFromPostBack") = "False"
                Dim strScrID As String

                strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)


                ' These keys match AsgnEntColintoStorage and AsgnDsfldsintoSession; once they are
                ' cleared, GetEntColFrmStorage falls back to procInitEntVar on the next visit.
                Session(strScrID & "EntColl") = Nothing

                Session(strScrID & "Dsflds") = Nothing
                Exit Sub
            End If

            ' IsFromEvent may carry "flag#controlId"; the flag is kept and focus moves to the
            ' control. For example, "True#txtAmt" stores "True" and focuses txtAmt, while a value
            ' without "#" is stored unchanged.
            If Not IsNothing(ViewState("IsFromEvent")) Then
                Dim StrFromEvent() As String = ViewState("IsFromEvent").Split("#")
                Select Case StrFromEvent.Length
                    Case 0
                        ViewState("IsFromEvent") = "False"
                    Case 1
                        ViewState("IsFromEvent") = StrFromEvent(0)
                    Case 2
                        ViewState("IsFromEvent") = StrFromEvent(0)
                        SetFocus(StrFromEvent(1))
                End Select

            End If
            ' For a cancel ("C") answered to a Process-type message, "N" means the user declined,
            ' so the cancel goes ahead below. Otherwise a page with a child page keeps the current
            ' operation tag in OprtnTagTemp and switches the pending action to "M".
            If ViewState("IsFromEvent") <> "True" Then
                If ToolTxt.Value = "C" Then
                    If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                        If HdnErrMsgvalue_Value = "N" Then
                            blnGoFurther = True
                        ElseIf blnHasChildPage Then
                            ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            ViewState("PreTBAction") = "M"
                        End If
                    End If
                End If

                ' Data is reloaded before the toolbar state is reapplied, so the restored action
                ' works on the current values.
                FnRetriveFromDs()

                ' "Z" is the same neutral operation tag procInitEntVar starts with; a declined
                ' cancel resets to it before ProcCancelAction, and a view-type screen (SCRTYP "V")
                ' left in action "V" is reset and its toolbar reapplied.
                If blnGoFurther Then
                    ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                ElseIf (StrScrType = "V" And ViewState("PreTBAction") = "V") Then
                    ViewState("PreTBAction") = "Z"
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    FnToolbarActions(ViewState("PreTBAction"), True)

                End If
                ' Whichever branch ran, the entity operation tag, the client toolbar field and the
                ' modified status are resynced to PreTBAction so that browser and server agree.
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ToolTxt.Value = ViewState("PreTBAction")
                FnRecModifyStatus(True)
                FnChangeToPreTBAction()

            Else
                ' A postback that came from a field event only clears the flag and leaves the
                ' toolbar state alone.
                ViewState("IsFromEvent") = "False"
                Exit Sub
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#Region "Page Unload"
    ''' <summary>
    ''' Only page-level fields are released here; the session copies written by
    ''' AsgnEntColintoStorage and AsgnDsfldsintoSession stay in place. Assigning Nothing to a
    ''' Boolean in VB sets it to False.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Unload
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
#Region "Init Entity Collection"
    ''' <summary>
    ''' Builds ColnEntVar as an array of Collections indexed by enumColnEntVar, each holding its
    ''' value under key "INNERTEXT" and its own name under "NAME". Values come from the login data
    ''' in Session, from the hidden page header, or start empty. The array is sized from
    ''' enumColnEntVar.Cnt, so any member that gets no assignment here stays Nothing.
    ''' </summary>
    Private Sub procInitEntVar()

        Try
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1) 'Change this for changing the number of columns

            ColnEntVar(enumColnEntVar.evUsrId) = New Collection() 'UsrId 
            ' Collection.Add takes the item first and the key second, which is why the session
            ' value precedes "INNERTEXT".
            ColnEntVar(enumColnEntVar.evUsrId).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrId).Add("evUsrId", "NAME")

            ColnEntVar(enumColnEntVar.evJobRole) = New Collection()   'JobRole
            ColnEntVar(enumColnEntVar.evJobRole).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evJobRole).Add("evJobRole", "NAME")

            ColnEntVar(enumColnEntVar.evLogDt) = New Collection() 'LogDt
            ColnEntVar(enumColnEntVar.evLogDt).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evLogDt).Add("evLogDt", "NAME")

            ColnEntVar(enumColnEntVar.evLogTime) = New Collection() 'LogTime
            ColnEntVar(enumColnEntVar.evLogTime).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evLogTime).Add("evLogTime", "NAME")

            ColnEntVar(enumColnEntVar.evMnuId) = New Collection()
            ' Menu id, screen id and access rights are read from the hidden header value rather
            ' than from Session, so they belong to this screen.
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")

            ColnEntVar(enumColnEntVar.evScrId) = New Collection()
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")

            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection()
            ' "Z" is the starting operation tag, and the message handler resets to it after a
            ' cancel or a view action.
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("Z", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("evOprtnTag", "NAME")

            ColnEntVar(enumColnEntVar.evRecStatus) = New Collection()
            ColnEntVar(enumColnEntVar.evRecStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecStatus).Add("evRecStatus", "NAME")

            ColnEntVar(enumColnEntVar.evTaskName) = New Collection()
            ColnEntVar(enumColnEntVar.evTaskName).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evTaskName).Add("evTaskName", "NAME")

            ColnEntVar(enumColnEntVar.evBrId) = New Collection() 'Bank Id 
            ColnEntVar(enumColnEntVar.evBrId).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrId).Add("evBrId", "NAME")

            ColnEntVar(enumColnEntVar.evBrName) = New Collection() 'BkName
            ColnEntVar(enumColnEntVar.evBrName).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrName).Add("evBrName", "NAME")

            ColnEntVar(enumColnEntVar.evBusnsDt) = New Collection() 'BusnsDt
            ColnEntVar(enumColnEntVar.evBusnsDt).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBusnsDt).Add("evBusnsDt", "NAME")

            ColnEntVar(enumColnEntVar.evBrCyId) = New Collection() 'BankCyId
            ColnEntVar(enumColnEntVar.evBrCyId).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrCyId).Add("evBrCyId", "NAME")

            ColnEntVar(enumColnEntVar.evBrDefLangId) = New Collection() 'BankLangId
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add("evBrDefLangId", "NAME")

            ColnEntVar(enumColnEntVar.evAccessRights) = New Collection() 'AccessRights
            ColnEntVar(enumColnEntVar.evAccessRights).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evAccessRights).Add("evAccessRights", "NAME")

            ColnEntVar(enumColnEntVar.evDateTime) = New Collection() 'Date Time
            ColnEntVar(enumColnEntVar.evDateTime).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evDateTime).Add("evDateTime", "NAME")

            ColnEntVar(enumColnEntVar.evUsrBrwLang) = New Collection()
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add("evUsrBrwLang", "NAME")

            ColnEntVar(enumColnEntVar.evGenUniqueID) = New Collection() 'GenUniqueID
            ' The ASP.NET session id stays the same across postbacks in one session, so every
            ' request from that session gets the same value.
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add(CType(Session.SessionID, String), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add("evGenUniqueID", "NAME")

            'For Special OM interface
            ColnEntVar(enumColnEntVar.evOMSplValue) = New Collection() 'OM Special Value "P|A|C|G|W|F"
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("evOMSplValue", "NAME")

            ' For  OM Session Value
            ColnEntVar(enumColnEntVar.evOMSessionValue) = New Collection() 'OM Session Value 
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("evOMSessionValue", "NAME")

            ColnEntVar(enumColnEntVar.evCmpName) = New Collection() 'CmpName
            ColnEntVar(enumColnEntVar.evCmpName).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evCmpName).Add("evCmpName", "NAME")

            ColnEntVar(enumColnEntVar.evRecModifiedStatus) = New Collection() 'evRecModifiedStatus
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(enumColnEntVar.evModifiedBy) = New Collection() 'evModifiedBy
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("evModifiedBy", "NAME")

            ColnEntVar(enumColnEntVar.evModifiedDate) = New Collection() 'evModifiedDate
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("evModifiedDate", "NAME")
        Catch
            Throw
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Asks ObjOmMgr for the parent menu entry, passing a first argument made of screen id, user id
    ''' and time of day, so it differs on each call. The returned row is written into
    ''' HdnPageQryStrVal as MId|ScrId|MenuPath|AccessRights so FnRetPageHdnVal can read the target's
    ''' fields, the URL is built, and then the original value is restored.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dsMen As New DataSet
            Dim dtr As DataRow
            Dim strPath As String
            Dim strTmp As String
            Dim StrLnkcaption As String
            Dim strOMPath As String
            dsMen = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            ' When no row comes back, no script is registered and the page stays where it is.
            If dsMen.Tables.Count > 0 AndAlso dsMen.Tables(0).Rows.Count > 0 Then
                dtr = dsMen.Tables(0).Rows(0)
                strTmp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dtr("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtr("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtr("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtr("AccessRights"), "String").Trim
                strOMPath = FnChkDBNull(dtr("link"), "String").Trim
                StrLnkcaption = FnChkDBNull(dtr("MnuType"), "String").Trim


                ' An "M" entry uses its link unchanged. Any other entry gets the header fields
                ' appended; for example, link "X.aspx", access "RW", MId "10", ScrId "S1" and path
                ' "A>B" give "X.aspx?ACR=RW&MID=10&SCR=S1&MPT=A>B".
                If StrLnkcaption = "M" Then
                    strPath = strOMPath
                Else
                    strPath = (strOMPath + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If


                ' The restore is required: btnHdnErrMsg reads the screen id after ProcBtnUp to
                ' clear session keys, and without it the parent screen's keys would be cleared
                ' instead.
                HdnPageQryStrVal.Value = strTmp
                dtr = Nothing
                Dim link_Script As String
                link_Script = "<SCRIPT language='javascript'>FnLinkUp('" & strPath & "')</SCRIPT>"
                ' The startup script calls the client-side FnLinkUp with the built path once the
                ' page loads; the "UpMenu" key keeps it from being registered twice in one
                ' request.
                RegisterStartupScript("UpMenu", link_Script)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ProcBtnUp, but it uses FnGetTopMenuDetl for the top menu entry and registers
    ''' under "CloseMenu", so the two scripts never share a key.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim dsMen As New DataSet
            Dim dtr As DataRow
            Dim strPath As String
            Dim strTmp As String
            Dim StrLnkcaption As String
            Dim strOMPath As String
            dsMen = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If dsMen.Tables.Count > 0 AndAlso dsMen.Tables(0).Rows.Count > 0 Then
                dtr = dsMen.Tables(0).Rows(0)
                strTmp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dtr("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtr("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtr("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dtr("AccessRights"), "String").Trim
                strOMPath = FnChkDBNull(dtr("link"), "String").Trim
                StrLnkcaption = FnChkDBNull(dtr("MnuType"), "String").Trim

                If StrLnkcaption = "M" Then
                    strPath = strOMPath
                Else
                    strPath = (strOMPath + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS)) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If

                HdnPageQryStrVal.Value = strTmp
                dtr = Nothing
                Dim link_Script As String
                link_Script = "<SCRIPT language='javascript'>FnLinkUp('" & strPath & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", link_Script)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores ColnEntVar under the screen id plus "EntColl", so screens open in the same session
    ''' keep separate entity collections; both branches leave the same value under that key.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strScrID & "EntColl") Is Nothing Then
                Session.Add(strScrID & "EntColl", ColnEntVar)
            Else
                Session(strScrID & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the stored collection on postbacks. Values are taken fresh from Session through
    ''' procInitEntVar only when nothing is stored, that is, on first load or after btnHdnErrMsg has
    ''' cleared the key.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strScrID & "EntColl") Is Nothing Then
                ColnEntVar = Session(strScrID & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Keeps dsFlds for this screen under the screen id plus "Dsflds", using the same keying as the
    ''' entity collection.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(strScrID & "Dsflds") Is Nothing Then
                Session.Add(strScrID & "Dsflds", dsFlds)
            Else
                Session(strScrID & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' With nothing stored there is no fallback, so dsFlds keeps whatever value this page instance
    ''' already holds.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strScrID As String
            strScrID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(strScrID & "Dsflds") Is Nothing Then
                dsFlds = Session(strScrID & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets strlang from the user's browser language, falling back to the branch default; the error
    ''' handlers rely on it. It also shows the business and current dates, clears the modified
    ''' status, and reads SCRTYP, which btnHdnErrMsg compares with "V".
    ''' </summary>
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
