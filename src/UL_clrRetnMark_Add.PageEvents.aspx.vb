#Region "Imports"

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.HttpRequest
Imports System.Web.UI.Page
Imports System.Web.HttpServerUtility
Imports System.Web.HttpServerUtility.UrlTokenEncode
Imports System.Web.HttpServerUtility.UrlTokenDecode
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.IO
Imports TTDateWeb
Imports System.Web.HttpApplicationState
Imports TTDataAccess.clsDataAccess
Imports System.Data.SqlClient
Imports WELNONOFRW.FRW.TTErrorHandler
Imports System.Configuration

#End Region

Partial Public Class UL_clrRetnMark_Add
	Inherits Page

#Region "Page Init"

	''' <summary>
	''' This routine is called by the Page framework to initialize the page
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
		Try
			'To initialize the controls contained in the page and set page based properties so that
			'View state will be available at a later point in the page
			InitializeComponent()
		Catch SysExcep As System.Exception
			ExceptionManager.Publish(SysExcep)

			Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, SysExcep)
			' Response.Redirect(url) ends the response, so nothing else runs after the error
			' is stored.
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

#End Region

#Region "Page Load"

	''' <summary>
	''' This routine is called by the Page framework when the page loads 
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		Try
			'This script block will execute the java script function on the client side where it calls
			'the function which will trigger the server side session end function
			Dim SessionExp As String
			' Session.Timeout is in minutes and setTimeout needs milliseconds. For example, 20
			' minutes gives 20 * 60 * 1000 = 1,200,000 ms, so the client fires FnSessionEnded
			' when the server session would expire.
			SessionExp = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
			RegisterStartupScript("SessionExp", SessionExp)

			'This condition will check whether the user clicked back button to comeback to same screen. In that case, if a new user logged into system.
			'The old user should not be allowed to continue. so rediect him to login screen
			If Session("evUsrId") = "" Then
				Dim CheckSess As String
				CheckSess = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
				RegisterStartupScript("Login", CheckSess)
				Exit Sub
			End If

			'If page is loaded first then populate the grid if any with records already in the
			If Not IsPostBack Then
				datagrid1.DataBind()
				datagrid1.Visible = True
				FnVerifyChildPage()
				FnInitScrSessions()
			Else
				'During postback, grid needs to show records from the current pagenumber. 
				datagrid1.AllowCustomPaging = False
				datagrid1.Visible = True
				'Retrieve the ChildPage from the viewstate variable back into the global variable
				IsChildPage = ViewState("IsChildPage")
			End If

			'UNIQUEID creation.
			Session("UNQID") = Session.SessionID
			'CALLING USER DEFINED FUNCTION FOR GENERATING MENU
			Dim arrMenuString() As String = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now().Date, Global_asax.DateFormat) + "  " + Now().TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
			'If the User is not authorized to write in this procedure then show notification message & Disable the Toolbar & Data entry fields
			If arrMenuString(0) <> "-1" Then
				'On IsPostBack it will clear the control,On First PostBack the Control variable will be blank. 
				'This condition is to run at the first PostBack
				If ViewState("IsFromPostBack") = "True" Then
					ProcBtnUp()
				Else
					'Setting the IsFromPostBack as True in view state so that the BtnUp Proc is not exe for 2 times
					ViewState.Item("IsFromPostBack") = "True"
					'Saving the Returning message in global variable so As to display it after clearing the page(on postback)
					StrRtnErrMsg = arrMenuString(1)
					Me.FnShowMsgPage("PB", False)
				End If
				' Leaving here skips the storage saves at the end of the method.
				Exit Sub
			End If

			'Get the TB trigger & save it in View State ,so as to retain it on page refresh and DD change
			If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
				'Using screen type define whether page is 1.AutoReversing  2.General Document
				ViewState("ScrType") = Trim(Session("evScrType"))
				' The screen type is kept in ViewState and the session copy is emptied, so
				' later screens do not inherit it.
				Session("evScrType") = ""
				HdnScrType.Value = Trim(ViewState("ScrType"))
			End If

			'Retriving the Collection from the storage before Retrives fields from database
			GetEntColFrmStorage()

			'REFRESHING THE SESSION TO BEGIN THE USER 
			ProcRefreshSessions()

			'To generate the current page xml ,entity collection in session
			'which have the list of entities and attributes for the page.
			If Not IsPostBack Then
				If IsChildPage = False Then
					BtnParent.Visible = False
				End If
				BtnClose.Visible = False

				'Check if page is not in modify mode(Query mode then only it will Initialise EntCollection
				'Beacause Here EntColl is equal to passed collection

				If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
					''Initialize the dataset for this Page
					FnInitDataset()
					''Initialize the entity variables for this Page
					procInitEntVar()
				Else
					''Retrieve the DsFlds dataset from the Session variable and save it to the ViewState
					GetDsfldsFrmSession()
				End If

				ProcAsgnEntValues()

				'To retrieve the caption xml
				StrXmlCaption = FnXMLforCaption()
				' The caption XML is parsed so resource captions can be applied, and is then
				' serialized again.
				Dim objXmlCap As New XmlDocument
				objXmlCap.LoadXml(StrXmlCaption)
				'To assign captions from resource file into xml
				ProcAsgnValToCaptn(objXmlCap)
				StrXmlCaption = objXmlCap.InnerXml

				'To save the caption xml into OMan object from which it will be read for form generation
				objOMan.ScrXmlCaption = StrXmlCaption
				'to save the Caption xml into the view state for preserving the value across postback
				ViewState("StrXmlCaption") = StrXmlCaption

				' Creating the schema for the grid
				StrDetXmlSchema = dsFlds.GetXmlSchema
				'to save the Xml schema for grid in OMan object from which it will be read for form generation
				objOMan.ScrXmlSchema = StrDetXmlSchema
				'to save the grid schema  into the view state for preserving the value across postback values
				ViewState("StrDetXmlSchema") = StrDetXmlSchema
				' The audit record is written once per screen open, not on postbacks.
				objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID), Format(Now().Date, Global_asax.DateFormat), "PageLoad")

				Dim ldatLodginDate As String = Format(TTDLodgementdate.Text, Global_asax.DateFormat)
				' Fills the clearing type and return reason lists before view mode can select
				' values in them.
				FnFillcombo(CBODescr, "CLRTYPE")
				Dim ldatReturnDate As String = Format(TTDReturnDate.Text, Global_asax.DateFormat)
				FnFillcombo(CBOReturnReason, "RETRES")
				If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
					ProcViewPgOpenAction()
				End If

				If Not Session("BtnTriggered") Is Nothing Then
					If Session("BtnTriggered") = "btnGetIt" Then
						' The trigger is removed before it is acted on, so it runs only once.
						Session.Remove("BtnTriggered")
						FnGetItAction()
					ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
						'Revoking the Session Variable after using it
						Session.Remove("BtnTriggered")
						'To Remove PrdntID from the Session
						Session.Remove("PrntIDs")
						' Parent-scoped keys are prefixed with the second part of the hidden
						' query value. With no saved parent toolbar action there is nothing to
						' restore, and the storage saves at the end are skipped.
						Dim strParentTlBarAXN As String = Session(Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
						If strParentTlBarAXN = "" Then
							Exit Sub
						End If
						FnChangeColValues("evOprtnTag", strParentTlBarAXN, False)
						GetEntColFrmStorage()
						GetDsfldsFrmSession()
						' The parent's dataset is staged in Session("Dsflds"). It is read back
						' into dsFlds after the toolbar action and then removed, so the second
						' FnRetriveFromDs reads the restored dataset.
						Session("Dsflds") = Session(Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "Dsflds")
						FnExecuteTask(False)
						FnRetriveFromDs()
						ToolTxt.Value = Session(Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) & "PrntTlBarAXN")
						FnToolbarActions(ToolTxt.Value, True)
						dsFlds = Session("Dsflds")
						Session.Remove("Dsflds")
						FnRetriveFromDs()
					End If
				End If

				If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
					'Resetting the Toolbar back to the PreTbAction(applicable when DD change is done)& Retaining the State of Field attributes
					If IsChildPage = True Then
						BtnParent.Visible = True
						Me.FnInitDataset()
						Me.FnRetSessionVar()
					Else
						BtnClose.Visible = True
						' An empty or "Z" toolbar value on a top-level screen starts in the
						' cancelled state.
						If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then ProcCancelAction()
					End If

					Dim arrValString As Object
					arrValString = Me.FnPageInitFuncs()
					'If the User is not authorized to write in this procedure then show notification message & Disable the Toolbar & Data entry fields
					If arrValString <> "-1" Then
						' Marks the no-rights state so the message handler and the next
						' Page_Load leave the screen through ProcBtnUp.
						ViewState.Item("IsFromPostBack") = "True"
						Me.FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
						Exit Sub
					End If
					FnRetriveFromDs()
					' The current toolbar value is put in front with a "#" separator, e.g. "M"
					' before "A#" gives "M#A#".
					HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
					'Maintaining the First Level Default OMTaskGroup for every DD Change on the same the Screen
					ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
				End If
			Else
				' On postback the caption and grid schema come from ViewState, because objOMan
				' reads them when the form is generated.
				StrDetXmlSchema = ViewState("StrDetXmlSchema")
				StrXmlCaption = ViewState("StrXmlCaption")
				objOMan.ScrXmlCaption = StrXmlCaption
				objOMan.ScrXmlSchema = StrDetXmlSchema

				'Retriving the Collection From the Session
				GetEntColFrmStorage()

				'Retrive RsDet from Session
				GetDsfldsFrmSession()
			End If
			'Here There should not be exit Sub because it susposed to be earlier part of page.
			AsgnEntColintoStorage()
			AsgnDsfldsintoSession()
		Catch SysExcep As System.Exception
			ExceptionManager.Publish(SysExcep)

			Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, SysExcep)
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

#End Region

#Region "Page PreRender"

	''' <summary>
	''' This routine is called by the Page framework before it renders the page's html
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
		Try
			Dim StrPrntSessId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
			'Revoke all the session variables once the page is rendered
			If Not IsPostBack Then
				' The parent's one-time keys are removed after the first render, so a later
				' refresh does not repeat the parent action.
				If Not Session(StrPrntSessId & "PrntTlBarAXN") Is Nothing Then Session.Remove(StrPrntSessId & "PrntTlBarAXN")
				If Not Session(StrPrntSessId & "CALLED") Is Nothing Then Session.Remove(StrPrntSessId & "CALLED")
			End If

			' FnExecuteTask is skipped if a script under the ExecuteTask key was already
			' registered during this request.
			If Not IsStartupScriptRegistered("ExecuteTask") Then
				FnExecuteTask(True)
			End If

			If ViewState("OMTaskGroup") <> Nothing Then
				ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
			End If

			Dim StrOnProcsEnd As String
			StrOnProcsEnd = "<script language=JavaScript>"
			' The pieces join into a plain "<script
			' language=JavaScript>fnOnProcessEnd();</script>" block.
			StrOnProcsEnd += "fnOnProcessEnd();<"
			StrOnProcsEnd += "/script>"
			RegisterStartupScript("OnProcessEnd", StrOnProcsEnd)
		Catch SysExcep As System.Exception
			ExceptionManager.Publish(SysExcep)

			Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, SysExcep)
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

#End Region

#Region "Hidden Control functions"

	''' <summary>
	''' This Hidden control is to handle the toolbar actions 
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
		Try
			FnToolbarActions(ToolTxt.Value.Trim(), False)
		Catch SysExcep As System.Exception
			ExceptionManager.Publish(SysExcep)

			Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, SysExcep)
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

	''' <summary>
	''' This Hidden control is to handle the User defined forms actions 
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
		Try
			btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
			Dim arrValString As Object
			arrValString = Me.FnUIEventRtnFuncs("btnHidden", "ServerClick")
			'If the User is not authorized to write in this procedure then show notification message & Disable the Toolbar & Data entry fields
			If arrValString <> "-1" Then
				' The "#" and control id let the message handler put focus back on this
				' button.
				ViewState.Item("IsFromEvent") = "True#btnHidden"
				Me.FnShowMsgPage(ToolTxt.Value.Trim(), False)
				FnGetOMTaskGroup(dsFlds)
				Exit Sub
			End If
			FnRetriveFromDs()
			FnAssgnSessValFrmOM()
			If FnRtnColValue("evOMSplValue") <> "" Then
				Dim strScriptBlk As String = FnRtnColValue("evOMSplValue") 'Retrieving the OMSplChanges
				RegisterStartupScript("btnHidden", strScriptBlk)
			End If
		Catch SysExcep As System.Exception
			ExceptionManager.Publish(SysExcep)

			Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, SysExcep)
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

	''' <summary>
	''' This Hidden control is to handle the Filter button action
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub BTNfilter_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNfilter.ServerClick
		Try
			btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
			Dim arrValString As Object
			arrValString = Me.FnUIEventRtnFuncs("BTNfilter", "ServerClick")
			'If the User is not authorized to write in this procedure then show notification message & Disable the Toolbar & Data entry fields
			If arrValString <> "-1" Then
				'Calling Clear Function to Clear the Controls on the Form
				FnClearCtls()
				ViewState.Item("IsFromEvent") = "True#BTNfilter"
				Me.FnShowMsgPage(ToolTxt.Value.Trim(), False)
				FnGetOMTaskGroup(dsFlds)
				Exit Sub
			End If
			FnRetriveFromDs()
			FnAssgnSessValFrmOM()
			ViewState("ClrKeyFlds") = False
			ViewState("ClrNonKeyFlds") = False
			FnShowNonKeyFlds(True, True)
			FnEnableBtnCtls(True)
			' When HDNDisableAll is "Y", the shown fields remain read-only even after
			' filtering.
			If HDNDisableAll.Value = "Y" Then
				FnEnableCtls(False)
				FnEnableSubCtls(False)
			End If
			If FnRtnColValue("evOMSplValue") <> "" Then
				Dim strScriptBlk As String = FnRtnColValue("evOMSplValue") 'Retrieving the OMSplChanges
				RegisterStartupScript("BTNfilter", strScriptBlk)
			End If
		Catch SysExcep As System.Exception
			ExceptionManager.Publish(SysExcep)

			Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, SysExcep)
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

	''' <summary>
	''' This Hidden control is to handle the Update button action
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub BTNupdate_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNupdate.ServerClick
		Try
			btnHidden.Attributes.Add("OnServerClick", "fnOnProcessStart();")
			Dim grdRetVal As Object
			grdRetVal = FnGridUpdate()
			' A result of zero or less is treated as nothing updated and shows validation
			' message V550.
			If grdRetVal > 0 Then
				Dim arrValString As Object
				arrValString = Me.FnUIEventRtnFuncs("BTNupdate", "ServerClick")
				'If the User is not authorized to write in this procedure then show notification message & Disable the Toolbar & Data entry fields
				If arrValString <> "-1" Then
					FnClearCtls()
					ViewState.Item("IsFromEvent") = "True#BTNupdate"
					Me.FnShowMsgPage(ToolTxt.Value.Trim(), False)
					FnGetOMTaskGroup(dsFlds)
					Exit Sub
				End If
				' The controls are cleared before the grid values are copied into the dataset
				' and read back.
				FnClearCtls()
				FnAssignToDataset()
				FnRetriveFromDs()
				FnAssgnSessValFrmOM()
				If FnRtnColValue("evOMSplValue") <> "" Then
					Dim strScriptBlk As String = FnRtnColValue("evOMSplValue") 'Retrieving the OMSplChanges
					RegisterStartupScript("BTNfilter", strScriptBlk)
				End If
			Else
				StrRtnErrMsg = objXmlMsg.FuncAppendMessage(StrErrMsg, "V550", "Validation", objTdll.FNReadResource("V550", strlang, "MSG"), "")
				ViewState.Item("IsFromEvent") = "True#BTNupdate"
				Me.FnShowMsgPage("N", False)
				FnClearCtls()
			End If
		Catch SysExcep As System.Exception
			ExceptionManager.Publish(SysExcep)

			Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, SysExcep)
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

	''' <summary>
	''' This Hidden control is to get back to the Previous Toolbar action
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick

		Try
			'Message Box value is saved into the ErrMsg.Value and to get back toolbar action which was taken by the user before Confirmation Message Box display
			If HdnErrMsgvalue.Value = "1" Then
				'If confirm button was selected then restroring Hidden toolbar value to change toolbar icons at client side
				ToolTxt.Value = "Z"
				PrevToolTxt.Value = "Z"
				FnChangeToPreTBAction()
			Else
				FnGHUToolBarAction(ToolTxt.Value.Trim(), False)
			End If

		Catch SysExcep As System.Exception
			ExceptionManager.Publish(SysExcep)

			Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, SysExcep)
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

#End Region

#Region "BtnParent and BtnClose"

	''' <summary>
	''' This control triggers server code when user clicks the Parent Screen Button from the child screen.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
		Try
			ProcBtnUp()
			' The flag is set after ProcBtnUp and is read by the next first-time Page_Load of
			' the target page.
			Session("BtnTriggered") = "BtnParent"
		Catch SysExcep As System.Exception
			ExceptionManager.Publish(SysExcep)

			Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, SysExcep)
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

	''' <summary>
	''' This control triggers server code when user clicks the Close Button
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
		Try
			ProcBtnClose()
		Catch SysExcep As System.Exception
			ExceptionManager.Publish(SysExcep)

			Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, SysExcep)
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

#End Region

#Region "GetIt Action"

	''' <summary>
	''' To invoke the GetIt action in case of more than one records are retrieved while user Clicks
	''' the Parent Screen Button in the Child Page.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
		Try
			FnGetIt()
		Catch SysExcep As System.Exception
			ExceptionManager.Publish(SysExcep)

			Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, SysExcep)
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

#End Region

#Region "Update Err Msgs From Middle Tier"

	Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnHdnErrMsg.ServerClick
		Dim blnOvrRide As Boolean = False
		Try
			Dim strOvrRide As String = HdnErrMsgvalue.Value
			Dim strArrTxt() As String
			' An override applies only when the user answered "Y" and the stored message holds
			' a BRExceptions entry. The toolbar action then runs again under the previous
			' operation tag. Clearing HdnErrMsgvalue keeps the same answer from being applied
			' twice.
			If strOvrRide = "Y" And FnIsMsgTypeExist(UCase(Me.ViewState("StrRtnErrMsg")), UCase("BRExceptions")) Then
				blnAllowOverride = True
				FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
				FnToolbarActions(ToolTxt.Value.Trim(), True)
				HdnErrMsgvalue.Value = ""
			Else
				' IsFromPostBack is "True" only after a no-rights message was shown.
				' Dismissing it leaves the screen and drops the entity collection and dataset
				' saved under this page's key.
				If ViewState.Item("IsFromPostBack") = "True" Then
					ProcBtnUp()
					If IsChildPage = True Then
						Session("BtnTriggered") = "BtnUp"
					End If
					ViewState.Item("IsFromPostBack") = "False"
					Dim GetSessVar As String
					GetSessVar = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID)
					Session(GetSessVar + "EntColl") = Nothing
					Session(GetSessVar + "Dsflds") = Nothing
					Exit Sub
				ElseIf Not IsNothing(Me.ViewState("IsFromEvent")) Then
					' The stored value is a flag and an optional control id joined by "#",
					' e.g. "True#BTNupdate" gives "True" and "BTNupdate". A value with three
					' or more parts matches no case and stays as it was.
					strArrTxt = Me.ViewState("IsFromEvent").Split("#") 'Splitting the Value whether the controls triggered grom the client side or server

					Select Case strArrTxt.Length
						Case 0
							Me.ViewState.Item("IsFromEvent") = "False"
						Case 1
							Me.ViewState.Item("IsFromEvent") = strArrTxt(0)
						Case 2
							Me.ViewState.Item("IsFromEvent") = strArrTxt(0)
							SetFocus(strArrTxt(1))
					End Select
				End If
				If Me.ViewState("IsFromEvent") <> "True" Then
					'if error shown contains save then we quit fro this page but should not allow to redirect for other pages
					If ToolTxt.Value = "C" Then
						If FnIsMsgTypeExist(UCase(Me.ViewState("StrRtnErrMsg")), UCase("Process")) Then
							If strOvrRide = "N" Then
								blnOvrRide = True
							ElseIf blnHasChildPage = True Then
								Me.ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
								Me.ViewState("PreTBAction") = "M"
							End If

						End If
					End If
					FnRetriveFromDs()
					If blnOvrRide = True Then
						Me.ViewState("PreTBAction") = "Z"
						ProcCancelAction()
					ElseIf StrScrType = "V" And Me.ViewState("PreTBAction") = "V" Then
						Me.ViewState("PreTBAction") = "Z"
						FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
						Me.FnToolbarActions(Me.ViewState("PreTBAction"), True)
					End If
					' Whichever path ran, the operation tag and the toolbar both end at
					' PreTBAction.
					FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
					ToolTxt.Value = Me.ViewState("PreTBAction")
					FnRecModifyStatus(True)
					FnChangeToPreTBAction()
				Else
					Me.ViewState.Item("IsFromEvent") = "False"
				End If
			End If

		Catch SysExcep As System.Exception
			ExceptionManager.Publish(SysExcep)

			Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, SysExcep)
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

#End Region

End Class
