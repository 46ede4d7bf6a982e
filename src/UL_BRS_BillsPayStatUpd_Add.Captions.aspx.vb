' Sets the captions of the page's labels and section headings. A menu ID read from a hidden field
' is the prefix of every resource key. Each label gets the result of FnAsgnCaptn, which receives
' the XML document, a literal caption, a field key and the text that objTdll.FNReadResource
' returns for the current language. Other code must supply the XML document, strlang and objTdll
' before this runs.
Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports System.Xml
Partial Public Class UL_BRS_BillsPayStatUpd_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' xmlDoc is passed ByRef but is never reassigned here. It is only handed to each FnAsgnCaptn
    ''' call. The labels are filled in the order written, so a failure part way leaves the earlier
    ''' labels set and the later ones unchanged.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            ' The MENUID part of the hidden query-string value is the prefix for every resource
            ' key below. For example, a menu ID of "M1" gives keys such as "M1_BrID" and
            ' "M1_PGCaption".
            Dim strCaptn As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            ' Each line reads the resource for the menu ID, an underscore and the field key,
            ' always asking for the "CAPTION" entry in strlang. The text is looked up before
            ' FnAsgnCaptn is called, so that method gets the resource text as its last argument.
            Me.LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Bills Payable Status Updation", "PGCaption", objTdll.FNReadResource(strCaptn + "_PGCaption", strlang, "CAPTION"))
            Me.LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "BrID", "BrID", objTdll.FNReadResource(strCaptn + "_BrID", strlang, "CAPTION"))
            Me.LLBLBRDID.Text = FnAsgnCaptn(xmlDoc, "BRDID", "BRDID", objTdll.FNReadResource(strCaptn + "_BRDID", strlang, "CAPTION"))
            Me.LTXTBRSPrdID.Text = FnAsgnCaptn(xmlDoc, "BRSPrdID", "BRSPrdID", objTdll.FNReadResource(strCaptn + "_BRSPrdID", strlang, "CAPTION"))
            Me.LTXTBRSAcctId.Text = FnAsgnCaptn(xmlDoc, "BRSAcctId", "BRSAcctId", objTdll.FNReadResource(strCaptn + "_BRSAcctId", strlang, "CAPTION"))
            Me.LLBLInstrTypCd.Text = FnAsgnCaptn(xmlDoc, "InstrTypCd", "InstrTypCd", objTdll.FNReadResource(strCaptn + "_InstrTypCd", strlang, "CAPTION"))
            Me.LLBLInstrNo.Text = FnAsgnCaptn(xmlDoc, "InstrNo", "InstrNo", objTdll.FNReadResource(strCaptn + "_InstrNo", strlang, "CAPTION"))
            Me.LLBLToWhomIssued.Text = FnAsgnCaptn(xmlDoc, "ToWhomIssued", "ToWhomIssued", objTdll.FNReadResource(strCaptn + "_ToWhomIssued", strlang, "CAPTION"))
            ' Here the literal caption, "Issued Bank", differs from the key, "IssuedBnk". Only the
            ' key forms the resource name.
            Me.LLBLIssuedBnk.Text = FnAsgnCaptn(xmlDoc, "Issued Bank", "IssuedBnk", objTdll.FNReadResource(strCaptn + "_IssuedBnk", strlang, "CAPTION"))
            Me.LLBLIssuedBr.Text = FnAsgnCaptn(xmlDoc, "Issued Branch", "IssuedBr", objTdll.FNReadResource(strCaptn + "_IssuedBr", strlang, "CAPTION"))
            Me.LLBLInstrDt.Text = FnAsgnCaptn(xmlDoc, "InstrDt", "InstrDt", objTdll.FNReadResource(strCaptn + "_InstrDt", strlang, "CAPTION"))
            Me.LLBLInstrAmt.Text = FnAsgnCaptn(xmlDoc, "InstrAmt", "InstrAmt", objTdll.FNReadResource(strCaptn + "_InstrAmt", strlang, "CAPTION"))
            Me.LCBOInstrStat.Text = FnAsgnCaptn(xmlDoc, "InstrStat", "InstrStat", objTdll.FNReadResource(strCaptn + "_InstrStat", strlang, "CAPTION"))
            Me.LTTDInstrStatDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "InstrStatDt", "InstrStatDt", objTdll.FNReadResource(strCaptn + "_InstrStatDt", strlang, "CAPTION"))
            Me.LLBLJVNo.Text = FnAsgnCaptn(xmlDoc, "JVNo", "JVNo", objTdll.FNReadResource(strCaptn + "_JVNo", strlang, "CAPTION"))
            Me.LLBLValueDt.Text = FnAsgnCaptn(xmlDoc, "ValueDt", "ValueDt", objTdll.FNReadResource(strCaptn + "_ValueDt", strlang, "CAPTION"))
            ' The key carries a "_BRS_tInstrAcctLink" suffix, while the literal caption is plain
            ' "BRID". This keeps its resource name apart from the BRDID label above.
            Me.LLBLBRID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "BRID", "BRID_BRS_tInstrAcctLink", objTdll.FNReadResource(strCaptn + "_BRID_BRS_tInstrAcctLink", strlang, "CAPTION"))
            Me.LLBLPRDID.Text = FnAsgnCaptn(xmlDoc, "PRDID", "PRDID", objTdll.FNReadResource(strCaptn + "_PRDID", strlang, "CAPTION"))
            Me.LLBLAcctID.Text = FnAsgnCaptn(xmlDoc, "AcctID", "AcctID", objTdll.FNReadResource(strCaptn + "_AcctID", strlang, "CAPTION"))
            Me.LLBLAMT.Text = FnAsgnCaptn(xmlDoc, "AMT", "AMT", objTdll.FNReadResource(strCaptn + "_AMT", strlang, "CAPTION"))
            Me.LLBLAcctRealzAmt.Text = FnAsgnCaptn(xmlDoc, "AcctRealzAmt", "AcctRealzAmt", objTdll.FNReadResource(strCaptn + "_AcctRealzAmt", strlang, "CAPTION"))
            Me.LTXTSelect.Text = FnAsgnCaptn(xmlDoc, "Select", "Select", objTdll.FNReadResource(strCaptn + "_Select", strlang, "CAPTION"))
            Me.LTTDFromDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "FromDate", "FromDate", objTdll.FNReadResource(strCaptn + "_FromDate", strlang, "CAPTION"))
            Me.LTTDToDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "ToDate", "ToDate", objTdll.FNReadResource(strCaptn + "_ToDate", strlang, "CAPTION"))
            Me.LTXTGN_InstrumentDetails.Text = FnAsgnCaptn(xmlDoc, "InstrumentDetails", "InstrumentDetails", objTdll.FNReadResource(strCaptn + "_InstrumentDetails", strlang, "CAPTION"))
            Me.LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(strCaptn + "_AccountDetails", strlang, "CAPTION"))

        Catch
            ' The exception is rethrown as it is, so the caller sees the original error and stack
            ' trace.
            Throw
        End Try
    End Sub

End Class
