' Declares the server-side state of an ASP.NET page: HTML buttons, hidden inputs, labels, XML
' controls, custom date and text controls, and page-level helper objects. The controls are
' Protected WithEvents, so the page framework can tie them to markup elements with the same ids,
' and handlers can attach to them with Handles. ASP.NET builds a new page instance for each
' request, so every field initializer below runs again on each request, in declaration order. The
' constructor is empty, and no events are handled here.
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.odbc
Imports TTtext.FRW.TTtext
Imports TTDateWeb.TTControl.TTDateWeb
Imports System.Data
Imports DAL_BRS.DAL_BRS.DAL_BRS

Partial Public Class UL_BRS_BillsPayStatUpd_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Each field name must match the id of a server-side element in the page markup; if it does
    ''' not, the field stays Nothing and any code that uses it fails.
    ''' </summary>
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LTTDInstrStatDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTDToDate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBRSAcctId As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBRSPrdID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTSelect As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' These three fields use the imported TTDateWeb control type, and the three below them use
    ''' TTtext, not standard WebControls.
    ''' </summary>
    Protected WithEvents TTDFromDate As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDInstrStatDt As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTDToDate As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TXTBRSAcctId As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBRSPrdID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTSelect As Global.TTtext.FRW.TTtext
    Protected WithEvents VGRDGrdAccDet As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VGRDGrdPayDet As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VLBLInstrDt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDFromDate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDInstrStatDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDToDate_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRSAcctId As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRSPrdID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_InstrumentDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_AccountDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl

#Region " Web Form Designer Generated Code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    Private designerPlaceholderDeclaration As System.Object
#End Region

#Region "    Page Level variable(s) declaration   "
    ''' <summary>
    ''' This field must stay above StrSeperator, because Visual Basic runs field initializers in
    ''' textual order. If it were declared after StrSeperator, FnGetDelimiter would be called on
    ''' Nothing when the page is constructed.
    ''' </summary>
    Private objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' The delimiter is fetched once per page instance, using the argument "GetIt".
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Private strlang As String

    Private dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element rather than an empty string.
    ''' </summary>
    Private StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Defaults to False until code sets it.
    ''' </summary>
    Private blnAllowOverride As Boolean = False
    Private StrRtnErrMsg As String
    Private StrXmlCaption As String

    Private StrDetXmlSchema As String
    Private dsFlds As DataSet
    ''' <summary>
    ''' Like the other New fields, this helper is created fresh with each page instance, so no state
    ''' carries over between requests.
    ''' </summary>
    Private objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Private objSecurity As New SAM.ClsSecurity
    Private ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Private ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' The array is declared without a size, so it is Nothing until code assigns it.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Private StrScrType As String
    Private objOMan As New BRS_OM.OM_BillsPayStat

    ''' <summary>
    ''' Dim at class level gives a Private field, which defaults to False.
    ''' </summary>
    Dim IsChildPage As Boolean
    Private ActionTag As String
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Private objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Private blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Holds the page names of the view page and of this page as plain relative file names.
    ''' </summary>
    Private StrOpenPageName As String = "UL_BRS_BillsPayStatUpd_View.aspx"
    Private StrAddPageName As String = "UL_BRS_BillsPayStatUpd_Add.aspx"
#End Region

    ''' <summary>
    ''' The field initializers above run before this empty body.
    ''' </summary>
    Public Sub New()
    End Sub
End Class
