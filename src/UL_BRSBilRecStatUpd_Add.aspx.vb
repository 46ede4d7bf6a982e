' Holds the page-level state for an ASP.NET Web Forms page in one partial class: helper objects
' for UI, security, data access, audit trail, XML messages and errors, plus error-message and flag
' defaults, two page file names, and the server controls the page binds. All these objects are
' created when the page instance is built. Each request therefore gets a fresh set.
Option Strict On
Option Explicit On

Imports System.DBNull
Imports System.Xml
Imports System.Data.OleDb
Imports System.Collections.ArrayList
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TTDataAccess

Partial Class UL_BRSBilRecStatUpd_Add
    Inherits System.Web.UI.Page
#Region "Global Variables declarations "

    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' VB runs instance field initializers in declaration order, so objUIFunctions must stay
    ''' declared above this line or the call would fail on a Nothing reference.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Private strlang As String
    Dim dsXML As DataSet = New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element rather than an empty string.
    ''' </summary>
    Private StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Private blnAllowOverride As Boolean = False
    Private StrRtnErrMsg As String
    Private StrXmlCaption As String
    Private StrDetXmlSchema As String
    Dim dsFlds As System.Data.DataSet
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Private objSecurity As New SAM.ClsSecurity
    Private ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Private objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Private ObjOmMgr As New OM_MainPage
    Private ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New BRS_OM.OM_BillsRecStat
    Dim IsChildPage As Boolean
    Private ActionTag As String
    Private objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Private objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Private objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    Private blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Stores the file name of the companion view page and of this page itself.
    ''' </summary>
    Private StrOpenPageName As String = "UL_BRSBilRecStatUpd_View.aspx"
    Private StrAddPageName As String = "UL_BRSBilRecStatUpd_Add.aspx"
    Private objthedll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objTxn As New TTDataAccess.FRW.TTDataAccess.DAComCon
    Dim objBbkConfig As New WELNONOFRW.FRW.CBS_Config.CBS_Config
    Dim ObjDAL As New DAL_SAMCommon
#End Region

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' WithEvents lets methods bind this button's events through Handles clauses.
    ''' </summary>
    Protected WithEvents btnChildMnu As System.Web.UI.HtmlControls.HtmlInputButton

    Private designerPlaceholderDeclaration As System.Object

    'DEFINE CONTROL MODULE AS MASTER MAINTENANCE

    'DCMMMD1 CONTROL VARIABLES
    Protected WithEvents Label2 As Label
    Protected WithEvents Textbox3 As TextBox
    Protected WithEvents Label3 As Label
    Protected WithEvents LTTNTotalChequeAmount As Label
    ''' <summary>
    ''' Each TTtext input sits beside a Label whose name adds a leading L.
    ''' </summary>
    Protected WithEvents TTNTotalChequeAmount As TTtext.FRW.TTtext
    Protected WithEvents LTTNToChequeNo As Label
    Protected WithEvents TTNToChequeNo As TTtext.FRW.TTtext
End Class
