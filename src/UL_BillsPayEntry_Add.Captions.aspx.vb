' Fills the caption text of every label on the bills payable entry page. Each label's text comes
' from FnAsgnCaptn, which receives the supplied XML document, a default English caption, a short
' key, and the resource text for the current language. All resource keys share one prefix read
' from the page's hidden query-string field. The caller must set HdnPageQryStrVal, strlang and
' objTdll before calling this.
Imports System.Web.UI
Imports System.Xml
Imports WELNONOFRW.FRW
Imports DAL_BRS.DAL_BRS
Imports OM_BRS

Partial Public Class UL_BillsPayEntry_Add
    Inherits System.Web.UI.Page

#Region "FOR_CAPTIONS"
    'FUNCTION FOR TO ASSIGN VALUE TO CAPTION
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            ' The menu ID from the hidden query-string value prefixes every resource key, so one
            ' page can show different text per menu. For example, menu ID "M1" gives the key
            ' "M1_Remarks".
            Dim strqrystr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)

            ' Which of the default text, the XML entry or the resource text ends up on the label
            ' is decided inside FnAsgnCaptn; this method only passes the three in.
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Bills Payable Entry", "PGCaption", objTdll.FNReadResource(strqrystr & "_PGCaption", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(strqrystr & "_Remarks", strlang, "CAPTION"))
            LTXTOprtnID.Text = FnAsgnCaptn(xmlDoc, "Operation ID", "OprtnID", objTdll.FNReadResource(strqrystr & "_OprtnID", strlang, "CAPTION"))
            LTXTPRDID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PRDID", objTdll.FNReadResource(strqrystr & "_PRDID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(strqrystr & "_AcctID", strlang, "CAPTION"))
            LTTNAMT.Text = FnAsgnCaptn(xmlDoc, "Amount", "AMT", objTdll.FNReadResource(strqrystr & "_AMT", strlang, "CAPTION"))
            LTTDToDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "To Date", "ToDt", objTdll.FNReadResource(strqrystr & "_ToDt", strlang, "CAPTION"))
            ' The _BRS_tInstrAcctLink suffix keeps these keys apart from BRDID and BrID further
            ' down, which use the same default captions.
            LTXTBRDID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "BRS ID", "BRDID_BRS_tInstrAcctLink", objTdll.FNReadResource(strqrystr & "_BRDID_BRS_tInstrAcctLink", strlang, "CAPTION"))
            LTXTBRID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BRID_BRS_tInstrAcctLink", objTdll.FNReadResource(strqrystr & "_BRID_BRS_tInstrAcctLink", strlang, "CAPTION"))

            LTTDInstrDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Instrument Date", "InstrDt", objTdll.FNReadResource(strqrystr & "_InstrDt", strlang, "CAPTION"))
            LTTNInstrAmt.Text = FnAsgnCaptn(xmlDoc, "Instrument Amount", "InstrAmt", objTdll.FNReadResource(strqrystr & "_InstrAmt", strlang, "CAPTION"))
            LTTDFrmDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "From Date", "FrmDt", objTdll.FNReadResource(strqrystr & "_FrmDt", strlang, "CAPTION"))
            LTXTToWhomIssued.Text = FnAsgnCaptn(xmlDoc, "Issues to Whom", "ToWhomIssued", objTdll.FNReadResource(strqrystr & "_ToWhomIssued", strlang, "CAPTION"))

            LTXTIssuedBnk.Text = FnAsgnCaptn(xmlDoc, "Issued Bank", "IssuedBnk", objTdll.FNReadResource(strqrystr & "_IssuedBnk", strlang, "CAPTION"))
            LTXTIssuedBr.Text = FnAsgnCaptn(xmlDoc, "Issued Branch", "IssuedBr", objTdll.FNReadResource(strqrystr & "_IssuedBr", strlang, "CAPTION"))
            LTXTBRSAcctId.Text = FnAsgnCaptn(xmlDoc, "BRS Account ID", "BRSAcctId", objTdll.FNReadResource(strqrystr & "_BRSAcctId", strlang, "CAPTION"))
            LCBOInstrTypCd.Text = FnAsgnCaptn(xmlDoc, "Instrument Type", "InstrTypCd", objTdll.FNReadResource(strqrystr & "_InstrTypCd", strlang, "CAPTION"))
            LTTNInstrNo.Text = FnAsgnCaptn(xmlDoc, "Instrument Number", "InstrNo", objTdll.FNReadResource(strqrystr & "_InstrNo", strlang, "CAPTION"))

            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(strqrystr & "_BrID", strlang, "CAPTION"))
            LTXTBRDID.Text = FnAsgnCaptn(xmlDoc, "BRS ID", "BRDID", objTdll.FNReadResource(strqrystr & "_BRDID", strlang, "CAPTION"))
            LTXTBRSPrdID.Text = FnAsgnCaptn(xmlDoc, "BRS Product ID", "BRSPrdID", objTdll.FNReadResource(strqrystr & "_BRSPrdID", strlang, "CAPTION"))
            ' Here the default caption and the key are the same string, so the label shows it
            ' without a space unless another source supplies text.
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(strqrystr & "_AccountDetails", strlang, "CAPTION"))

        Catch
            ' A bare Throw rethrows the original exception with its stack trace. Labels set before
            ' the failure keep their new text.
            Throw
        End Try
    End Sub

#End Region
End Class
