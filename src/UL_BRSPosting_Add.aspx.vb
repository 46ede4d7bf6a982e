' Code-behind for an ASP.NET page that declares the page's server controls and the helper objects
' it works with, and holds no event handlers. ASP.NET creates a new page instance for each
' request, so every field initializer here, including the helper objects built with New, runs
' again on every request. The controls declared WithEvents are filled in by the page framework
' from markup controls with matching IDs. Class-level Dim fields are Private, just like the fields
' marked Private.
Imports System.Data.OleDb
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text
Imports System.Web
Imports System.Web.HttpServerUtility
Imports System.Web.Mail


Partial Public Class UL_BRSPosting_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The empty constructor does no setup, so all initial state comes from the field initializers
    ''' below, which run before this body.
    ''' </summary>
    Public Sub New()
    End Sub

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' WithEvents lets handler methods bind to these buttons with Handles clauses, and the fields
    ''' stay Nothing unless the markup has a server control with the same ID.
    ''' </summary>
    Protected WithEvents btnChildMnu As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As System.Web.UI.HtmlControls.HtmlInputButton

#End Region

#Region "Variable Declaration "
    ''' <summary>
    ''' This helper must be declared before StrSeperator, because VB runs field initializers in
    ''' declaration order. Moving it below the next line would leave it Nothing when FnGetDelimiter
    ''' is called.
    ''' </summary>
    Private objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' The delimiter is fetched once per page instance, and with it one more call to objUIFunctions
    ''' at construction.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Private strlang As String
    ''' <summary>
    ''' dsXML starts as an empty DataSet, while dsFlds further down has no initializer and starts as
    ''' Nothing, so code reading dsFlds must assign it first.
    ''' </summary>
    Dim dsXML As New DataSet
    ''' <summary>
    ''' The message starts as an empty ERRMSG element rather than an empty string, so anything that
    ''' parses it as XML gets a valid document even when no error was recorded.
    ''' </summary>
    Private StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Override starts as not allowed and stays False on each new request unless code sets it.
    ''' </summary>
    Private blnAllowOverride As Boolean = False
    Private StrRtnErrMsg As String
    Private StrXmlCaption As String
    Private StrDetXmlSchema As String
    Dim dsFlds As DataSet
    Private objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Private objSecurity As New WELNONO.SAM.ClsSecurity
    Private ObjWELNONO As New WELNONO.DAL_WELNONO.clsWELNONO
    Private objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Private ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' The array is declared without bounds and is Nothing until it is dimensioned, so indexing it
    ''' before a ReDim throws.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Private StrScrType As String
    Private objOMan As New WELNONO.OM_BRS.OM_BRSPosting
    Private IsChildPage As Boolean
    Private ActionTag As String
    Private objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Private objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Private objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    ''' <summary>
    ''' This flag starts False on each page instance.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' The view and add page names are kept as plain strings, so renaming either .aspx file means
    ''' editing these values too.
    ''' </summary>
    Private StrOpenPageName As String = "UL_BRSPosting_View.aspx"
    Private StrAddPageName As String = "UL_BRSPosting_Add.aspx"
#End Region

    ''' <summary>
    ''' The fields below use Global-qualified type names, so a namespace in this project named
    ''' System, TTDateWeb or TTtext cannot hide the framework or control types.
    ''' </summary>
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents LLBLBRDID_BRS_tBillsReceivDet As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LLBLBRID_BRS_tInstrAcctLink As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LLBLDrawnBnk As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LLBLDrawnBr As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LLBLInstrAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LLBLInstrDt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LLBLInstrNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LLBLInstrTypCd As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LLBLNetTransAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LLBLOthBnkChrg As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LLBLPRDID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LMULRemarks As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDInstrDepDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDInstrStatDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTNCommAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTNInstrRealzAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAcctRealzAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBRSAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBRSPrdId As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTOprtnID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTSelect As Global.System.Web.UI.WebControls.Label
    Protected WithEvents MULRemarks As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' The two date fields use the TTDateWeb control type instead of a standard TextBox, and the
    ''' amount and ID fields that follow use TTtext.
    ''' </summary>
    Protected WithEvents TTDInstrDepDt As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDInstrStatDt As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTFTXTBrID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTBRSAcctID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTBRSPrdId As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTSelect As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTNCommAmt As Global.TTtext.FRW.TTtext
    Protected WithEvents TTNInstrRealzAmt As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTAcctRealzAmt As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBrID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBRSAcctID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBRSPrdId As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTOprtnID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTSelect As Global.TTtext.FRW.TTtext
    ''' <summary>
    ''' VCBOInstrStat and the two VGRD fields are declared as Labels, so only Label members are
    ''' available on them from this class whatever their names suggest.
    ''' </summary>
    Protected WithEvents VCBOInstrStat As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VGRDGrdActDet As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VGRDGrdStatUpd As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDInstrDepDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDInstrStatDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRSAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRSPrdId As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_InstrumentDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_AccountDetails As Global.System.Web.UI.WebControls.Label

End Class
