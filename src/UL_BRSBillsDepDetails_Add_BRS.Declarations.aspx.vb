' Declares the server controls and per-instance state of an ASP.NET page. The controls are a
' date-of-deposit field with its labels, text boxes for a cheque total, a cheque number and a
' branch range, four buttons and a record-count label. The state includes helper objects for UI
' functions, audit trail, security, XML messages, string handling and error handling. Every helper
' is created by a field initializer, so each page instance builds its own set when its constructor
' runs.
#Region "NameSpaces Used in this Page"

#Region "System NameSpaces"
Imports System
#End Region

#Region "Web NameSpaces"
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.Xml.XPath
Imports System.Text
Imports System.Math
Imports System.Data
#End Region

#Region "Application NameSpaces"
Imports TTText.FRW
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTXMLMessage
Imports TTDateWeb.TTControl
Imports WELNONOFRW.FRW.TTSecurity

#End Region

#End Region

Partial Public Class UL_BRSBillsDepDetails_Add_BRS
    Inherits System.Web.UI.Page

#Region "Page Controls"

    ''' <summary>
    ''' WithEvents lets methods of this class bind to these controls' events through Handles
    ''' clauses.
    ''' </summary>
    Protected WithEvents LTTDDtOfDep_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TTDDtOfDep As Global.TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents VTTDDtOfDep_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Label7 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TextBox1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label8 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TextBox2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label9 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents RecordCount As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Button7 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents Button8 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents Button9 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents Button3 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents LTTNTotalChequeAmount As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TTNTotalChequeAmount As Global.TTtext.FRW.TTtext
    Protected WithEvents LTTNToChequeNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TTNToChequeNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTFrmBrID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTToBrID As Global.TTtext.FRW.TTtext
    Protected WithEvents LTXTFrmBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTToBrID As Global.System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    Private designerPlaceholderDeclaration As System.Object

#End Region

#Region "Variable Declartion"

    Private objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Field initializers run in declaration order, so objUIFunctions must stay above this line;
    ''' moved below it, FnGetDelimiter would be called on Nothing and throw a
    ''' NullReferenceException.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Private strlang As String
    Private dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG XML element rather than Nothing, so it already holds a well-formed
    ''' fragment before any message is written.
    ''' </summary>
    Private StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Private blnAllowOverride As Boolean = False
    Private StrRtnErrMsg As String
    Private StrXmlCaption As String
    Private StrDetXmlSchema As String
    Private dsFlds As DataSet
    Private objAudTrl As New DAL_AuditTrial
    Private objSecurity As New SAM.ClsSecurity
    Private ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Private objXmlMsg As New clsXMLMessage
    Private ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' Declared without a size, so the array stays Nothing until something assigns it.
    ''' </summary>
    Private ColnEntVar() As Collection  'For the Entry Variables - Top frame
    Private StrScrType As String
    Private objOMan As New BRS_OM.OM_BillsDepDetls_BRS
    Private IsChildPage As Boolean
    Private ActionTag As String
    Private objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Private objTdll As New StrManip
    Private objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder

    ''' <summary>
    ''' Starts False until set otherwise.
    ''' </summary>
    Private blnHasChildPage As Boolean = False
    Private StrOpenPageName As String = "UL_BRSBilRecStatUpd_View.aspx"
    'Open Page Name
    Private StrAddPageName As String = "UL_BRSBillsDepDetails_Add.aspx"
    'Add Page Name
    Private objthedll As New StrManip
#End Region

    ''' <summary>
    ''' In Visual Basic the field initializers above run right after MyBase.New, so the helper
    ''' objects and the delimiter lookup all happen during construction, before any page event
    ''' fires.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

End Class
