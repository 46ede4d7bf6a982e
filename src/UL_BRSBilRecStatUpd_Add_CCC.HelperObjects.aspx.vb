Imports System.Xml
Imports System.Web.UI
Imports WELNONOFRW


Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' ASP.NET needs this parameterless constructor to create the page. A new instance is created
    ''' for every request, so every field below is re-created on each postback and holds nothing
    ''' from the previous request.
    ''' </summary>
    Public Sub New()
    End Sub

    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Field initializers run in declaration order, so objUIFunctions must stay declared above this
    ''' line; if the two are swapped, FnGetDelimiter is called on Nothing when the page is built.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    ''''**Common Var Define for all design**''''
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element, so the string is already well-formed XML before any
    ''' message is added.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"

    ''''**Common Var Define for all design**''''

    ''''**Done as per New Standard for Audit Trail Checks**''''
    ''''**Change this Strings as per Form Name and Source Table Name**''''

    Dim blnAllowOverride As Boolean = False

    ''''**Change this Strings as per Form Name and Source Table Name**''''
    ''''**Done as per New Standard for Audit Trail Checks**''''

    Dim objAudTrl As New FRW.TTAuditTrail.DAL_AuditTrial
    ''' <summary>
    ''' Each of these helper objects is constructed on every request, including postbacks that never
    ''' use it. Any work done in their constructors is repeated per request.
    ''' </summary>
    Dim objSecurity As New SAM.ClsSecurity
    Dim ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    Dim objOMan As New BRS_OM.OM_BillsRecStat_CCC
    Dim objErr As New FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New FRW.TTDeveloper.StrManip
    Dim objEncoder As New FRW.TTDeveloper.Encoder
    Dim blnHasChildPage As Boolean = False
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' These are bare page file names with no folder. If either page is renamed or moved, this
    ''' value must be changed to match.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_BRSBilRecStatUpd_View.aspx"
    Dim StrAddPageName As String = "UL_BRSBilRecStatUpd_Add_CCC.aspx"
    Dim objthedll As New FRW.TTDeveloper.StrManip
    Dim objTxn As New TTDataAccess.FRW.TTDataAccess.DAComCon
    Dim objBbkConfig As New FRW.CBS_Config.CBS_Config
    Dim ObjDAL As New DAL_SAMCommon

End Class
