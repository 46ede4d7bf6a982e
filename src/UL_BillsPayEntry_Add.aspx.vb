' Declares the server-side state of an ASP.NET page: protected WithEvents fields for the HTML and
' web controls in its markup, plus private helper objects, strings and flags for its request
' handling. Most data-entry controls come in threes: an input such as TXTAcctID, and L- and
' V-prefixed Label fields with the same suffix. The two Grid fields, GRDAcctDet and GRDPayDet,
' each have their own add button and V-prefixed label. Every helper object is created by a field
' initializer when the page instance is constructed, in declaration order. Since ASP.NET builds a
' new page instance for each request, only the values in hidden inputs carry over between
' postbacks.
#Region "IMPORT DECLARATIONS"

Imports System
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports System.Web.Security
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls.WebControl

Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.Serialization
Imports System.Xml.XPath

Imports TTDataAccess
Imports TTDateWeb
Imports TTtext

Imports clsDAL = WELNONO.DAL_WELNONO.clsWELNONO
Imports clsOM = WELNONO.BRS_OM.OM_BillsPayEntry
Imports PrdConstants = WELNONO.PrdConstant
Imports OCommon = WELNONO.Common


#End Region


Partial Public Class UL_BillsPayEntry_Add
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Each protected field is bound to the markup control whose ID matches its name. WithEvents
    ''' lets handler methods attach to a control through a Handles clause. Renaming a field without
    ''' renaming the control ID leaves it Nothing at run time.
    ''' </summary>
    Protected WithEvents btnChildMnu As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents Xml1 As System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' HtmlInputHidden values are posted back with the form. Through them the browser script and
    ''' the server code exchange strings across requests, while the fields of this class start fresh
    ''' on each request.
    ''' </summary>
    Protected WithEvents HDNCommon As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtGetIt As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents PrevToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnMenuID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScreenID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Hdnxml As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdndt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LBLCmpName As System.Web.UI.WebControls.Label
    Protected WithEvents tdMenuPath As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBankName As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdPrdDesc As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBusDt As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedBy As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedDate As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecStatus As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecModifiedStatus As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbUsrPnl As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbDatePnl As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbOprTag As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbProcess As System.Web.UI.WebControls.Label
    Protected WithEvents HdnStrTag As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_HDU_PK_ID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnDynTlBrChange As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_URL As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNDisableAll As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnGrdRecStatus As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnAddToGRDAcctDet As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDPayDet As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' The drop-down list follows the same L/V label pattern as the text inputs, with
    ''' LCBOInstrTypCd and VCBOInstrTypCd.
    ''' </summary>
    Protected WithEvents CBOInstrTypCd As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' DTXTBRSPrdID is a plain TextBox, separate from the TTtext field TXTBRSPrdID, and no L- or
    ''' V-prefixed label is declared for it.
    ''' </summary>
    Protected WithEvents DTXTBRSPrdID As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Both grids have the type Grid, which is not qualified here. The grid fields pair with
    ''' btnAddToGRDAcctDet and btnAddToGRDPayDet above, and with VGRDAcctDet and VGRDPayDet below.
    ''' </summary>
    Protected WithEvents GRDAcctDet As Grid
    Protected WithEvents GRDPayDet As Grid
    Protected WithEvents HDNAccDetail As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNOprBrID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LCBOInstrTypCd As System.Web.UI.WebControls.Label
    Protected WithEvents LMULRemarks As System.Web.UI.WebControls.Label
    Protected WithEvents LTTDFrmDt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents LTTDInstrDt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents LTTDToDt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNAMT As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNInstrAmt As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNInstrNo As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBRDID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBRDID_BRS_tInstrAcctLink As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBrID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBRID_BRS_tInstrAcctLink As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBRSAcctId As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBRSPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTIssuedBnk As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTIssuedBr As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTOprtnID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPRDID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTToWhomIssued As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' MULRemarks is a multi-field TextBox. It has an L-prefixed label, LMULRemarks, but no
    ''' V-prefixed one.
    ''' </summary>
    Protected WithEvents MULRemarks As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' The three date controls break the naming pattern: their labels carry a _TEXT suffix, as in
    ''' LTTDFrmDt_TEXT and VTTDFrmDt_TEXT, rather than the bare control name.
    ''' </summary>
    Protected WithEvents TTDFrmDt As TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDInstrDt As TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDToDt As TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTFTXTBrID As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTBRSAcctId As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTBRSPrdID As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' The TTtext inputs with a TTN prefix and those with a TXT prefix share one control type. Only
    ''' the prefix sets them apart, and each has its matching L- and V-prefixed labels.
    ''' </summary>
    Protected WithEvents TTNAMT As TTtext.FRW.TTtext
    Protected WithEvents TTNInstrAmt As TTtext.FRW.TTtext
    Protected WithEvents TTNInstrNo As TTtext.FRW.TTtext
    Protected WithEvents TXTAcctID As TTtext.FRW.TTtext
    Protected WithEvents TXTBRDID As TTtext.FRW.TTtext
    ''' <summary>
    ''' Two input pairs exist in two forms, TXTBRDID and TXTBRID, each with a second copy suffixed
    ''' _BRS_tInstrAcctLink. Each copy is a separate control with its own labels, so code must name
    ''' the intended one.
    ''' </summary>
    Protected WithEvents TXTBRDID_BRS_tInstrAcctLink As TTtext.FRW.TTtext
    Protected WithEvents TXTBrID As TTtext.FRW.TTtext
    Protected WithEvents TXTBRID_BRS_tInstrAcctLink As TTtext.FRW.TTtext
    Protected WithEvents TXTBRSAcctId As TTtext.FRW.TTtext
    Protected WithEvents TXTBRSPrdID As TTtext.FRW.TTtext
    Protected WithEvents TXTIssuedBnk As TTtext.FRW.TTtext
    Protected WithEvents TXTIssuedBr As TTtext.FRW.TTtext
    Protected WithEvents TXTOprtnID As TTtext.FRW.TTtext
    Protected WithEvents TXTPRDID As TTtext.FRW.TTtext
    Protected WithEvents TXTToWhomIssued As TTtext.FRW.TTtext
    Protected WithEvents VCBOInstrTypCd As System.Web.UI.WebControls.Label
    Protected WithEvents VGRDAcctDet As System.Web.UI.WebControls.Label
    Protected WithEvents VGRDPayDet As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDFrmDt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDInstrDt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDToDt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNAMT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNInstrAmt As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNInstrNo As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRDID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRDID_BRS_tInstrAcctLink As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRID_BRS_tInstrAcctLink As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRSAcctId As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRSPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTIssuedBnk As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTIssuedBr As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTOprtnID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTPRDID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTToWhomIssued As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_AccountDetails As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

    '*******Variable Declaration *****

#Region " Variable Declaration "
    ''' <summary>
    ''' Instance field initializers run in textual order. objUIFunctions must stay above
    ''' StrSeperator, because the next line calls it; otherwise that call would run against Nothing.
    ''' </summary>
    Private objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' The delimiter is fetched once per page instance, by asking the helper for the one keyed
    ''' "GetIt".
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    ''' <summary>
    ''' strlang, StrRtnErrMsg, StrXmlCaption, StrDetXmlSchema, StrScrType and ActionTag have no
    ''' initializer. They are Nothing until assigned, so string operations on them before assignment
    ''' must allow for that.
    ''' </summary>
    Dim strlang As String
    ''' <summary>
    ''' dsXML is created empty with New, while dsFlds below is only declared and stays Nothing until
    ''' something assigns it.
    ''' </summary>
    Dim dsXML As New DataSet
    ''' <summary>
    ''' The error message starts as an empty ERRMSG XML element rather than an empty string, so code
    ''' that parses or appends to it sees well-formed XML from the start.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' The override flag begins False on every request, because the page instance is rebuilt each
    ''' time.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet
    ''' <summary>
    ''' The audit-trail, security, data-access, XML-message, main-page, OM, error-handler,
    ''' string-manipulation and encoder objects are all created eagerly. That happens on every
    ''' request, whether or not a given request uses them.
    ''' </summary>
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As New clsDAL
    Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' ColnEntVar is an array of Collection declared without bounds. It remains Nothing until it is
    ''' assigned or ReDim'd, so it cannot be indexed before that.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New clsOM
    ''' <summary>
    ''' IsChildPage defaults to False like any Boolean field. blnHasChildPage below is set to False
    ''' explicitly, which gives the same starting value.
    ''' </summary>
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' The two page names are kept as strings: StrOpenPageName names a View page, and
    ''' StrAddPageName equals this page's own file name. Renaming either .aspx file means updating
    ''' the matching string here.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_BillsPayEntry_View.aspx"
    Dim StrAddPageName As String = "UL_BillsPayEntry_Add.aspx"

#End Region

    ''' <summary>
    ''' The constructor body is empty, but VB still runs every field initializer above as part of
    ''' construction, after the base Page constructor.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
