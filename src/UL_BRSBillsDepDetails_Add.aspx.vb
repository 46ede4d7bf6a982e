' Declares the per-instance state of a partial web page class: helper and data-access objects,
' dataset and XML-string holders, flags and page names, all created whenever a page instance is
' constructed. Option Strict and Explicit make this source require declared variables and explicit
' narrowing conversions.
Option Strict On
Option Explicit On

#Region "Namespace Imports"
Imports System.XML
Imports TTDAL
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WELNONO.BRS_OM
Imports WELNONOFRW.FRW
Imports System.Text

#End Region

Partial Public Class UL_BRSBillsDepDetails_Add
    Inherits System.Web.UI.Page
    Private designerPlaceholderDeclaration As System.Object
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Instance initializers run in declaration order, so objUIFunctions must stay above this line;
    ''' moved below, it would still be Nothing here and constructing the page would throw.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As DataSet = New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element rather than an empty string, so the field always holds
    ''' XML.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Private blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet ' This dataset will hold the values sent from the Parent page, so that we can use the values required for us.
    Private objAudTrl As WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial = New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Private objSecurity As SAM.ClsSecurity = New SAM.ClsSecurity
    Private ObjWELNONO As DAL_WELNONO.clsWELNONO = New DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage = New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    Dim ColnEntVar As Collection()
    Dim StrScrType As String
    Dim objOMan As BRS_OM.OM_BillsDepDetls = New BRS_OM.OM_BillsDepDetls
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As WELNONOFRW.FRW.TTErrorHandler.ErrorHandler = New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As WELNONOFRW.FRW.TTDeveloper.StrManip = New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    Dim blnHasChildPage As Boolean = False

    Dim StrOpenPageName As String = "UL_BRSBilRecStatUpd_View.aspx"
    ''' <summary>
    ''' Matches this page's own file name, while StrOpenPageName names a different view page.
    ''' </summary>
    Dim StrAddPageName As String = "UL_BRSBillsDepDetails_Add.aspx"

    Dim objthedll As WELNONOFRW.FRW.TTDeveloper.StrManip = New WELNONOFRW.FRW.TTDeveloper.StrManip


End Class
