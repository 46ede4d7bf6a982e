Option Strict On
Option Explicit On

Imports System.Xml

Imports System.Data.OleDb
Imports WELNONOFRW.FRW
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports Microsoft.VisualBasic.CompilerServices
Imports TTDataAccess
Imports System.Web
Imports System.Web.UI.HtmlControls

Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page

#Region "Assign value to caption"

    ''' <summary>
    ''' Fills every caption label on this page in the user's language. Each call passes the layout
    ''' document, a default text, the layout key and the resource text. The resource key is the page
    ''' id, an underscore and the layout key, so page id "P1" reads "P1_BrID" for the branch
    ''' caption.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        ' strCpn is used only for the page title, because that is the one caption checked before
        ' it is shown; every other label below takes whatever FnAsgnCaptn returns, even an empty
        ' result, with no fallback.
        Dim strCpn As String
        ' strPgId is read once and reused for every key, so all captions on one request come from
        ' the same page id; changing the hidden field's layout changes every lookup below at once.
        Dim strPgId As String
        ' VB evaluates all arguments before a call, so each FNReadResource lookup runs before
        ' FnAsgnCaptn is entered, whatever FnAsgnCaptn then does with the layout document. Any
        ' failure in reading the id, a lookup, FnAsgnCaptn or the title fallback leaves this
        ' block, so the order of the assignments below decides which labels are already filled at
        ' that point; the title comes first.
        Try

            ' The page id has to be read first, because every resource key below and the
            ' product-name fallback are built from it. It is the item at position 1 of the hidden
            ' field's value.
            strPgId = Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)

            'Page Caption Name 

            strCpn = FnAsgnCaptn(xmlDoc, "", "PGCaption", _
                                                   objTdll.FNReadResource(strPgId & "_PGCaption", strlang, "CAPTION"))
            ' The page title is the only caption passed an empty default text. An empty result
            ' here means no title was found, so the page shows the product name instead of a blank
            ' heading.
            If (strCpn = "") Then
                ' ObjDAL is only used on this path, so it has to be set before this method runs,
                ' even on pages that always find a title.
                LTXTPGCaption.Text = ObjDAL.FnGetPrdName(strPgId)
            Else
                ' The test above is an exact comparison with "", so a title made only of spaces
                ' counts as found and is shown as it is, without the product-name fallback.
                LTXTPGCaption.Text = strCpn
            End If

            ''''''''''''''
            'BR_ID
            ''''''''''''''
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", _
                                                  "BrID", _
                                                  objTdll.FNReadResource(strPgId & "_BrID", strlang, "CAPTION"))

            ''''''''''''''
            '  [BRS_PrdID]
            ''''''''''''''
            LTXTBRSPrdId.Text = FnAsgnCaptn(xmlDoc, "BRS ProductID", _
                                                   "BRSPrdId", _
                                                   objTdll.FNReadResource(strPgId & "_BRSPrdId", strlang, "CAPTION"))


            ''''''''''''''''
            ' BRS_AcctID
            '''''''''''''''''
            LTXTBRSAcctID.Text = FnAsgnCaptn(xmlDoc, "BRS Account ID", _
                                                "BRSAcctID", _
                                                objTdll.FNReadResource(strPgId & "_BRSAcctID", strlang, "CAPTION"))



            ''''''''''''''
            ' UptoDate
            ''''''''''''''
            LTTDUptoDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "UptoDate", _
                                               "UptoDate", _
                                               objTdll.FNReadResource(strPgId & "_UptoDate", strlang, "CAPTION"))

            ''''''''''''''
            ' ValueDate
            ''''''''''''''
            LTTDValueDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "ValueDate", _
                                                "ValueDate", _
                                                objTdll.FNReadResource(strPgId & "_ValueDate", strlang, "CAPTION"))

            ''''''''''''''
            '  Select       
            ''''''''''''''
            LTXTSelect.Text = FnAsgnCaptn(xmlDoc, "Select Records", _
                                                    "Select ", _
                                                    objTdll.FNReadResource(strPgId & "_Select ", strlang, "CAPTION"))
            ''''''''''''''
            'InstrStat       
            ''''''''''''''
            LCBOInstrStat.Text = FnAsgnCaptn(xmlDoc, "Instrument Status", _
                                                    "InstrStat", _
                                                    objTdll.FNReadResource(strPgId & "_InstrStat", strlang, "CAPTION"))

            ''''''''''''''
            ' InstrStatDt       
            ''''''''''''''
            LTTDInstrStatDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Instrument status Date", _
                                                   "InstrStatDt", _
                                                   objTdll.FNReadResource(strPgId & "_InstrStatDt", strlang, "CAPTION"))

            '''''''''''''''''''
            '  InstrRealzAmt
            ''''''''''''''
            LTTNInstrRealzAmt.Text = FnAsgnCaptn(xmlDoc, "InstrRealzAmt", _
                                                  "InstrRealzAmt", _
                                                  objTdll.FNReadResource(strPgId & "_InstrRealzAmt", strlang, "CAPTION"))

            ''''''''''''''
            '  OthBnkChrg       
            ''''''''''''''
            LLBLOthBnkChrg.Text = FnAsgnCaptn(xmlDoc, "Other Bank Charges", _
                                                "OthBnkChrg", _
                                                objTdll.FNReadResource(strPgId & "_OthBnkChrg", strlang, "CAPTION"))

            ''''''''''''''
            '  WaiveOthBnkChrg       
            ''''''''''''''
            LCHKWaiveOthBnkChrg.Text = FnAsgnCaptn(xmlDoc, "WaiveOthBnkChrg", _
                                               "WaiveOthBnkChrg", _
                                               objTdll.FNReadResource(strPgId & "_WaiveOthBnkChrg", strlang, "CAPTION"))

            '''''''''''''''''''''
            '  NetTransAmt    
            ''''''''''''''
            LLBLNetTransAmt.Text = FnAsgnCaptn(xmlDoc, "NetTransAmt", _
                                                "NetTransAmt", _
                                                objTdll.FNReadResource(strPgId & "_NetTransAmt", strlang, "CAPTION"))

            ''''''''''''''
            ' CommAmt       
            ''''''''''''''
            LTTNCommAmt.Text = FnAsgnCaptn(xmlDoc, "Commission Amount", _
                                               "CommAmt", _
                                               objTdll.FNReadResource(strPgId & "_CommAmt", strlang, "CAPTION"))

            ''''''''''''''
            '  Reason       
            ''''''''''''''
            LCBOReason.Text = FnAsgnCaptn(xmlDoc, "Reason", _
                                                "Reason", _
                                                objTdll.FNReadResource(strPgId & "_Reason", strlang, "CAPTION"))


            ''''''''''
            ' InstrTypCd
            ''''''''''''''
            LLBLInstrTypCd.Text = FnAsgnCaptn(xmlDoc, "Instrument Type", _
                                                "InstrTypCd", _
                                                objTdll.FNReadResource(strPgId & "_InstrTypCd", strlang, "CAPTION"))
            ''''''''''''''
            '  InstrNo
            ''''''''''''''
            LLBLInstrNo.Text = FnAsgnCaptn(xmlDoc, "Instrument No", _
                                                   "InstrNo", _
                                                    objTdll.FNReadResource(strPgId & "_InstrNo", strlang, "CAPTION"))


            ''''''''''
            '  BRDID
            ''''''''''''''
            LLBLBRDID.Text = FnAsgnCaptn(xmlDoc, "BRDID", _
                                                    "BRDID", _
                                                    objTdll.FNReadResource(strPgId & "_BRDID", strlang, "CAPTION"))
            ''''''''''
            '  DrawnBnk
            ''''''''''''''
            LLBLDrawnBnk.Text = FnAsgnCaptn(xmlDoc, "Drawn Bank ", _
                                                   "DrawnBnk", _
                                                   objTdll.FNReadResource(strPgId & "_DrawnBnk", strlang, "CAPTION"))

            ''''''''''''''''''
            '  DrawnBr
            ''''''''''''''
            LLBLDrawnBr.Text = FnAsgnCaptn(xmlDoc, "Drawn Branch", _
                                                    "DrawnBr", _
                                                    objTdll.FNReadResource(strPgId & "_DrawnBr", strlang, "CAPTION"))

            ''''''''''
            ' InstrAmt
            ''''''''''''''
            LLBLInstrAmt.Text = FnAsgnCaptn(xmlDoc, "Instrument Amount", _
                                                   "InstrAmt", _
                                                   objTdll.FNReadResource(strPgId & "_InstrAmt", strlang, "CAPTION"))

            ''''''''''
            '  InstrDepDt
            ''''''''''''''
            LLBLInstrDepDt.Text = FnAsgnCaptn(xmlDoc, "Deposit Date", _
                                                   "InstrDepDt", _
                                                   objTdll.FNReadResource(strPgId & "_InstrDepDt", strlang, "CAPTION"))


            ''''''''''
            '  BRID_BRS_tInstrAcctLink
            ''''''''''''''
            LLBLBRID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "Branch ID", _
                                                  "BRID_BRS_tInstrAcctLink", _
                                                  objTdll.FNReadResource(strPgId & "_BRID_BRS_tInstrAcctLink", strlang, "CAPTION"))
            ''''''''''
            '  PRDID
            ''''''''''''''
            LLBLPRDID.Text = FnAsgnCaptn(xmlDoc, "Product ID", _
                                             "PRDID", _
                                              objTdll.FNReadResource(strPgId & "_PRDID", strlang, "CAPTION"))

            ''''''''''
            '  AcctID
            ''''''''''''''
            LLBLAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", _
                                             "AcctID", _
                                              objTdll.FNReadResource(strPgId & "_AcctID", strlang, "CAPTION"))

            ''''''''''
            '  AMT
            ''''''''''''''
            LLBLAMT.Text = FnAsgnCaptn(xmlDoc, "Amount", _
                                               "AMT", _
                                               objTdll.FNReadResource(strPgId & "_AMT", strlang, "CAPTION"))

            ''''''''''
            '  OprtnID
            ''''''''''''''
            LLBLOprtnID.Text = FnAsgnCaptn(xmlDoc, "Operation ID", _
                                              "OprtnID", _
                                               objTdll.FNReadResource(strPgId & "_OprtnID", strlang, "CAPTION"))

            ''''''''''
            '  AcctRealzAmt
            ''''''''''''''
            LTTNAcctRealzAmt.Text = FnAsgnCaptn(xmlDoc, "AcctRealzAmt", _
                                               "AcctRealzAmt", _
                                               objTdll.FNReadResource(strPgId & "_AcctRealzAmt", strlang, "CAPTION"))

            ''''''''''
            '  Remarks
            ''''''''''''''
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", _
                                              "Remarks", _
                                               objTdll.FNReadResource(strPgId & "_Remarks", strlang, "CAPTION"))

            '''''''''''''''
            '    Instrument Details(CAPTION)
            '''''''''''''
            LTXTGN_InstrumentDetails.Text = FnAsgnCaptn(xmlDoc, "InstrumentDetails", _
                                                    "InstrumentDetails", _
                                                    objTdll.FNReadResource(strPgId & "_InstrumentDetails", strlang, "CAPTION"))

            '''''''''''''''
            '   BRS Account Details (CAPTION)
            '''''''''''''
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", _
                                                        "AccountDetails", _
                                                     objTdll.FNReadResource(strPgId & "_AccountDetails", strlang, "CAPTION"))

            '''''''''''''''''''''''''''
            '''***TotalChequeAmount***
            ''''''''''''''''''''''''''
            LTTNTotalChequeAmount.Text = FnAsgnCaptn(xmlDoc, "Total Cheque Amount", _
                                                    "TotalChequeAmount", _
                                                     objTdll.FNReadResource(strPgId & "_TotalChequeAmount", strlang, "CAPTION"))

            '''''''''''''''''''''''''''''
            ''''' ToChequeNo
            ''''''''''''''''''''''''
            LTTNToChequeNo.Text = FnAsgnCaptn(xmlDoc, "No of Cheque's", _
                                                "ToChequeNo", _
                                                 objTdll.FNReadResource(strPgId & "_ToChequeNo", strlang, "CAPTION"))

        Catch ex As Exception
            ' Throw on its own rethrows the same exception with its original stack trace. Labels
            ' assigned before the failing lookup keep their new text, and the rest keep whatever
            ' text they had.
            Throw
        End Try
    End Sub

#End Region


End Class
