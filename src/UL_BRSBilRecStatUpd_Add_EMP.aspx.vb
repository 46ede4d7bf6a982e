' Declares an ASP.NET page class with its server controls and the helper objects, settings and
' page names it keeps as fields. The only code that runs here is construction: the constructor
' calls the base Page constructor, and then the field initializers create each helper object, so
' every page instance gets its own set.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.ValueType
Imports System.Object

Partial Public Class UL_BRSBilRecStatUpd_Add_EMP
    Inherits System.Web.UI.Page

    Protected WithEvents HDNOptntag As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Textbox2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Textbox3 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label3 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTTNTotalChequeAmount As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TTNTotalChequeAmount As Global.TTtext.FRW.TTtext
    Protected WithEvents LTTNToChequeNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TTNToChequeNo As Global.TTtext.FRW.TTtext
    Protected WithEvents Label4 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTCMPID As Global.TTtext.FRW.TTtext
    Protected WithEvents Button7 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents LTXTCMPID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTCMPID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents DTXTCMPID As Global.System.Web.UI.WebControls.TextBox

    Private designerPlaceholderDeclaration As System.Object

    'Form Securiy Level Declarations
    Private objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Field initializers run in declaration order, so objUIFunctions must stay declared above this
    ''' line; otherwise it would still be Nothing when FnGetDelimiter is called.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Private strlang As String
    Private dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element rather than Nothing, so the field always holds well-formed
    ''' XML text.
    ''' </summary>
    Private StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Overrides are off unless something sets this flag to True.
    ''' </summary>
    Private blnAllowOverride As Boolean = False
    Private StrRtnErrMsg As String
    Dim StrXmlCaption, StrDetXmlSchema As String
    Dim dsFlds As DataSet
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As New WELNONO.DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New WELNONO.BRS_OM.OM_BillsRecStat_EMP
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Names of the view page and of this add page, kept as plain strings, so renaming either page
    ''' file means changing these values too.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_BRSBilRecStatUpd_View.aspx"
    Dim StrAddPageName As String = "UL_BRSBilRecStatUpd_Add_EMP.aspx"
    Dim objthedll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objTxn As New TTDataAccess.FRW.TTDataAccess.DAComCon
    Dim objBbkConfig As New WELNONOFRW.FRW.CBS_Config.CBS_Config

    ''' <summary>
    ''' In Visual Basic, the field initializers above run right after MyBase.New(), so the helpers
    ''' exist before any event handler executes.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

End Class
