' Holds the server-side state of an ASP.NET web page. Protected WithEvents fields bind by ID to
' controls in the page markup, and private fields hold helper objects and working values for the
' page's handlers. ASP.NET builds a new page instance for each request, and instance field
' initializers run top to bottom when it is constructed. So every request starts with fresh
' helpers and default values. Option Strict On forbids implicit narrowing, so text read from these
' controls must be converted explicitly before it is stored in typed fields.
Option Strict On
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.Page
Imports System.Xml
Imports System.Exception
Imports System.Object
Imports System.DBNull
Imports System.Web.Configuration
Imports System.Security.Permissions
Imports System.Security.Principal
Imports System.Runtime.CompilerServices
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports TTDataAccess.FRW
Imports TTDataAccess.FRW.TTDataAccess
Imports TTtext.FRW.TTtext
Imports TTDateWeb.TTControl.TTDateWeb
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONO.DAL_WELNONO
Imports WELNONO.OM_BRS
Imports WELNONOFRW.FRW.CBS_Config
Imports WELNONOFRW.FRW.TTDeveloper
Imports System.Web.HttpContext
Imports WELNONO.SAM.ClsSecurity


Partial Public Class UL_OWClrEntry_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls with Handles clauses; a field whose ID has
    ''' no match in the markup stays Nothing at run time.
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
    ''' <summary>
    ''' Hidden inputs are posted back with the form, so their Value carries data between the browser
    ''' and the server across postbacks.
    ''' </summary>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents datagrid1 As Global.System.Web.UI.WebControls.DataGrid
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TextBox1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Button1 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TextBox2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label3 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Button2 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents Button3 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents RecordCount As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Button6 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents Button5 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents Button4 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents BTNAddToGrid As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNUpdGrd As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents VTXTInstrNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LBTNAddToGrid As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VBTNAddToGrid As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Div1 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DTXTPrdID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VTXTPrdId As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTDrawBankCode As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTDrawBankBranchCode As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBatchID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TTFTXTAcctID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents SubBatchID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTSubBatchID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents HdnSubBatchID As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' objUIFunctions must be declared before StrSeperator, because the next line's initializer
    ''' calls it; in the reverse order the call would run on Nothing and construction would fail
    ''' with a NullReferenceException.
    ''' </summary>
    Private objUIFunctions As New clsUIFunctions()
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element, so the value is well-formed XML even before any message
    ''' is added.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet

    Dim objAudTrl As New DAL_AuditTrial
    Dim objSecurity As New SAM.ClsSecurity
    Dim ObjWELNONO As New clsWELNONO
    Dim objXmlMsg As New clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is assigned, and indexing it
    ''' before then throws.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New OM_OWClrEntry
    Dim objTxn As New DAComCon
    Dim objBbkConfig As New CBS_Config
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As New ErrorHandler
    ''' <summary>
    ''' objTdll and objthedll are two separate StrManip instances, so any state one holds is not
    ''' shared with the other.
    ''' </summary>
    Dim objTdll As New StrManip
    Dim objthedll As New StrManip

    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Page file names are kept as plain strings, so renaming either page file means updating these
    ''' values too.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_OWClrEntry_View.aspx"
    Dim StrAddPageName As String = "UL_OWClrEntry_Add.aspx"

    ''' <summary>
    ''' Integer holds whole numbers up to 2,147,483,647, and VB checks overflow by default. For
    ''' example, a sum of 2,000,000,000 and 200,000,000 throws an OverflowException. Under Option
    ''' Strict, fractional amounts need an explicit conversion such as CInt, which rounds 10.5 to 10
    ''' (banker's rounding).
    ''' </summary>
    Dim amount As Integer
    Dim sum As Integer
    Dim amount1 As Integer

    ''' <summary>
    ''' The body is empty; all field initializers above have already run by the time it executes.
    ''' </summary>
    Public Sub New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

End Class
