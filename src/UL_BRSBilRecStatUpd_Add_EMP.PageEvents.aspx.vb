Option Explicit On

#Region "Namespace"
#Region "System Default Namespace"
Imports System.Xml
Imports System.Data
#End Region

#Region "TH Defined Namespace"


Imports WELNONOFRW
Imports WELNONOFRW.FRW
Imports WELNONO.BRS_OM
Imports TTDateWeb

#End Region
#End Region


Partial Public Class UL_BRSBilRecStatUpd_Add_EMP
    Inherits System.Web.UI.Page

#Region "Page Controls"
#End Region

#Region " Web Form Designer Generated Code "


    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            '
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            '
            InitializeComponent()
        Catch Exp As Exception
            ' The message is kept in session because the redirect starts a new request, so page
            ' state does not carry over.
            FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region


#Region "Page level Variables"
#End Region


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try


            Dim s As String
            ' 3600000 ms is 60 minutes, after which the client calls FnSessionEnded.
            s = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & 3600000 & ")</script>"
            RegisterStartupScript("SessionExp", s)


            'Security and Session Check          
            If Session("evUsrId") = "" Then
                ' With no user id in session, only the login redirect script is registered and the
                ' rest of the page lifecycle work in this method is skipped.
                Dim strjvscpt As String
                strjvscpt = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strjvscpt)
                Exit Sub
            End If

            'Code added on 21-03-2011 to change the datagrid property to display the header without any paging/datarecords
            Hidden1.Value = CStr(datagrid1.AllowCustomPaging)
            ' The grid's AllowCustomPaging value is kept in Session("HdnGridValue") before the
            ' hidden field is reset to False.
            Session("HdnGridValue") = Hidden1.Value
            Hidden1.Value = CStr(False)

            'The Post Back check mostly gets False at the first time of page load
            If Not IsPostBack Then
                ' The grid is bound empty on first load, so only its header is shown before any
                ' data is loaded.
                datagrid1.DataBind()

                datagrid1.Visible = True
                'To find out whether current screen is a child page
                '(i.e). Gets Called When Page is loaded for the first Time
                FnVerifyChildPage()
                FnInitScrSessions()
            Else

                'Code added on 21-03-2011 to change the datagrid property to display the header without any paging/datarecords
                datagrid1.AllowCustomPaging = False
                datagrid1.Visible = True

                'Reading the Existing Value from View State and Storing it in hidden field to retain the Existing value
                IsChildPage = CType(ViewState("IsChildPage"), Boolean)

            End If

            FnGridProperty(1)

            'added to include grid values in Determinants
            Session("UNQID") = Session.SessionID
            Dim rtnval() As String
            'Security Checking    
            rtnval = objSecurity.FuncisMnuValid _
              (CType(Session("UNQID"), String), _
              CType(Session("evUsrId"), String), _
              FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), _
              Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, _
              CType(Session("evBrId"), String), _
              CType(Session("evJobRole"), String), StrErrMsg)


            ' Any result other than "-1" fails the menu check. The first time, the message page is
            ' shown and IsFromPostBack is set. On a later request carrying that flag, the page
            ' goes up to its parent instead.
            If rtnval(0) <> "-1" Then
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    Me.ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = rtnval(1)

                    FnShowMsgPage("PB", False)
                    Exit Sub
                End If
            End If
            ' evScrType is used once: it moves into ViewState and is cleared from session, so a
            ' later page does not pick up the same value.
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                Me.ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(Me.ViewState("ScrType"))
            End If

            'Get the User Entered Value's from Storage
            GetEntColFrmStorage()


            'Refresh the Session Variables to avoid unexpected values which are exsisting Previously
            ProcRefreshSessions()


            'Initializing of the Page Controls and Datasets
            If Not IsPostBack Then

                ' The parent button stays hidden unless this is a child page. The close button is
                ' hidden until the tag check below decides.
                If IsChildPage = False Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False
                'Creating the Instance of Dataset
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()
                StrXmlCaption = FnXMLforCaption()
                Dim XmlCaptn As New XmlDocument
                ' LoadXml throws on malformed caption XML, which ends in the error page redirect
                ' below.
                XmlCaptn.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(XmlCaptn)
                StrXmlCaption = XmlCaptn.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption

                ' Caption and schema go to ViewState so a postback restores them without
                ' rebuilding them.
                Me.ViewState("StrXmlCaption") = StrXmlCaption

                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema

                '/ Added for insert auditing
                objAudTrl.FnCallFrmUIInsertAudit(CType(Session("UNQID"), String), "Screen", CType(Session("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now().Date, Global_asax.DateFormat), "PageLoad")
                '/ Added for insert auditing

                Format(TTDUptoDate.Text, Global_asax.DateFormat)
                Format(TTDValuedt.Text, Global_asax.DateFormat)
                FnFillcombo(CBOInstrStat, "Stat")
                Format(TTDInstrStatDt.Text, Global_asax.DateFormat)
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then

                    ProcViewPgOpenAction()
                End If


                'Reading the current Command from Session and Executing in case of an Working Child Page
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The key is the child page id (hidden value, part 2) followed by
                        ' "PrntTlBarAXN". Page_PreRender removes it after this first load.
                        Dim strParentPgTBAXN As String = CType(Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN"), String)
                        ' With no stored parent action, this leaves Page_Load before the storage
                        ' calls at its end.
                        If strParentPgTBAXN = "" Then
                            Exit Sub
                        End If
                        FnChangeColValues("evOprtnTag", strParentPgTBAXN, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The dataset saved under the child id prefix is exposed as "Dsflds" for
                        ' the task and toolbar steps, then read back into dsFlds and removed.
                        Session("Dsflds") = Session("" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = CType(Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN"), String)
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = CType(Session.Item("Dsflds"), DataSet)
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If


                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    If IsChildPage = True Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        ''Gets the Session Variable from Parent Screen
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        ' An empty toolbar value is treated the same as "Z".
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then

                            ProcCancelAction()
                        End If
                    End If
                    'Function to Initialise the Default Values for the Controls on Page Load
                    Dim InitRtnVal As Object = FnPageInitFuncs()
                    ' In this check, "-1" means the initialisation functions succeeded.
                    If InitRtnVal <> "-1" Then
                        'Message for the Framework Error 
                        '-1 is returned by above functions only for framework errors, not for validation errors
                        Me.ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    'Dataset Retrieve for the Specified Record on old page
                    FnRetriveFromDs()
                    ' The current toolbar value is prefixed with a "#" separator, so "A" and "X"
                    ' give "A#X".
                    HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value

                    ' The task group set during this first load becomes the default for later
                    ' requests.
                    Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
                End If
            Else
                'Reading the Existing Value from View State And Assigning to PageLevel Variables
                StrDetXmlSchema = CType(Me.ViewState("StrDetXmlSchema"), String)
                StrXmlCaption = CType(Me.ViewState("StrXmlCaption"), String)

                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                'Reading Existing values from Hidden fields and assigning to Session Variables again
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Every path that reaches this point saves the entered values and dataset again, so
            ' the next request can read them back.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch Exp As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try


            Dim ChildPgId As String
            Dim s As String
            ChildPgId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
            ' On first load, the parent action and CALLED keys for this child id are cleared, so
            ' they apply to one load only.
            If Not IsPostBack Then
                If Not Session(ChildPgId & "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(ChildPgId & "PrntTlBarAXN")
                End If
                If Not Session(ChildPgId & "CALLED") Is Nothing Then
                    Session.Remove(ChildPgId & "CALLED")
                End If
            End If
            ' FnExecuteTask(True) runs only when no "ExecuteTask" script was registered earlier in
            ' this request, so the task script is not added twice.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            If Me.ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(CType(Me.ViewState("OMTaskGroup"), String), False)
            End If



            s = "<script language=JavaScript>"
            ' This is registered on every render, so the client's end-of-process handler runs
            ' after each round trip.
            s = s & "fnOnProcessEnd();<"
            s = s & "/script>"
            RegisterStartupScript("OnProcessEnd", s)

        Catch Exp As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#Region " ToolBar Button and Other ServerSide Events"


    Private Sub btnToolHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The toolbar value is trimmed so stray spaces from the client do not change which
            ' action runs.
            FnToolbarActions(ToolTxt.Value.Trim(), False)
        Catch Exp As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            'Function Call for Showing Information Message Page Which will trigger Hidden Button at Client Side
            btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
            Dim RtnValues As Object = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            ' Any result other than "-1" shows the message page instead of refreshing the UI.
            If RtnValues <> "-1" Then
                ''To Identify wheather Message Page is Called From Event
                Me.ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim(), False)

                ' Gets the OM task Group for respective command
                FnGetOMTaskGroup(dsFlds)

                Exit Sub
            Else
                'Dataset values Populated to UI
                FnRetriveFromDs()
                ''Assign the Session variables from OM
                FnAssgnSessValFrmOM()
                ' A non-empty special value from the task layer is sent to the browser as a
                ' startup script.
                If FnRtnColValue("evOMSplValue") <> "" Then
                    Dim sTrans As String
                    sTrans = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("btnHidden", sTrans)
                End If

                'Grid Properties


                If ToolTxt.Value.Trim() = "U" Then
                    FnGridApprove()

                End If
            End If
        Catch Exp As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            Dim strErrMsgVal As String = HdnErrMsgvalue.Value
            HdnErrMsgvalue.Value = "-1"


            If strErrMsgVal = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                ' The toolbar action code is passed trimmed, as in the other toolbar handlers.
                FnGHUToolBarAction(ToolTxt.Value.Trim(), False)
            End If
        Catch Exp As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ' ProcBtnUp runs first. BtnTriggered is then read by Page_Load on the next first load,
            ' which replays the parent's toolbar action.
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch Exp As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch Exp As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try

            'if get it move button clicked this method is called
            FnGetIt()
        Catch Exp As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


#End Region

End Class
