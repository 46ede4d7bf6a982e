' Declares the server-side members of an ASP.NET page: the HTML and web controls rendered by its
' markup, and the helper, data-access and configuration objects that each request works with. The
' controls are Protected WithEvents fields, so the page built from the markup can fill them by
' matching control ID, and Handles clauses can attach to their events. ASP.NET constructs a new
' page instance for every request, and VB runs the field initializers top to bottom at that
' moment. As a result, the helper objects and working values start fresh each time. Only what the
' form posts back, such as the hidden inputs, carries data from one request to the next.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.Data
Imports TTtext.FRW
Imports System.io
Imports DAL_BRS.TTDAL_Extentions
Imports DAL_BRS
Imports System.Web.HttpContext


Partial Public Class UL_IW_EntryScreen_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' An HtmlInputButton raises ServerClick on postback, not Click, so any server handler for
    ''' these buttons has to bind to ServerClick.
    ''' </summary>
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' An Xml web control writes an XML document into the page output, optionally passing it
    ''' through an XSLT transform first.
    ''' </summary>
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' The HtmlInputHidden fields are the state that survives a round trip. Their Value is posted
    ''' back with the form, so client script and server code can pass data through them while every
    ''' other instance field is rebuilt.
    ''' </summary>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtGetIt As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents PrevToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnMenuID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScreenID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Hdnxml As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdndt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LBLCmpName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tdMenuPath As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBankName As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdPrdDesc As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBusDt As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedBy As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedDate As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecStatus As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecModifiedStatus As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbUsrPnl As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbDatePnl As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbOprTag As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbProcess As Global.System.Web.UI.WebControls.Label
    Protected WithEvents HdnStrTag As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_HDU_PK_ID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnDynTlBrChange As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_URL As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNDisableAll As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Input fields come in groups that share a name suffix across several prefixes. For example,
    ''' TXTAcctBrID goes with LTXTAcctBrID, DTXTAcctBrID, TTFTXTAcctBrID and VTXTAcctBrID. Each
    ''' field is matched to its markup control by ID, so renaming a field means renaming that markup
    ''' ID as well.
    ''' </summary>
    Protected WithEvents DTXTAcctBrID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DTXTAcctID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DTXTAcctPrID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DTXTBrID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DTXTDrawBankBranchCode As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents LTTDInstrDate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDLodgementDate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAcctBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAcctPrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBatchID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBrId As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTDrawBankBranchCode As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTFavouring As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTFileBatchNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTFileSNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTFileSortCode As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTFileTC As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' TTDateWeb and TTtext come from referenced assemblies rather than System.Web. Their types are
    ''' written with Global so the names still resolve if a nearer namespace has the same name.
    ''' </summary>
    Protected WithEvents TTDInstrDate As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDLodgementDate As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTFTXTAcctBrID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTAcctID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTAcctPrID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTBatchID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTBrId As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTDrawBankBranchCode As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TXTAcctBrID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTAcctPrID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBatchID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBrId As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTDrawBankBranchCode As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTFavouring As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTFileBatchNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTFileSNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTFileSortCode As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTFileTC As Global.TTtext.FRW.TTtext
    Protected WithEvents VTTDInstrDate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDLodgementDate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBatchID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DTXTBatchID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VTXTDrawBankBranchCode As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' A DataGrid renders rows only after a DataSource is set and DataBind is called. On postback,
    ''' its earlier items come back from view state when view state is enabled.
    ''' </summary>
    Protected WithEvents DataGrid1 As Global.System.Web.UI.WebControls.DataGrid
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TextBox1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Button1 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TextBox2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label3 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Button2 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents Button3 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents RecordCount As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Button4 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents Button5 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents Button6 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents LBTNAddToGrid As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VBTNAddToGrid As Global.System.Web.UI.WebControls.Label
    Protected WithEvents BTNAddToGrid As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNUpdGrd As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents Div1 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents Label4 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Tttext1 As Global.TTtext.FRW.TTtext
    Protected WithEvents Label5 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Tttext2 As Global.TTtext.FRW.TTtext
    Protected WithEvents Label6 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Tttext3 As Global.TTtext.FRW.TTtext
    Protected WithEvents Textbox3 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label7 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents Button9 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents HDNRownum As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LTXTInstrNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTInstrNo As Global.TTtext.FRW.TTtext
    Protected WithEvents LTXTTxnAmount As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTTxnAmount As Global.TTtext.FRW.TTtext
    Protected WithEvents LTXTDrawBankCode As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTDrawBankCode As Global.TTtext.FRW.TTtext
    Protected WithEvents DTXTDrawBankCode As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VTXTDrawBankCode As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TTFTXTDrawBankCode As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents LTXTGN_ClearingEntry As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Div2 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents VTXTAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAcctBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTAcctID As Global.TTtext.FRW.TTtext
    Protected WithEvents VTXTAcctPrID As Global.System.Web.UI.WebControls.Label

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' objUIFunctions must stay declared above StrSeperator. Field initializers run in declaration
    ''' order, so if it were moved below, FnGetDelimiter would be called on Nothing and constructing
    ''' the page would throw a NullReferenceException.
    ''' </summary>
    Dim objUIFunctions As clsUIFunctions = New clsUIFunctions()
    ''' <summary>
    ''' The delimiter is looked up with the key "GetIt" once per page instance, which means once per
    ''' request. Its actual value comes from clsUIFunctions.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    ''' <summary>
    ''' dsXML starts as a DataSet with no tables, so reading Tables(0) before it is filled throws.
    ''' </summary>
    Dim dsXML As New DataSet()
    ''' <summary>
    ''' StrErrMsg starts as an ERRMSG root element with no content rather than an empty string. It
    ''' is therefore already a well-formed XML fragment before any message is put into it.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' blnAllowOverride is False at the start of every request, because the page instance is new
    ''' each time.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    ''' <summary>
    ''' dsFlds has no initializer, so unlike dsXML it stays Nothing until it is assigned.
    ''' </summary>
    Dim dsFlds As DataSet
    ''' <summary>
    ''' These framework and data-access objects are created eagerly for every request, whether or
    ''' not that request uses them. Any cost or exception in their constructors therefore shows up
    ''' while the page itself is being constructed, before any page event runs.
    ''' </summary>
    Dim objAudTrl As WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial = New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial()
    Dim objSecurity As SAM.ClsSecurity = New SAM.ClsSecurity()
    Dim ObjWELNONO As DAL_WELNONO.clsWELNONO = New DAL_WELNONO.clsWELNONO()
    Dim objXmlMsg As WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage = New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage()
    Dim ObjOmMgr As New OM_MainPage()

    ''' <summary>
    ''' ColnEntVar is an unsized array of VB Collection objects and is Nothing until it is ReDim'd
    ''' or assigned. Note that a Collection's own items are indexed from 1, while the array is
    ''' indexed from 0.
    ''' </summary>
    Dim ColnEntVar() As Collection

    ''' <summary>
    ''' StrScrType and IsChildPage start as Nothing and False on every request. A value that must
    ''' last beyond one request has to be read back from posted form data.
    ''' </summary>
    Dim StrScrType As String
    ''' <summary>
    ''' objOMan is built eagerly with every page instance, just like the objects above it.
    ''' </summary>
    Dim objOMan As OM_BRS.OM_IW_EntryScreen = New OM_BRS.OM_IW_EntryScreen()
    Dim IsChildPage As Boolean
    ' To Handle Page Changes

    ''Generic Declarations to be used for all the UI screens
    Dim ActionTag As String
    ''' <summary>
    ''' objthedll and objTdll are two separate StrManip instances of the same type, so any state
    ''' held in one is not visible through the other.
    ''' </summary>
    Dim objthedll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip()
    ''' <summary>
    ''' blnHasChildPage starts as False on each request and keeps that value unless code in the same
    ''' request changes it.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' StrOpenPageName and StrAddPageName hold bare file names with no folder. Wherever they are
    ''' used as URLs, they resolve relative to the folder of the current page.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_IW_EntryScreen_View.aspx"
    Dim StrAddPageName As String = "UL_IW_EntryScreen_Add.aspx"
    'Transaction Class
    Dim objTxn As New TTDataAccess.FRW.TTDataAccess.DAComCon()
    ''' <summary>
    ''' objBbkConfig is another per-request instance. Nothing it holds carries over to the next
    ''' request unless it reads that data again itself.
    ''' </summary>
    Dim objBbkConfig As New WELNONOFRW.FRW.CBS_Config.CBS_Config
    ''' <summary>
    ''' viewCountSum starts at 0 and is a Double, so sums are done in binary floating point. For
    ''' example, adding 0.1 and 0.2 gives 0.30000000000000004 rather than exactly 0.3.
    ''' </summary>
    Dim viewCountSum As Double

    ''' <summary>
    ''' The constructor body is empty, but VB still runs every field initializer above as part of
    ''' it, in declaration order, each time ASP.NET creates the page for a request.
    ''' </summary>
    Public Sub New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

#Region "Page Events"

#End Region

#Region "Transaction Security"

#End Region

#Region "Logging Functions"

#End Region

#Region "Back End Developmemt"

#End Region


End Class
