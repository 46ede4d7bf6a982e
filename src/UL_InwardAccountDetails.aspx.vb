' Shows an inward clearing account's details, checks the instrument date against the session
' business date, and passes the values on through session state. On the first load, Page_Load
' fills the text boxes from the query string. Both the submit button and the insert button call
' GetAccountDetails, which copies the text boxes and the PKID query value into session keys. The
' insert path accepts only dates from six months before the business date up to that date, then
' closes the window; any other date raises a resource-text alert.
Imports WELNONO.DAL_BRS
Imports System
Imports System.Collections.Generic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class UL_InwardAccountDetails
    Inherits System.Web.UI.Page
    Dim Dobj As DAL_InwardClearingEntry
    Dim OMobj As OM_BRS.OM_InwardClearingEntry
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    ''' <summary>
    ''' Holds the browser language from the session and selects the language of the resource message
    ''' shown in alerts.
    ''' </summary>
    Dim strlang As String

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

#Region "Page Events"

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        '
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        '
        InitializeComponent()
    End Sub
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This runs on every request, including postbacks, so strlang is set before the insert
        ' handler reads resources.
        strlang = Session("evUsrBrwLang")
        ' The fields are filled only on the first request, so values the user edits are not
        ' overwritten on postback.
        If Not IsPostBack Then
            TXTBrID.Text = GetQueryStringValue("BrID")
            TXTPrdID.Text = GetQueryStringValue("PrdID")
            TXTAcctID.Text = GetQueryStringValue("AcctID")
            TTDInstructionDate.Text = GetQueryStringValue("InstrDt")
            TXTFavour.Text = GetQueryStringValue("Favouring")
            DTXTAcctID.Text = GetQueryStringValue("AcctName")
            TXTInstrNo.Text = GetQueryStringValue("InstrNO")
        End If
    End Sub

    Private Sub TTFTXTBrId_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TTFTXTBrId.ServerClick

    End Sub

    Private Sub BtnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSubmit.Click
        GetAccountDetails()
    End Sub

#End Region

#Region "Convert Retrieved Values"

    Private Sub GetAccountDetails()

        Dim AccntBranchID As String = TXTBrID.Text
        Dim AccntProductID As String = TXTPrdID.Text
        Dim AccountID As String = TXTAcctID.Text
        Dim InstrDate As String = TTDInstructionDate.Text
        Dim RowID As String
        Dim Status As String = TXTFavour.Text
        ' RowID comes from the query string rather than from a control, so the user cannot edit
        ' it.
        RowID = GetQueryStringValue("PKID")
        Dim Acctname As String = DTXTAcctID.Text
        ' These session keys are the page's only output; the window-closing script carries no
        ' data.
        Session("AccntBranchID") = AccntBranchID
        Session("AccntProductID") = AccntProductID
        Session("AccountID") = AccountID
        Session("InstrDate") = InstrDate
        Session("Status") = Status
        Session("RowID") = RowID
        Session("Acctname") = Acctname
        Session("InstrNO") = TXTInstrNo.Text

    End Sub
    ''' <summary>
    ''' Returns an empty string when the key is absent, so the text boxes never receive Nothing.
    ''' </summary>
    Private Function GetQueryStringValue(ByVal Key As String) As String
        Dim strVal As String = String.Empty
        If (Request.QueryString(Key)) IsNot Nothing Then

            strVal = Request.QueryString(Key)

        End If
        Return strVal

    End Function

    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBrId.Disabled = Not Enabled

            ' Removing the class first keeps a second class attribute from being added beside the
            ' old one.
            TTFTXTBrId.Attributes.Remove("Class")

            If Enabled Then
                TTFTXTBrId.Attributes.Add("Class", "find")
            Else
                TTFTXTBrId.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' The Msg argument is not rendered; the label only injects a script that closes the browser
    ''' window when the page renders.
    ''' </summary>
    Private Sub ShowMessageBoxAndClose(ByVal Msg As String)
        Dim lbl As System.Web.UI.WebControls.Label = New Label()
        lbl.Text = ("<script language='javascript'>" &
           Environment.NewLine & "window.close();</script>")
        Page.Controls.Add(lbl)
    End Sub

#End Region

    Private Sub TTFTXTBrId1_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TTFTXTBrId1.ServerClick

    End Sub

    Private Sub BTNinsert_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNinsert.ServerClick
        Dim InstrDate As New DateTime
        Dim str As String
        ' Formatting to dd/MM/yyyy and parsing back drops the time of day, so the comparison works
        ' by whole days.
        InstrDate = CDate(CDate(TTDInstructionDate.Text).ToString("dd/MM/yyyy"))
        If InstrDate > CDate(Session("evBusnsDt")) Then
            str = "<script language='javascript'>alert('" & objTdll.FNReadResource("V440", strlang, "MSG") & "')</script>"
        ElseIf InstrDate < CDate(Session("evBusnsDt")).AddMonths(-6) Then
            str = "<script language='javascript'>alert('" & objTdll.FNReadResource("V440", strlang, "MSG") & "')</script>"
        Else
            GetAccountDetails()
            ShowMessageBoxAndClose("OK")
            ' Exiting here means the error script is registered only on the two rejection
            ' branches, where str is set.
            Exit Sub
        End If
        RegisterStartupScript("errorscript", str)
    End Sub
End Class
