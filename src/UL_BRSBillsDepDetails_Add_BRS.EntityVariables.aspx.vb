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

        ' Handles the postback from the hidden message button. HdnErrMsgvalue carries the user's
        ' answer to the last message. ViewState flags then pick one of three paths: an override
        ' retry, a move up one menu level, or restoring the screen to its saved toolbar action.
        Try
            Dim blnResult As Boolean = False
            Dim strResult As String
            Dim IsFromEvent() As String
            strResult = HdnErrMsgvalue.Value

            ' And, not AndAlso, is used here, so FnIsMsgTypeExist runs even when the answer is not
            ' "Y". On "Y" with a BRExceptions message, blnAllowOverride is raised, evOprtnTag is
            ' reset to the saved PreTBAction, and the current toolbar action runs again.
            If strResult = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) = True Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' The answer is emptied so a later postback does not replay the override.
                HdnErrMsgvalue.Value = ""
            ElseIf (ViewState("IsFromPostBack") = "True") Then
                ProcBtnUp()

                ' Only child pages record in Session that the up button fired.
                If IsChildPage = True Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                ViewState("IsFromPostBack") = "False"
                Dim temp As String
                ' ProcBtnUp puts HdnPageQryStrVal back before it returns, so temp holds this
                ' screen's ID, not the upper menu's. With the EntColl and Dsflds entries removed,
                ' the next GetEntColFrmStorage rebuilds the collection through procInitEntVar, and
                ' GetDsfldsFrmSession has nothing to load.
                temp = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
                Session(temp & "EntColl") = Nothing
                Session(temp & "Dsflds") = Nothing
                Exit Sub
            Else

                If Not IsNothing(ViewState("IsFromEvent")) Then
                    ' IsFromEvent holds either "flag" or "flag#control". For "True#txtAmt", the
                    ' flag becomes "True" and SetFocus queues focus on txtAmt. SetFocus emits only
                    ' the first focus script registered in a request.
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

                ' When the message did not come from a field event, the screen goes back to the
                ' toolbar action saved in PreTBAction.
                If ViewState("IsFromEvent") <> "True" Then

                    If ToolTxt.Value = "C" Then
                        ' This applies only when ToolTxt is "C" and the message is of type
                        ' Process. An answer of "N" marks the screen for cancel. Otherwise, on a
                        ' page with a child page, the current operation tag is kept in
                        ' OprtnTagTemp and PreTBAction becomes "M".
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

                    ' On the cancel path, PreTBAction is set to "Z" before ProcCancelAction wipes
                    ' the fields, status cells and dataset. The restore steps that follow then
                    ' write "Z" into both evOprtnTag and ToolTxt.
                    If blnResult = True Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then 'View screen requery
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If

                    ' Whichever path ran, evOprtnTag and ToolTxt both end as PreTBAction, so the
                    ' next toolbar postback starts from that action. FnChangeToPreTBAction then
                    ' registers the client toolbar build script again for the screen type.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True) ' Add Modifystatus values
                    FnChangeToPreTBAction()
                Else
                    ' Resetting the flag to "False" means only one message postback is treated as
                    ' coming from an event.
                    ViewState("IsFromEvent") = "False"
                End If

            End If

        Catch ex As Exception
            ' Any failure is published and turned into a message stored in Session("TTErrMsg"),
            ' and then the browser is sent to the shared error page. Err.Number and
            ' Err.Description are filled from the caught exception by the Visual Basic Err object.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    'This Event handler is used to finish the connection of the code.
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        ' Runs at the end of each request and drops the page's references and flags. Objects also
        ' placed in Session, such as ColnEntVar and dsFlds by AsgnEntColintoStorage and
        ' AsgnDsfldsintoSession, stay reachable through Session.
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

    ''' <summary>
    ''' Builds the entity collection with one Collection per enumColnEntVar index. Each holds the
    ''' entity's value under the key "INNERTEXT" and its name under the key "NAME".
    ''' </summary>
    Private Sub procInitEntVar()

        Try
            ' The array's upper bound is Cnt - 1, so every entry assigned below needs an enum
            ' value lower than Cnt.
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1)

            '0.
            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ' Collection.Add takes the item first and the key second. Adding the same key twice to
            ' one Collection throws, so each slot gets exactly these two keys.
            ColnEntVar(enumColnEntVar.evUsrId).Add(Session("evUsrId"), "INNERTEXT")
            'following line should be the same as the first parameter of Session("evXXX") in Session Storage
            ColnEntVar(enumColnEntVar.evUsrId).Add("evUsrId", "NAME")


            '1.
            ColnEntVar(enumColnEntVar.evJobRole) = New Collection
            ColnEntVar(enumColnEntVar.evJobRole).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evJobRole).Add("evJobRole", "NAME")

            '2.
            ColnEntVar(enumColnEntVar.evLogDt) = New Collection
            ColnEntVar(enumColnEntVar.evLogDt).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evLogDt).Add("evLogDt", "NAME")


            '3.
            ColnEntVar(enumColnEntVar.evLogTime) = New Collection
            ColnEntVar(enumColnEntVar.evLogTime).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evLogTime).Add("evLogTime", "NAME")

            '4.
            ColnEntVar(enumColnEntVar.evMnuId) = New Collection
            ' Menu, screen and access-rights values come from the hidden query-string field, not
            ' from Session, so they follow the screen currently loaded.
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")

            '5.
            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")


            '6.
            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' evOprtnTag starts at "Z". evRecStatus, evTaskName and the modified-status entries
            ' start empty and are filled later through FnChangeColValues.
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("Z", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("evOprtnTag", "NAME")


            '7.
            ColnEntVar(enumColnEntVar.evRecStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecStatus).Add("evRecStatus", "NAME")


            '8.
            ColnEntVar(enumColnEntVar.evTaskName) = New Collection
            ColnEntVar(enumColnEntVar.evTaskName).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evTaskName).Add("evTaskName", "NAME")

            '9.
            ColnEntVar(enumColnEntVar.evBrId) = New Collection
            ColnEntVar(enumColnEntVar.evBrId).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrId).Add("evBrId", "NAME")

            '10.
            ColnEntVar(enumColnEntVar.evBrName) = New Collection
            ColnEntVar(enumColnEntVar.evBrName).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrName).Add("evBrName", "NAME")

            '11.
            ColnEntVar(enumColnEntVar.evBusnsDt) = New Collection
            ColnEntVar(enumColnEntVar.evBusnsDt).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBusnsDt).Add("evBusnsDt", "NAME")

            '12.
            ColnEntVar(enumColnEntVar.evBrCyId) = New Collection
            ColnEntVar(enumColnEntVar.evBrCyId).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrCyId).Add("evBrCyId", "NAME")

            '13.
            ColnEntVar(enumColnEntVar.evBrDefLangId) = New Collection
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add("evBrDefLangId", "NAME")

            '14.
            ColnEntVar(enumColnEntVar.evAccessRights) = New Collection
            ColnEntVar(enumColnEntVar.evAccessRights).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evAccessRights).Add("evAccessRights", "NAME")

            '15.
            ColnEntVar(enumColnEntVar.evDateTime) = New Collection
            ColnEntVar(enumColnEntVar.evDateTime).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evDateTime).Add("evDateTime", "NAME")

            '16. evUsrBrwLang
            ColnEntVar(enumColnEntVar.evUsrBrwLang) = New Collection
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add("evUsrBrwLang", "NAME")

            '17 GUID.
            ColnEntVar(enumColnEntVar.evGenUniqueID) = New Collection
            ' Session.SessionID is the same for every screen in one browser session, so this value
            ' does not tell two screens apart.
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add("evGenUniqueID", "NAME")

            '18
            ColnEntVar(enumColnEntVar.evOMSplValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("evOMSplValue", "NAME")
            '19
            ColnEntVar(enumColnEntVar.evOMSessionValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("evOMSessionValue", "NAME")
            '20
            ColnEntVar(enumColnEntVar.evCmpName) = New Collection
            ColnEntVar(enumColnEntVar.evCmpName).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(enumColnEntVar.evCmpName).Add("evCmpName", "NAME")

            '21
            ColnEntVar(enumColnEntVar.evRecModifiedStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("evRecModifiedStatus", "NAME")
            '22
            ColnEntVar(enumColnEntVar.evModifiedBy) = New Collection
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("evModifiedBy", "NAME")
            '23
            ColnEntVar(enumColnEntVar.evModifiedDate) = New Collection
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("", "INNERTEXT")
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("evModifiedDate", "NAME")

        Catch
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Finds the menu one level above this screen and registers a script that calls the client
    ''' FnLinkUp with its link. If the lookup returns no table or no rows, nothing is registered.
    ''' </summary>
    Private Sub ProcBtnUp()

        Try
            Dim ds As New DataSet
            Dim sRecLink As String
            Dim sDispLink As String
            Dim MnuCode As String
            Dim curRow As DataRow
            Dim temp As String

            ' The first argument joins the screen ID, the user ID and the time of day, for example
            ' "10:15:30.5000000", so repeated calls pass different values.
            ds = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                curRow = ds.Tables(0).Rows(0)
                ' HdnPageQryStrVal is overwritten for a moment with the target row's
                ' MId|ScrId|MenuPath|AccessRights, so FnRetPageHdnVal reads the target's parts. It
                ' is restored from temp afterwards. For MId "M1", ScrId "S2", MenuPath "P" and
                ' AccessRights "A", the field reads "M1|S2|P|A".
                temp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(curRow("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(curRow("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(curRow("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(curRow("AccessRights"), "String").Trim()

                sRecLink = FnChkDBNull(curRow("link"), "String").Trim()
                MnuCode = FnChkDBNull(curRow("MnuType"), "String").Trim()
                ' A row of menu type "M" uses its link as it is. Any other type gets the four
                ' values as query parameters, so link "x.aspx" becomes
                ' "x.aspx?ACR=A&MID=M1&SCR=S2&MPT=P".
                If MnuCode = "M" Then
                    sDispLink = sRecLink
                Else
                    sDispLink = sRecLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                End If
                ' Restoring the field here keeps the screen's own identity for later steps, such
                ' as the session clean-up in the message handler.
                HdnPageQryStrVal.Value = temp
                curRow = Nothing
                Dim strScript As String

                ' sDispLink is placed inside the single-quoted script argument exactly as built.
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" & sDispLink & "')</SCRIPT>"
                Page.RegisterStartupScript("UpMenu", strScript)
            End If
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same steps as ProcBtnUp, but asks for the top menu and registers under
    ''' "CloseMenu". Because the keys differ, an up script and a close script can both be emitted in
    ''' one request.
    ''' </summary>
    Private Sub ProcBtnClose()

        Try
            Dim ds As New DataSet
            Dim sRecLink As String
            Dim sDispLink As String
            Dim MnuCode As String
            Dim curRow As DataRow
            Dim temp As String

            ds = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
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
                    sDispLink = sRecLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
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

    ''' <summary>
    ''' Stores the entity collection under the screen ID + "EntColl", so each screen in the session
    ''' keeps its own. Both branches leave the same value stored.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try

            Dim currscrid As String
            currscrid = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Session(currscrid & "EntColl") Is Nothing Then
                Session.Add(currscrid & "EntColl", ColnEntVar)
            Else
                Session(currscrid & "EntColl") = ColnEntVar
            End If

        Catch
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Reads the collection back for this screen. If none is stored, for example after the message
    ''' handler removed it, procInitEntVar builds a fresh one from Session and the hidden field.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try

            Dim currscrid As String
            currscrid = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            If Session(currscrid & "EntColl") Is Nothing Then
                procInitEntVar()
            Else
                ColnEntVar = Session(currscrid & "EntColl")
            End If
        Catch
            Throw
        End Try


    End Sub
    ''' <summary>
    ''' Stores dsFlds under the screen ID + "Dsflds". ProcMainPgOpenAction calls this and
    ''' AsgnEntColintoStorage before it opens the view.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim currscrid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            If Session(currscrid & "Dsflds") Is Nothing Then
                Session.Add(currscrid & "Dsflds", dsFlds)
            Else
                Session(currscrid & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' With no stored dataset, dsFlds keeps whatever it held before.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim currscrid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            If Not Session(currscrid & "Dsflds") Is Nothing Then
                dsFlds = Session(currscrid & "Dsflds")
            End If
        Catch
            Throw
        End Try

    End Sub
    Private Sub ProcRefreshSessions()
        Try
            ' The user's browser language wins, and the branch default is used only when
            ' evUsrBrwLang is Nothing. An empty string is not Nothing, so an empty value is still
            ' taken.
            If Not IsNothing(Session("evUsrBrwLang")) = True Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            tdBusDt.InnerText = Session("evBusnsDt")
            ' The server date is converted to text by the current culture.
            sbDatePnl.InnerText = Now.Date


            FnRecModifyStatus(False)
            ' StrScrType is read again on each refresh. The message handler compares it with "V"
            ' to decide on the view requery.
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Fills the page header from the hidden field and Session. Nothing here changes the stored
    ''' entity values.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
            ' The bank and branch names are joined with "-". A missing Session value is Nothing,
            ' which & treats as empty, so the cell then starts or ends with the dash.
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
