' Declares the server controls and per-instance helper objects of a partial ASP.NET page class,
' with no event handlers of its own. The controls are HTML input buttons, hidden inputs, XML web
' controls, labels and generic div containers, each tied to the markup by its WithEvents field.
' Field initializers create the helper objects and seed a delimiter, an empty error-message
' element and two page file names each time an instance is constructed.
Imports TTSepMsg
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TTDataAccess
Imports System.Xml.XPath

Imports WELNONOFRW.FRW.TTExceptions
Imports WELNONOFRW.FRW.TTDateRtns
Imports WELNONO.BRS_OM
Imports WELNONO.BRS_DAL
Imports System.Security.Cryptography
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONO.SAM
Imports WELNONOFRW.FRW.TTDeveloper
Imports System.Web.UI.Page
Imports WELNONO.DAL_WELNONO


Partial Public Class UL_BillsReceivableEntry_View : Inherits System.Web.UI.Page

#Region "Controls"

    ''' <summary>
    ''' WithEvents lets handlers for these buttons be attached with Handles clauses. The field names
    ''' must match the control IDs in the markup for ASP.NET to bind them.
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
    ''' Hidden inputs carry values between browser and server across postbacks, since their values
    ''' are posted back with the form.
    ''' </summary>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Labels render read-only text, so values set on them appear as plain HTML text rather than
    ''' editable input.
    ''' </summary>
    Protected WithEvents VTXTBRDID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBAMT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBBRID_BRS_tInstrAcctLink As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBBRSAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBBRSPrdId As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBDrawnBnk As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBDrawnBr As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrDepDt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrDt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrTypCd As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBOprtnID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_AccountDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl

#End Region

#Region "Variables & Properties"

    ''' <summary>
    ''' ASP.NET builds a new page instance for each request, so every helper created with New here
    ''' is made afresh per request and none of its state carries over.
    ''' </summary>
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objOMan As New BRS_OM.OM_BillsReceivableEntry
    Dim objUIFunctions As New clsUIFunctions

    ''' <summary>
    ''' VB runs field initializers in declaration order, so objUIFunctions must stay declared above
    ''' this line or this call would hit a Nothing reference.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String

    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG XML element, so the string is well-formed XML even before any
    ''' message is set.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As New WELNONO.DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until something assigns it.
    ''' </summary>
    Dim ColnEntVar() As Microsoft.VisualBasic.Collection
    Dim StrScrType As String

    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim IsChildPage As Boolean
    Dim objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    Dim blnHasChildPage As Boolean = False

    Dim StrOpenPageName As String = "UL_BillsReceivableEntry_View.aspx"
    Dim StrAddPageName As String = "UL_BillsReceivableEntry_Add.aspx"


#End Region

    ''' <summary>
    ''' Field initializers run inside this constructor before its empty body, so every helper above
    ''' exists once New returns.
    ''' </summary>
    Public Sub New()
    End Sub

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'Required by the Web Form Designer
    Private designerPlaceholderDeclaration As System.Object

#End Region

End Class
