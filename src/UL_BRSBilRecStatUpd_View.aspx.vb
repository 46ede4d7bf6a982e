' Declares the instance state and server control references for an ASP.NET Web Forms page class
' derived from Page. The body holds only field initializers, an empty constructor and an empty
' designer method, with no event handler or other logic. ASP.NET creates a new page object for
' each request, so every field initializer runs again per request and the helper objects and
' default strings below are rebuilt rather than shared. The control fields are filled by ASP.NET
' from markup controls with matching IDs, so their names must stay in step with the page markup.
#Region "References"

Imports System.Xml
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TT.BusinessRules.BranchEnv
Imports WELNONOFRW.FRW
#End Region

Partial Class UL_BRSBilRecStatUpd_View
    Inherits System.Web.UI.Page

#Region " Variable Declaration "

    ''' <summary>
    ''' Class-level Dim fields are Private. This field must stay above StrSeperator, because VB runs
    ''' instance field initializers in declaration order before the constructor body; if it came
    ''' later, the next line would call a method on Nothing and construction would fail with a
    ''' NullReferenceException.
    ''' </summary>
    Dim objUIFunctions As New clsUIFunctions 
    ''' <summary>
    ''' Computed once per page instance by passing the literal "GetIt", so the delimiter stays fixed
    ''' for the whole request even if the source it comes from changes meanwhile.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")

    ''' <summary>
    ''' Has no initializer, so it is Nothing until assigned; string operations on it before then
    ''' need a Nothing check.
    ''' </summary>
    Dim strlang As String    

    ''' <summary>
    ''' Created empty at construction, so code can add tables or read XML into it without first
    ''' creating it.
    ''' </summary>
    Dim dsXML As New DataSet
	''' <summary>
	''' Starts as an empty ERRMSG element rather than an empty string, so the value is a well-formed
	''' XML fragment with no children before any message is added.
	''' </summary>
	Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
	Dim blnAllowOverride As Boolean = False  'Default the base page to say override is not possible that is not allowed reason - carried from Presentation util pageBase
    ''' <summary>
    ''' This and the next two strings start as Nothing, not as empty strings.
    ''' </summary>
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String 
    Dim StrDetXmlSchema As String 

    ''' <summary>
    ''' Unlike dsXML it is only declared, so it is Nothing until something assigns a DataSet, and
    ''' reading its tables first would throw.
    ''' </summary>
    Dim dsFlds As DataSet
    ''' <summary>
    ''' This and the helper objects on the following lines are constructed per request, so any work
    ''' their constructors do happens on every request, whether or not that request uses them.
    ''' </summary>
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As New WELNONO.DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' An array of Collection declared without bounds, so the array itself is Nothing until it is
    ''' assigned or given a size with ReDim.
    ''' </summary>
    Dim ColnEntVar() As Microsoft.VisualBasic.Collection
    Dim StrScrType As String 
 
    ''' <summary>
    ''' Like the helpers above, a new instance is created with each page object.
    ''' </summary>
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    ''' <summary>
    ''' Explicitly Private but otherwise the same as a Dim field; Boolean defaults to False until
    ''' assigned.
    ''' </summary>
    Private IsChildPage As Boolean
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objOMan As New WELNONO.BRS_OM.OM_BillsRecStat
    Dim objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    ''' <summary>
    ''' The explicit False matches the Boolean default, so removing the initializer would not change
    ''' behaviour.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False


    ''' <summary>
    ''' The page file names are kept as plain string literals, so renaming either .aspx file does
    ''' not update them and they must be edited by hand.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_BRSBilRecStatUpd_View.aspx"
    Dim StrAddPageName As String = "UL_BRSBilRecStatUpd_Add.aspx"

#End Region

    ''' <summary>
    ''' Field initializers run before this empty body, so all the setup above happens when the page
    ''' object is constructed.
    ''' </summary>
    Public Sub New()
    End Sub

#Region " Web Form Designer Generated Code "
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' The controls are declared Protected WithEvents so that Handles clauses can attach to their
    ''' events, and so that ASP.NET can assign the markup control with the same ID to each field; a
    ''' field whose name matches no ID stays Nothing.
    ''' </summary>
    Protected WithEvents btnChildMnu As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Xml web controls render an XML document, optionally through an XSLT transform, at the place
    ''' they sit in the page.
    ''' </summary>
    Protected WithEvents Xml1 As System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Hidden inputs travel in the posted form, so their Value set on one request is read back on
    ''' the next postback; this is how these fields carry state between the browser and server code.
    ''' </summary>
    Protected WithEvents HDNCommon As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtGetIt As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents PrevToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnMenuID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScreenID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Hdnxml As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdndt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LBLCmpName As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Table cells need runat="server" in the markup to be bound here, and the server can then set
    ''' their inner text or attributes.
    ''' </summary>
    Protected WithEvents tdMenuPath As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBankName As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdPrdDesc As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBusDt As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedBy As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedDate As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecStatus As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecModifiedStatus As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbUsrPnl As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbDatePnl As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbOprTag As System.Web.UI.HtmlControls.HtmlTableCell
    ''' <summary>
    ''' Unlike the neighbouring cells, this is a Label web control, so its text is set through the
    ''' Text property rather than InnerText.
    ''' </summary>
    Protected WithEvents sbProcess As System.Web.UI.WebControls.Label
    Protected WithEvents HdnStrTag As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_HDU_PK_ID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNDynTlBrChange As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_URL As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNDisableAll As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnGrdRecStatus As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnAddToGRDGrdActDet As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDGrdStatUpd As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' These TextBox web controls keep their posted text in Text across postbacks.
    ''' </summary>
    Protected WithEvents DTXTBrID As System.Web.UI.WebControls.TextBox
    Protected WithEvents DTXTBRSAcctID As System.Web.UI.WebControls.TextBox
    Protected WithEvents DTXTBRSPrdId As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' The Grid type is not namespace-qualified, so it resolves through the Imports at the top of
    ''' the file.
    ''' </summary>
    Protected WithEvents GRDGrdActDet As Grid
    Protected WithEvents GRDGrdStatUpd As Grid
    Protected WithEvents HDNBRDID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNBRDID_BRS_tInstrAcctLink As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNhdnaccdet As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNMultiSelect As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNNetTransAmt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNOpBrId As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNRealAmt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNTransDate As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LMULRemarks As System.Web.UI.WebControls.Label
    Protected WithEvents LTTDUptoDate_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBrID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBRSAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBRSPrdId As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBAcctRealzAmt As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBAMT As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBBRID_BRS_tInstrAcctLink As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBCommAmt As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBDrawnBnk As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBDrawnBr As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBInstrAmt As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBInstrDepDt As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBInstrNo As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBInstrRealzAmt As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBInstrStat As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBInstrStatDt As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBInstrTypCd As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBOprtnID As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBOthBnkChrg As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBPRDID As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBSelect As System.Web.UI.WebControls.Label
    Protected WithEvents LVLBWaiveOthBnkChrg As System.Web.UI.WebControls.Label
    Protected WithEvents MULRemarks As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' A custom date control type; its members are not defined here.
    ''' </summary>
    Protected WithEvents TTDUptoDate As TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents TTFTXTBrID As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTBRSAcctID As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTBRSPrdId As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' These three share the TTtext type from the TTtext.FRW namespace, not the standard TextBox.
    ''' </summary>
    Protected WithEvents TXTBrID As TTtext.FRW.TTtext
    Protected WithEvents TXTBRSAcctID As TTtext.FRW.TTtext
    Protected WithEvents TXTBRSPrdId As TTtext.FRW.TTtext
    Protected WithEvents VGRDGrdActDet As System.Web.UI.WebControls.Label
    Protected WithEvents VGRDGrdStatUpd As System.Web.UI.WebControls.Label
    Protected WithEvents VLBAcctID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBAcctRealzAmt As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBAMT As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBBRID_BRS_tInstrAcctLink As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBCommAmt As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDrawnBnk As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDrawnBr As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrAmt As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrDepDt As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrNo As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrRealzAmt As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrStat As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrStatDt As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstrTypCd As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBOprtnID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBOthBnkChrg As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBPRDID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBSelect As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBWaiveOthBnkChrg As System.Web.UI.WebControls.TextBox
    Protected WithEvents VTTDUptoDate_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRSAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBRSPrdId As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBAcctRealzAmt As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrRealzAmt As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrStat As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBInstrStatDt As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_InstrumentDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_AccountDetails As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' An HtmlInputButton renders as a plain input button; server code sees its click only if its
    ''' server event is wired.
    ''' </summary>
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Divs declared with runat="server" become HtmlGenericControl instances, so server code can
    ''' change their Visible flag, style or attributes before rendering.
    ''' </summary>
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl
    '#Enter All Controls In The Below Region

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    Private designerPlaceholderDeclaration As System.Object

#End Region

End Class
