' Declares the server-side half of an ASP.NET page: protected control fields that the page is
' wired to, followed by helper objects and working values created with each page instance.
' Initializers run top to bottom when the instance is built, so later fields can rely on earlier
' ones. Since ASP.NET builds a fresh page object per request, none of these fields carries state
' from one request to the next.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text
Imports System.Xml
Imports System.data
Imports System.Web
Imports System.Web.UI.HtmlControls
Imports WELNONO.BRS_OM

Partial Public Class UL_BillsPayEntry_View
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' These fields are filled by ASP.NET with the markup controls that have the same ID. Renaming
    ''' a field without renaming its control leaves it Nothing. WithEvents lets handlers attach to
    ''' them through Handles clauses.
    ''' </summary>
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Each VVLB label here has a VLB text box below with the same suffix, for example VVLBInstrAmt
    ''' and VLBInstrAmt.
    ''' </summary>
    Protected WithEvents VVLBBRID_BRS_tInstrAcctLink As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrDt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrTypCd As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBIssuedBnk As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBIssuedBr As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBOprtnID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBPRDID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBToWhomIssued As Global.System.Web.UI.WebControls.Label
    Protected WithEvents MULRemarks As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' VLBAcctID, VLBAMT, VLBBRDID and VLBBRDID_BRS_tInstrAcctLink have no VVLB label counterpart.
    ''' </summary>
    Protected WithEvents VLBAcctID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBAMT As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBBRDID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBBRDID_BRS_tInstrAcctLink As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBBRID_BRS_tInstrAcctLink As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrAmt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrDt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrNo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrTypCd As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBIssuedBnk As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBIssuedBr As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBOprtnID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBPRDID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBToWhomIssued As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    Private designerPlaceholderDeclaration As System.Object

#End Region

    ''' <summary>
    ''' These helpers are constructed afresh with every page instance, so each request works with
    ''' its own copies.
    ''' </summary>
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objOMan As New BRS_OM.OM_BillsPayEntry
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Depends on objUIFunctions being built on the line above. If this declaration moved above it,
    ''' the call would run on Nothing and throw when the page is constructed.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element rather than an empty string.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Both flags start False on every request.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New SAM.ClsSecurity
    Dim ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler()
    Dim objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' StrOpenPageName matches this page's own file name, and StrAddPageName holds the name of a
    ''' second page.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_BillsPayEntry_View.aspx", StrAddPageName As String = "UL_BillsPayEntry_Add.aspx"

    ''' <summary>
    ''' Field initializers have already run by the time this empty body executes.
    ''' </summary>
    Public Sub New()
    End Sub
End Class
