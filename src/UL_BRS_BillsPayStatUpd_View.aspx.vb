' Declares the server-side half of an ASP.NET page: navigation buttons, XML display controls,
' read-only text boxes and labels for instrument and account values, hidden inputs and two
' container divs, all wired with WithEvents. It also creates the per-request helpers this class
' needs: UI, security, data-access, XML message, audit-trail, error-handling and string objects.
' Every field initializer runs when the page instance is built, and ASP.NET builds a new instance
' per request, so no state carries over between requests. The constructor only calls the base Page
' constructor, and InitializeComponent is empty.
Option Strict On
Option Explicit On

Imports TTDataAccess
Imports WELNONO.DAL_WELNONO
Imports WELNONO.PayrunReports.TTBtnContext
Imports System.Data.SqlClient
Imports System.Data
Imports TTDateWeb.TTControl
Imports TTtext.FRW

Imports System.Collections.ObjectModel
Imports WELNONOFRW.FRW

Partial Public Class UL_BRS_BillsPayStatUpd_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' WithEvents lets handler methods bind to these button events through Handles clauses rather
    ''' than by wiring them manually.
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
    ''' Hidden inputs travel with the form on postback, so values written here on one request can be
    ''' read back on the next.
    ''' </summary>
    Protected WithEvents HDNCommon As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' These text boxes and the labels below are filled with the record's fields when the page
    ''' shows one entry.
    ''' </summary>
    Protected WithEvents VLBAMT As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBBRDID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBBRID_BRS_tInstrAcctLink As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrAmt As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrDt As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrNo As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrStat As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrStatDt As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrTypCd As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBIssuedBnk As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBIssuedBr As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBJVNo As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBPRDID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBToWhomIssued As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBValueDt As System.Web.UI.WebControls.TextBox
    Protected WithEvents VTTDFromDate_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDToDate_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRSAcctId As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRSPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrDt As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrStatDt As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_InstrumentDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_AccountDetails As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' The helper object must be declared above StrSeperator, because field initializers run in
    ''' declaration order. If the two lines were swapped, objUIFunctions would still be Nothing when
    ''' FnGetDelimiter is called.
    ''' </summary>
    Dim objUIFunctions As New clsUIFunctions
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As New DataSet()
    ''' <summary>
    ''' The error message starts as an empty ERRMSG element rather than an empty string, so it
    ''' already has the shape of XML.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet
    ''' <summary>
    ''' These helper objects are created anew for each page instance, before any page event runs.
    ''' </summary>
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial()

    Private objSecurity As New WELNONO.SAM.ClsSecurity
    Private ObjWELNONO As New DAL_WELNONO.clsWELNONO()
    Private objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage()
    Dim ObjOmMgr As New OM_MainPage()
    Dim ColnEntVar() As Collection
    Dim StrScrType As String

    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim IsChildPage As Boolean
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip

    Dim objOMan As New BRS_OM.OM_BillsPayStat

    ''' <summary>
    ''' Starts as False and stays False unless other code in this class sets it.
    ''' </summary>
    Private blnHasChildPage As Boolean = False

    ''' <summary>
    ''' These file names are kept as plain strings, so renaming either page file requires changing
    ''' them here as well.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_BRS_BillsPayStatUpd_View.aspx"
    Dim StrAddPageName As String = "UL_BRS_BillsPayStatUpd_Add.aspx"

    ''' <summary>
    ''' In Visual Basic the field initializers above run right after MyBase.New returns, so every
    ''' helper exists by the time the constructor ends.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

End Class
