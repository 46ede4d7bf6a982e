' Sets the display text of the page title and field labels on the bills receivable status update
' screen. ProcAsgnValToCaptn reads the menu ID once from the page's hidden query-string value. For
' each label it passes four things to FnAsgnCaptn: the XML document, an English default, a short
' key, and the resource text looked up under "<menu ID>_<key>". It then stores the result in that
' label's Text. The menu ID therefore decides which resource entries every label resolves to, and
' the hidden field must already hold a value when this runs.
Imports System.Xml
Partial Public Class UL_BRSBilRecStatUpd_Add_EMP
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Every FnAsgnCaptn call below gets the same xmlDoc, and this method never reassigns it even
    ''' though it is passed ByRef.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            Dim StrPgID As String

            ' Every resource key below starts with this value, so a different menu ID gives a
            ' different set of captions; with a menu ID of X, the page title is read from
            ' "X_PGCaption".
            StrPgID = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)

            '#####################################################
            'Page Caption
            '#####################################################
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Bills Receivable Status Updation", "PGCaption", objTdll.FNReadResource(StrPgID & "_PGCaption", strlang, "CAPTION"))

            ' #####################################################
            ' Assiging Captions for labels 
            '#####################################################
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(StrPgID & "_BrID", strlang, "CAPTION"))
            ' Each line follows the same pattern. The resource is read with the language in
            ' strlang and the type "CAPTION" before FnAsgnCaptn runs, because arguments are
            ' evaluated first. A new label needs its own key here and a matching entry in the
            ' resource store.
            LTXTBRSPrdId.Text = FnAsgnCaptn(xmlDoc, "BRS ProductID", "BRSPrdId", objTdll.FNReadResource(StrPgID & "_BRSPrdId", strlang, "CAPTION"))
            LTXTBRSAcctID.Text = FnAsgnCaptn(xmlDoc, "BRS Account ID", "BRSAcctID", objTdll.FNReadResource(StrPgID & "_BRSAcctID", strlang, "CAPTION"))
            LTTDUptoDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "UptoDate", "UptoDate", objTdll.FNReadResource(StrPgID & "_UptoDate", strlang, "CAPTION"))
            LTTDValueDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Valuedate", "Valuedate", objTdll.FNReadResource(StrPgID & "_Valuedate", strlang, "CAPTION"))
            ' Unlike the other keys, this one keeps a trailing space, so the resource is looked up
            ' as "<menu ID>_Select " and "Select " is passed on with the space included.
            LTXTSelect.Text = FnAsgnCaptn(xmlDoc, "Select Records", "Select ", objTdll.FNReadResource(StrPgID & "_Select ", strlang, "CAPTION"))
            LCBOInstrStat.Text = FnAsgnCaptn(xmlDoc, "Instrument Status", "InstrStat", objTdll.FNReadResource(StrPgID & "_InstrStat", strlang, "CAPTION"))
            LTTDInstrStatDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Instrument status Date", "InstrStatDt", objTdll.FNReadResource(StrPgID & "_InstrStatDt", strlang, "CAPTION"))
            LTTNInstrRealzAmt.Text = FnAsgnCaptn(xmlDoc, "InstrRealzAmt", "InstrRealzAmt", objTdll.FNReadResource(StrPgID & "_InstrRealzAmt", strlang, "CAPTION"))
            LLBLOthBnkChrg.Text = FnAsgnCaptn(xmlDoc, "Other Bank Charges", "OthBnkChrg", objTdll.FNReadResource(StrPgID & "_OthBnkChrg", strlang, "CAPTION"))
            LCHKWaiveOthBnkChrg.Text = FnAsgnCaptn(xmlDoc, "WaiveOthBnkChrg", "WaiveOthBnkChrg", objTdll.FNReadResource(StrPgID & "_WaiveOthBnkChrg", strlang, "CAPTION"))
            LLBLNetTransAmt.Text = FnAsgnCaptn(xmlDoc, "NetTransAmt", "NetTransAmt", objTdll.FNReadResource(StrPgID & "_NetTransAmt", strlang, "CAPTION"))
            LTTNCommAmt.Text = FnAsgnCaptn(xmlDoc, "Commission Amount", "CommAmt", objTdll.FNReadResource(StrPgID & "_CommAmt", strlang, "CAPTION"))
            LLBLInstrTypCd.Text = FnAsgnCaptn(xmlDoc, "Instrument Type", "InstrTypCd", objTdll.FNReadResource(StrPgID & "_InstrTypCd", strlang, "CAPTION"))
            LLBLInstrNo.Text = FnAsgnCaptn(xmlDoc, "Instrument No", "InstrNo", objTdll.FNReadResource(StrPgID & "_InstrNo", strlang, "CAPTION"))
            LLBLBRDID.Text = FnAsgnCaptn(xmlDoc, "BRDID", "BRDID", objTdll.FNReadResource(StrPgID & "_BRDID", strlang, "CAPTION"))
            LLBLDrawnBnk.Text = FnAsgnCaptn(xmlDoc, "Drawn Bank ", "DrawnBnk", objTdll.FNReadResource(StrPgID & "_DrawnBnk", strlang, "CAPTION"))
            LLBLDrawnBr.Text = FnAsgnCaptn(xmlDoc, "Drawn Branch", "DrawnBr", objTdll.FNReadResource(StrPgID & "_DrawnBr", strlang, "CAPTION"))
            LLBLInstrAmt.Text = FnAsgnCaptn(xmlDoc, "Instrument Amount", "InstrAmt", objTdll.FNReadResource(StrPgID & "_InstrAmt", strlang, "CAPTION"))
            LLBLInstrDepDt.Text = FnAsgnCaptn(xmlDoc, "Deposit Date", "InstrDepDt", objTdll.FNReadResource(StrPgID & "_InstrDepDt", strlang, "CAPTION"))
            ' This label shares the "Branch ID" default with LTXTBrID but uses its own key, so the
            ' two labels can get different text from the resources.
            LLBLBRID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BRID_BRS_tInstrAcctLink", objTdll.FNReadResource(StrPgID & "_BRID_BRS_tInstrAcctLink", strlang, "CAPTION"))
            LLBLPRDID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PRDID", objTdll.FNReadResource(StrPgID & "_PRDID", strlang, "CAPTION"))
            LLBLAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(StrPgID & "_AcctID", strlang, "CAPTION"))
            LLBLAMT.Text = FnAsgnCaptn(xmlDoc, "Amount", "AMT", objTdll.FNReadResource(StrPgID & "_AMT", strlang, "CAPTION"))
            LLBLOprtnID.Text = FnAsgnCaptn(xmlDoc, "Operation ID", "OprtnID", objTdll.FNReadResource(StrPgID & "_OprtnID", strlang, "CAPTION"))
            LTTNAcctRealzAmt.Text = FnAsgnCaptn(xmlDoc, "AcctRealzAmt", "AcctRealzAmt", objTdll.FNReadResource(StrPgID & "_AcctRealzAmt", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(StrPgID & "_Remarks", strlang, "CAPTION"))
            LTXTGN_InstrumentDetails.Text = FnAsgnCaptn(xmlDoc, "InstrumentDetails", "InstrumentDetails", objTdll.FNReadResource(StrPgID & "_InstrumentDetails", strlang, "CAPTION"))
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(StrPgID & "_AccountDetails", strlang, "CAPTION"))
            LTTNTotalChequeAmount.Text = FnAsgnCaptn(xmlDoc, "Total Cheque Amount", "TotalChequeAmount", objTdll.FNReadResource(StrPgID & "_TotalChequeAmount", strlang, "CAPTION"))
            ' The key ToChequeNo is separate from the default "No of Cheque's", so the default
            ' wording can change without touching the key or its resource entry.
            LTTNToChequeNo.Text = FnAsgnCaptn(xmlDoc, "No of Cheque's", "ToChequeNo", objTdll.FNReadResource(StrPgID & "_ToChequeNo", strlang, "CAPTION"))
        Catch
            ' A bare Throw rethrows with the original stack trace. Because the assignments run in
            ' order, a failure part-way through leaves every later label with the text it held
            ' before.
            Throw
        End Try
    End Sub

End Class
