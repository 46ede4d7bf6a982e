#Region " Imports "
Imports System.Xml
Imports System.Data
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Globalization.DateTimeFormatInfo
Imports System.Web.UI

Imports WELNONOFRW
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONO.DAL_WELNONO
Imports WELNONO.BRS_OM
#End Region

Partial Public Class UL_BRS_BillsPayStatUpd_Add
    Inherits System.Web.UI.Page


#Region " Page Variables "

#End Region

#Region " Private Sub/Functions "

    ''' <summary>
    ''' The error handling is the same in every handler here. The failure is published, turned into
    ''' a message for strlang in Session("TTErrMsg"), and the user is sent to the shared error page.
    ''' Err.Number and Err.Description hold the caught exception's values because entering a Visual
    ''' Basic Catch fills the Err object.
    ''' </summary>
    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch Ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Ex) ''Publish exception using ExceptionManager 
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Runs FnGetIt, with failures sent to the shared error page in the same way as the Close
    ''' handler.
    ''' </summary>
    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch Ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Ex) ''Publish exception using ExceptionManager 
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' HdnErrMsgvalue carries the user's answer to a returned message, compared below as "Y" or
    ''' "N". ViewState("StrRtnErrMsg") holds the message text that is checked for a message type.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        ''Purpose:   To Populate Errors 
        Try
            Dim StrMsgModifyStatus As String
            Dim blnDelete As Boolean = False
            Dim strSrId As String

            Dim strVal() As String
            StrMsgModifyStatus = HdnErrMsgvalue.Value
            ' When the answer is "Y" and the message contains a BRExceptions type, the earlier
            ' toolbar action in ToolTxt is run again with blnAllowOverride set. Both strings are
            ' uppercased, so case does not affect the match.
            If StrMsgModifyStatus = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", CStr(ViewState("PreTBAction")), False)
                FnToolbarActions(CStr(ToolTxt.Value.Trim), True)
                ' The answer is cleared so that a later postback does not replay the override.
                HdnErrMsgvalue.Value = ""
            Else
                ' The IsFromPostBack path moves up a menu, then resets the flag. It also removes
                ' this screen's stored entity collection and dataset, so GetEntColFrmStorage
                ' rebuilds through procInitEntVar and GetDsfldsFrmSession finds nothing next time.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage = True Then
                        ' Only a child page records the Up action in Session("BtnTriggered").
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    ViewState("IsFromPostBack") = "False"
                    strSrId = CStr(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID))
                    Session(strSrId & "EntColl") = Nothing
                    Session(strSrId & "Dsflds") = Nothing
                    Exit Sub

                ElseIf Not IsNothing(ViewState("IsFromEvent")) Then
                    ' IsFromEvent may carry a control id after "#". For example,
                    ' "True#CBOInstrStat" becomes "True" and focus moves to CBOInstrStat, while
                    ' "True" alone stays "True". A value with two or more "#" splits into three or
                    ' more parts, matches no case and is kept whole.
                    strVal = ViewState("IsFromEvent").Split("#")
                    Select Case strVal.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = CType(strVal(0), String)
                        Case 2
                            ViewState("IsFromEvent") = CType(strVal(0), String)
                            SetFocus(strVal(1))
                    End Select
                End If
                ' Unless the event flag is "True", the page state is restored below. When it is
                ' "True", the flag is set back to "False", so it applies to one postback only.
                If ViewState("IsFromEvent") <> "True" Then
                    ' For a cancel ("C") that returned a Process message, an answer of "N" takes
                    ' the delete path. Any other answer, on a page with a child page, saves the
                    ' current operation tag in ViewState("OprtnTagTemp") and continues in modify
                    ' mode "M".
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("Process")) Then
                            If StrMsgModifyStatus = "N" Then
                                blnDelete = True
                            Else
                                If blnHasChildPage = True Then
                                    ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                    ViewState("PreTBAction") = "M"
                                End If
                            End If
                        End If
                    End If
                    ' The controls are refilled from dsFlds before the cancel or toolbar code
                    ' runs, so that code works on the stored values.
                    FnRetriveFromDs()
                    If blnDelete = True Then
                        ViewState("PreTBAction") = "Z"
                        ' PreTBAction is set to "Z" before ProcCancelAction runs, and the lines
                        ' after this block copy that "Z" into evOprtnTag and ToolTxt.
                        ProcCancelAction()
                    Else
                        ' On a view screen (SCRTYP "V", read in ProcRefreshSessions), returning
                        ' from a "V" action switches the page to "Z" and runs that toolbar action
                        ' at once.
                        If StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                            ViewState("PreTBAction") = "Z"
                            FnChangeColValues("evOprtnTag", CStr(ViewState("PreTBAction")), False)
                            FnToolbarActions(CStr(ViewState("PreTBAction")), True)
                        End If
                    End If

                    ' On every path through this branch, evOprtnTag and ToolTxt end equal to
                    ' PreTBAction before FnRecModifyStatus(True) and FnChangeToPreTBAction run.
                    ' For example, the delete path leaves both at "Z".
                    FnChangeColValues("evOprtnTag", CStr(ViewState("PreTBAction")), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If
            End If

        Catch Ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Ex) ''Publish exception using ExceptionManager 
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Drops the page's references at the end of the request. For value-typed fields, assigning
    ''' Nothing gives the type's default, so a Boolean becomes False.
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
        Catch Ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Ex) ''Publish exception using ExceptionManager 
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")

        End Try
    End Sub

    ''' <summary>
    ''' Builds ColnEntVar with one Collection per enumColnEntVar index. Each Collection holds two
    ''' items: the value under the key "INNERTEXT" and the variable's own name under "NAME".
    ''' FnRtnColValue and FnChangeColValues are called with these names, such as "evOprtnTag". The
    ''' values come from Session, from the page header in HdnPageQryStrVal, or from the fixed
    ''' starting values below.
    ''' </summary>
    Private Sub procInitEntVar()

        Try
            ' ReDim without Preserve replaces any earlier array, giving indexes 0 to Cnt - 1.
            ReDim ColnEntVar(enumColnEntVar.Cnt - 1) ''number of fields in the page
            ColnEntVar(enumColnEntVar.evUsrId) = New Collection
            ColnEntVar(enumColnEntVar.evUsrId).Add(Session("evUsrId"), "INNERTEXT") ''UserId
            ColnEntVar(enumColnEntVar.evUsrId).Add("evUsrId", "NAME")

            ColnEntVar(enumColnEntVar.evJobRole) = New Collection
            ColnEntVar(enumColnEntVar.evJobRole).Add(Session("evJobRole"), "INNERTEXT") ''UserRole
            ColnEntVar(enumColnEntVar.evJobRole).Add("evJobRole", "NAME")

            ColnEntVar(enumColnEntVar.evLogDt) = New Collection
            ColnEntVar(enumColnEntVar.evLogDt).Add(Session("evLogDt"), "INNERTEXT") ''LoginDate
            ColnEntVar(enumColnEntVar.evLogDt).Add("evLogDt", "NAME")

            ColnEntVar(enumColnEntVar.evLogTime) = New Collection
            ColnEntVar(enumColnEntVar.evLogTime).Add(Session("evLogTime"), "INNERTEXT") ''LoginTime
            ColnEntVar(enumColnEntVar.evLogTime).Add("evLogTime", "NAME")

            ColnEntVar(enumColnEntVar.evMnuId) = New Collection
            ' The menu id, screen id and access rights are read from the page header string, not
            ' from Session, so they follow the current page.
            ColnEntVar(enumColnEntVar.evMnuId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT") ''Module Id
            ColnEntVar(enumColnEntVar.evMnuId).Add("evMnuId", "NAME")


            ColnEntVar(enumColnEntVar.evScrId) = New Collection
            ColnEntVar(enumColnEntVar.evScrId).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT") ''Screen Id 
            ColnEntVar(enumColnEntVar.evScrId).Add("evScrId", "NAME")

            ColnEntVar(enumColnEntVar.evOprtnTag) = New Collection
            ' evOprtnTag starts at "Z", the same value btnHdnErrMsg_ServerClick sets before
            ' ProcCancelAction.
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("Z", "INNERTEXT") ''OprtnTag (either M,Z or V)
            ColnEntVar(enumColnEntVar.evOprtnTag).Add("evOprtnTag", "NAME")


            ColnEntVar(enumColnEntVar.evRecStatus) = New Collection
            ' These values start empty. FnRetriveFromDs shows evRecStatus and the three
            ' modified-by values in the status bar.
            ColnEntVar(enumColnEntVar.evRecStatus).Add("", "INNERTEXT") ''RecStatus
            ColnEntVar(enumColnEntVar.evRecStatus).Add("evRecStatus", "NAME")

            ColnEntVar(enumColnEntVar.evTaskName) = New Collection
            ColnEntVar(enumColnEntVar.evTaskName).Add("", "INNERTEXT") ''TaskName
            ColnEntVar(enumColnEntVar.evTaskName).Add("evTaskName", "NAME")

            ColnEntVar(enumColnEntVar.evBrId) = New Collection
            ColnEntVar(enumColnEntVar.evBrId).Add(Session("evBrId"), "INNERTEXT") ''Branch Id
            ColnEntVar(enumColnEntVar.evBrId).Add("evBrId", "NAME")

            ColnEntVar(enumColnEntVar.evBrName) = New Collection
            ColnEntVar(enumColnEntVar.evBrName).Add(Session("evBrName"), "INNERTEXT") ''Branch Name
            ColnEntVar(enumColnEntVar.evBrName).Add("evBrName", "NAME")

            ColnEntVar(enumColnEntVar.evBusnsDt) = New Collection
            ColnEntVar(enumColnEntVar.evBusnsDt).Add(Session("evBusnsDt"), "INNERTEXT") ''Business Date
            ColnEntVar(enumColnEntVar.evBusnsDt).Add("evBusnsDt", "NAME")

            ColnEntVar(enumColnEntVar.evBrCyId) = New Collection
            ColnEntVar(enumColnEntVar.evBrCyId).Add(Session("evBrCyId"), "INNERTEXT") ''Currency
            ColnEntVar(enumColnEntVar.evBrCyId).Add("evBrCyId", "NAME")

            ColnEntVar(enumColnEntVar.evBrDefLangId) = New Collection
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add(Session("evBrDefLangId"), "INNERTEXT") ''Branch Default Lang
            ColnEntVar(enumColnEntVar.evBrDefLangId).Add("evBrDefLangId", "NAME")

            ColnEntVar(enumColnEntVar.evAccessRights) = New Collection
            ColnEntVar(enumColnEntVar.evAccessRights).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT") ''Access Rights 
            ColnEntVar(enumColnEntVar.evAccessRights).Add("evAccessRights", "NAME")

            ColnEntVar(enumColnEntVar.evDateTime) = New Collection
            ColnEntVar(enumColnEntVar.evDateTime).Add(Session("evDateTime"), "INNERTEXT") ''DATE and Time
            ColnEntVar(enumColnEntVar.evDateTime).Add("evDateTime", "NAME")

            ColnEntVar(enumColnEntVar.evUsrBrwLang) = New Collection
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add(Session("evUsrBrwLang"), "INNERTEXT") ''Browser Language
            ColnEntVar(enumColnEntVar.evUsrBrwLang).Add("evUsrBrwLang", "NAME")

            ColnEntVar(enumColnEntVar.evGenUniqueID) = New Collection
            ' SessionID is the same for every page the browser opens in one session.
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add(Session.SessionID, "INNERTEXT") ''GenUniqueID
            ColnEntVar(enumColnEntVar.evGenUniqueID).Add("evGenUniqueID", "NAME")

            ColnEntVar(enumColnEntVar.evOMSplValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("", "INNERTEXT") ''Used only for OM_MainForm Manager to build link values
            ColnEntVar(enumColnEntVar.evOMSplValue).Add("evOMSplValue", "NAME")

            ColnEntVar(enumColnEntVar.evOMSessionValue) = New Collection
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("", "INNERTEXT") ''Used only for OM_MainForm Manager to build link values
            ColnEntVar(enumColnEntVar.evOMSessionValue).Add("evOMSessionValue", "NAME")

            ColnEntVar(enumColnEntVar.evCmpName) = New Collection
            ColnEntVar(enumColnEntVar.evCmpName).Add(Session("evCmpName"), "INNERTEXT") ''Company Name
            ColnEntVar(enumColnEntVar.evCmpName).Add("evCmpName", "NAME")




            ColnEntVar(enumColnEntVar.evRecModifiedStatus) = New Collection
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("", "INNERTEXT") ''DntCare
            ColnEntVar(enumColnEntVar.evRecModifiedStatus).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(enumColnEntVar.evModifiedBy) = New Collection
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("", "INNERTEXT") ''DntCare
            ColnEntVar(enumColnEntVar.evModifiedBy).Add("evModifiedBy", "NAME")

            ColnEntVar(enumColnEntVar.evModifiedDate) = New Collection
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("", "INNERTEXT") ''DntCare
            ColnEntVar(enumColnEntVar.evModifiedDate).Add("evModifiedDate", "NAME")
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Asks for the menu one level up and sends the browser there through a client script. Nothing
    ''' happens when no menu row comes back.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim ds As DataSet
        Dim strScrAction As String
        Dim resultPair As String
        Dim strType As String
        Dim objRow As DataRow
        Dim strSaveHdnPageQryStr As String
        Dim strReturn As String
        Dim strScrAction1 As String
        Try
            ds = New DataSet
            ' The first argument joins the screen id, the user id and the time of day, so it
            ' differs from call to call.
            ds = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                objRow = ds.Tables(0).Rows(0)
                ' The header is saved and then replaced with "MId|ScrId|MenuPath|AccessRights"
                ' built from the row, for example "M1|S2|P|R", so FnRetPageHdnVal reads the target
                ' menu's values. It is restored after the link is built.
                strSaveHdnPageQryStr = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(objRow("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(objRow("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(objRow("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(objRow("AccessRights"), "String").Trim
                strScrAction = FnChkDBNull(objRow("link"), "String").Trim
                strType = FnChkDBNull(objRow("MnuType"), "String").Trim
                ' A menu type "M" uses its link as it is. Any other type gets the ACR, MID, SCR
                ' and MPT query parameters from the target row.
                If strType = "M" Then
                    strReturn = strScrAction
                Else
                    strScrAction1 = strScrAction + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                    strReturn = strScrAction1
                End If
                HdnPageQryStrVal.Value = strSaveHdnPageQryStr
                objRow = Nothing
                ' FnLinkUp is called in the browser with the link. RegisterStartupScript adds a
                ' given key only once per request.
                resultPair = "<SCRIPT language='javascript'>FnLinkUp('" & strReturn & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", resultPair)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Works like ProcBtnUp, but reads the top menu through FnGetTopMenuDetl and registers its
    ''' script under "CloseMenu".
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim ds As DataSet
        Dim strScrAction As String
        Dim resultPair As String
        Dim strType As String
        Dim objRow As DataRow
        Dim strSaveHdnPageQryStr As String
        Dim strReturn As String
        Dim strScrAction1 As String
        Try
            ds = New DataSet
            ds = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Session("evUsrId"), Session("evJobRole"))
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                objRow = ds.Tables(0).Rows(0)
                strSaveHdnPageQryStr = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(objRow("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(objRow("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(objRow("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(objRow("AccessRights"), "String").Trim
                strScrAction = FnChkDBNull(objRow("link"), "String").Trim
                strType = FnChkDBNull(objRow("MnuType"), "String").Trim
                If strType = "M" Then
                    strReturn = strScrAction
                Else
                    strScrAction1 = strScrAction + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)
                    strReturn = strScrAction1
                End If
                HdnPageQryStrVal.Value = strSaveHdnPageQryStr

                objRow = Nothing
                resultPair = "<SCRIPT language='javascript'>FnLinkUp('" & strReturn & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", resultPair)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The collection is stored under the screen id plus "EntColl", so screens with different ids
    ''' keep separate copies. Both branches leave Session holding the current ColnEntVar reference.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()

        Dim strSrId As String

        Try
            strSrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            If Session(strSrId & "EntColl") Is Nothing Then
                Session.Add(strSrId & "EntColl", ColnEntVar)
            Else
                Session(strSrId & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' When nothing is stored for this screen, procInitEntVar builds a fresh collection instead.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Dim strSrId As String
        Try
            strSrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            If Not Session(strSrId & "EntColl") Is Nothing Then
                ColnEntVar = Session(strSrId & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores dsFlds under the screen id plus "Dsflds", the key that btnHdnErrMsg_ServerClick
    ''' clears on the Up path.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()

        Dim strSrId As String

        Try
            strSrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)

            If Session(strSrId & "Dsflds") Is Nothing Then
                Session.Add(strSrId & "Dsflds", dsFlds)
            Else
                Session(strSrId & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub GetDsfldsFrmSession()

        Dim strSrId As String

        Try
            strSrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)


            ' When nothing is stored, dsFlds keeps the value it already had.
            If Not Session(strSrId & "Dsflds") Is Nothing Then
                dsFlds = Session(strSrId & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the page's language, business date, date panel and screen type on each call.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            ' The browser language wins over the branch default. strlang then selects the captions
            ' and the error messages.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            tdBusDt.InnerText = Session("evBusnsDt")
            ' Now.Date is the server's local date, turned into text with the current culture.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            ' StrScrType is compared with "V" in btnHdnErrMsg_ServerClick.
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub

#End Region

End Class
