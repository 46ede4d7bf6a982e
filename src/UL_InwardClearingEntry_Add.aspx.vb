' Declares the page class and the state each instance starts with: datasets, helper, data-access,
' audit and error objects, flags, and the file names of the view and add pages. ASP.NET creates a
' new page instance for each request, so these fields are rebuilt every time and nothing carries
' over between requests. Field initializers run in the order they are declared.
#Region "NameSpace"
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Data.OleDb
Imports System.Resources


Imports TTDateWeb
Imports TTtext.FRW
Imports WELNONOFRW.FRW

Imports WELNONOFRW
Imports WELNONO.DAL_WELNONO
Imports TTDeveloper.FRW
Imports System.Web.UI.Page
Imports System.Web.HttpRequest
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONOFRW.FRW.TTErrorHandler


Imports WELNONO.WELNONOGEN
Imports WELNONO.OM_BRS
Imports WELNONO.DAL_BRS
#End Region


#Region "class Definition"
Partial Public Class UL_InwardClearingEntry_Add
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

#Region " Variables Declaration / Page Load "

    Dim dsDropDown As New DataSet
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' This is set from objUIFunctions, which only works because that field is declared, and so
    ''' constructed, just above. Moving this line above it would call the method on Nothing.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")

    Dim strlang As String




    Dim updateflag As Short
    Dim dsXML As New DataSet ''Declare the DataSet   

    Dim objWELNONOGEN As New WELNONOGEN.clsWELNONOGEN
    ''' <summary>
    ''' Starts as an empty ERRMSG XML element, so reading it before any error is recorded gives a
    ''' well-formed but empty message.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet

    Dim objAudTrl As New DAL_AuditTrial
    Dim objSecurity As New SAM.ClsSecurity
    Dim ObjWELNONO As New DAL_WELNONO.clsWELNONO

    Dim objXmlMsg As New TTXMLMessage.clsXMlmessage()

    Dim ObjOmMgr As New OM_MainPage
    Dim ColnEntVar() As Collection
    Dim StrScrType As String

    Dim objOMan As New OM_BRS.OM_InwardClearingEntry
    Dim objDMan As New DAL_BRS.DAL_InwardClearingEntry
    Dim objTdll As New FRW.TTDeveloper.StrManip()
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As New FRW.TTErrorHandler.ErrorHandler()
    Dim blnHasChildPage As Boolean = False
    Dim StrOpenPageName As String = "UL_InwardClearingEntry_View.aspx"
    Dim StrAddPageName As String = "UL_InwardClearingEntry_Add.aspx"
    Dim objthedll As New FRW.TTDeveloper.StrManip()

#End Region

End Class
#End Region
