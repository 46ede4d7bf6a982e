' Defines an ASP.NET page class that declares its server controls, creates helper objects and sets
' default values for the page's fields. Its only behavior is that field setup, which runs whenever
' an instance is constructed.
Imports System.Web
Partial Class UL_ECSPrcs_Add
    Inherits System.Web.UI.Page

    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents Textbox3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNTotAmt As System.Web.UI.WebControls.Label
    Protected WithEvents TTNTotAmt As TTtext.FRW.TTtext
    Protected WithEvents LTTNTotRecords As System.Web.UI.WebControls.Label
    Protected WithEvents TTNTotRecords As TTtext.FRW.TTtext
    Protected WithEvents LCBOPurpose As System.Web.UI.WebControls.Label
    Protected WithEvents CBOPurpose As System.Web.UI.WebControls.DropDownList
    Protected WithEvents VCBOPurpose As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Dim objUIFunctions As New clsUIFunctions()
    ''' <summary>
    ''' Field initializers run in declaration order, so objUIFunctions must stay above this line, or
    ''' FnGetDelimiter is called on Nothing and construction fails.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As New DataSet()
    ''' <summary>
    ''' Starts as an empty ERRMSG XML element rather than an empty string.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New BRS_OM.OM_ECSPrcs
    Dim IsChildPage As Boolean

    Dim ActionTag As String
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Page file names are kept as plain strings, and StrAddPageName matches this page's own file
    ''' name.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_BRSBilRecStatUpd_View.aspx"
    Dim StrAddPageName As String = "UL_ECSPrcs_Add.aspx"
    Private objthedll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objTxn As New TTDataAccess.FRW.TTDataAccess.DAComCon
    Dim objBbkConfig As New WELNONOFRW.FRW.CBS_Config.CBS_Config
    Dim ObjDAL As New DAL_SAMCommon

    ''' <summary>
    ''' ASP.NET builds a new page instance for each request, so every helper object above is created
    ''' again per request, before this body runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
End Class
