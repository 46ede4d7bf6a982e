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

    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnCancelWF As Boolean = False
            Dim strErrEvent As String
            Dim strScrId As String
            Dim arrRtnValues() As String
            strErrEvent = HdnErrMsgvalue.Value
            If strErrEvent = "Y" And FnIsMsgTypeExist(UCase(ViewState("StrRtnErrMsg")), UCase("BRExceptions")) = True Then
                'Error msgs exceeds a warning limit - allow override
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False) 'Change option tag to PreTBAction
                FnToolbarActions(ToolTxt.Value.Trim(), True)
                HdnErrMsgvalue.Value = ""
            ElseIf ViewState("IsFromPostBack") = "True" Then      'From Save Actions (ie: Save,Close,Authorize,Reverse..)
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
                If ViewState("IsFromEvent") <> "True" Then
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

                    FnRetriveFromDs()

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
                    FnChangeToPreTBAction()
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

    Private Sub procInitEntVar()
        'Page Load
        'Purpose: Initilize Entity Variables
        Try
            ColnEntVar = New Collection(23) {}

            'User Id
            ColnEntVar(0) = New Collection()
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(0).Add("evUsrId", "NAME")

            'Job Role
            ColnEntVar(1) = New Collection()
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")

            'Log Date
            ColnEntVar(2) = New Collection()
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")

            'Log Time
            ColnEntVar(3) = New Collection()
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")

            'Menu Id
            ColnEntVar(4) = New Collection()
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            'Screen Id
            ColnEntVar(5) = New Collection()
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            'Operation Tag
            ColnEntVar(6) = New Collection()
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")


            'Record Status
            ColnEntVar(7) = New Collection()
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")

            'Task Name
            ColnEntVar(8) = New Collection()
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")

            'Branch Id
            ColnEntVar(9) = New Collection()
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")

            'Branch Name
            ColnEntVar(10) = New Collection()
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")

            'Business Date
            ColnEntVar(11) = New Collection()
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            'Branch country Id
            ColnEntVar(12) = New Collection()
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")

            'Default language Id
            ColnEntVar(13) = New Collection()
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            'Access Rights
            ColnEntVar(14) = New Collection()
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.ACCESSRIGHTS), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            'Date Time
            ColnEntVar(15) = New Collection()
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            'User Browser Language 
            ColnEntVar(16) = New Collection()
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            'SessionId 
            ColnEntVar(17) = New Collection()
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            'OM Speical Value 
            ColnEntVar(18) = New Collection()
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            'OM Session Value
            ColnEntVar(19) = New Collection()
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            'Company Name
            ColnEntVar(20) = New Collection()
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(20).Add("evCmpName", "NAME")

            'OM - Record Modified Status
            ColnEntVar(21) = New Collection()
            ColnEntVar(21).Add("", "INNERTEXT")
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")

            'OM - Modified By
            ColnEntVar(22) = New Collection()
            ColnEntVar(22).Add("", "INNERTEXT")
            ColnEntVar(22).Add("evModifiedBy", "NAME")

            'OM - Modified Date
            ColnEntVar(23) = New Collection()
            ColnEntVar(23).Add("", "INNERTEXT")
            ColnEntVar(23).Add("evModifiedDate", "NAME")
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcBtnUp()
        Dim dsBtnUp As DataSet
        Dim dtRow As DataRow
        Dim StrParLnk, StrRtnLnk, StrMnuType, StrRtnFunc, strTemp As String

        Try
            dsBtnUp = New DataSet
            dsBtnUp = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, _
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
                RegisterStartupScript("UpMenu", StrRtnFunc)
            End If
        Catch
            Throw
        End Try
    End Sub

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

    Private Sub ProcRefreshSessions()
        Try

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

    Private Sub ProcAsgnEntValues()
        Try
            'Assign screen hdn variables - MenuID, Screen ID and Menu Path into relevant divs
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUPATH)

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
