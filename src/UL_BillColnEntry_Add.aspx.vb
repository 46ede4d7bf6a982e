' Declares the server controls and page-level state for an ASP.NET page that enters bill
' collection data. It holds action buttons, text inputs, validation-style labels, two Xml controls
' and two div containers. Field initializers create each helper object and read a delimiter when
' the page is constructed, in declaration order. The constructor adds nothing beyond the base
' call, and InitializeComponent is empty.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports System.Web.HttpContext
Imports System.Xml
Imports System.Exception
Imports System.Data
Imports System
Imports System.Web.Mail

Imports WELNONOFRW
Imports WELNONOFRW.FRW
Imports WELNONO.DAL_WELNONO
Imports WELNONO.SAM
Imports WELNONO.OM_BRS

Partial Public Class UL_BillColnEntry_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Each control field must match a control ID in the page markup for ASP.NET to bind it, and
    ''' WithEvents lets Handles clauses attach to its events.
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
    ''' Most TXT-prefixed TTtext inputs have a Label of the same name with a V prefix. TXTBnkAddr2,
    ''' TXTInstrNo, TXTLRNo, TXTPurpose and TXTTransOprName have no such label.
    ''' </summary>
    Protected WithEvents TXTAcctID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBCID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBnkAddr1 As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBnkAddr2 As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBnkPinCode As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBrID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTDraweeBnk As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTDraweeBr As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTDraweeName As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTInstrNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTLRNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPrdID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPurpose As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTTransOprName As Global.TTtext.FRW.TTtext
    ''' <summary>
    ''' These V-prefixed labels have no matching TTtext input among the fields.
    ''' </summary>
    Protected WithEvents VCBOTenure As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDueDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDInstrDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDLRDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDRealizedDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTNInstrAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBCID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBnkAddr1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBnkPinCode As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTDraweeBnk As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTDraweeBr As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTDraweeName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTPrdID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_DraweeInformation As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_BillInformation As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_TransportDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_Amount As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_Others As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    Private designerPlaceholderDeclaration As System.Object

    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' This initializer calls objUIFunctions, so it relies on objUIFunctions being declared and
    ''' initialized on the line above. Moving it above that line would make the call run on Nothing
    ''' and throw.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Private strlang As String
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element rather than an empty string, so code that reads it as XML
    ''' finds a root element from the start.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' False unless later code sets it.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet
    Private objAudTrl As New FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New ClsSecurity
    Dim ObjWELNONO As New clsWELNONO
    Dim objXmlMsg As New FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' Declared without a size, so the array is Nothing until it is assigned or ReDim'd, and
    ''' indexing it before then throws a NullReferenceException.
    ''' </summary>
    Dim ColnEntVar() As Microsoft.VisualBasic.Collection
    Dim StrScrType As String
    Dim objOMan As New OM_BillColnEntry
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As New FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New FRW.TTDeveloper.StrManip
    Dim objEncoder As New FRW.TTDeveloper.Encoder
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' The view and add page file names are kept as fields rather than repeated as literals in
    ''' calls.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_BillColnEntry_View.aspx"
    Dim StrAddPageName As String = "UL_BillColnEntry_Add.aspx"

    ''' <summary>
    ''' In Visual Basic, the field initializers above run right after MyBase.New(). Each helper
    ''' object marked New is therefore created once per page instance, and ASP.NET builds a new page
    ''' instance for every request.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
End Class
