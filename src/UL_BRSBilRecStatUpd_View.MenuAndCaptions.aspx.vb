' Builds the page's nested XML child menu from a menu data set, opens a report in a popup through
' a startup script, and fills the page's label captions. ProcChildMenu takes the menu ID from the
' query string or the hidden query-string field and fetches menu tables. It chains those tables
' with nested relations and renames elements so every level is written as "items", then binds the
' XML to the Xml2 control. ProcAsgnValToCaptn reads the menu ID from the same hidden field and
' combines it with each caption key to look up localized text. All three methods rethrow any
' exception to their caller.
Partial Public Class UL_BRSBilRecStatUpd_View
    Inherits System.Web.UI.Page


    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim DSMnu As New DataSet()
            Dim DRel As DataRelation
            Dim DatTabCnt As Integer
            Dim DatTabInc As Integer
            Dim MnuId As String
            Dim StrMnuXml As String
            Dim ObjXmlDom As New Xml.XmlDocument

            ' A non-empty MID in the query string wins; otherwise the menu ID comes from the
            ' hidden field's MENUID entry.
            If Request.QueryString("MID") <> "" Then
                MnuId = Request.QueryString("MID")
            Else
                MnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If

            ' The first argument joins the user ID, the screen ID, today's date in
            ' Global_asax.DateFormat, two spaces and the current time of day, so it differs on
            ' every call.
            DSMnu = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), MnuId, Session("evJobRole"))
            DSMnu.DataSetName = "menubars"

            If DSMnu.Tables.Count > 0 Then
                DSMnu.Tables(0).TableName = "menus"
                ' A first column named "Exit" means there is no menu to show, so Xml2 is hidden
                ' and nothing else runs.
                If DSMnu.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If DSMnu.Tables.Count > 1 Then
                ' An empty second table also hides the menu. A result with only the first table
                ' carries on and renders the menus alone.
                If DSMnu.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                Else
                    DSMnu.Tables(1).TableName = "items"
                    ' Passing True also creates constraints, so parent column values must be
                    ' unique and each child key must match a parent row. Nested makes GetXml write
                    ' child rows inside their parent's element.
                    DRel = New DataRelation("items", DSMnu.Tables(0).Columns(0), DSMnu.Tables(1).Columns(0), True)
                    DSMnu.Relations.Add(DRel)
                    DRel.Nested = True
                End If
            End If

            DatTabCnt = DSMnu.Tables.Count - 1
            ' Table 1 is renamed again here, from "items" to "items1". Each table links its second
            ' column to the first column of the next table, giving the chain menus, items1,
            ' items2, and so on; the last table gets no child relation.
            For DatTabInc = 1 To DatTabCnt
                DSMnu.Tables(DatTabInc).TableName = "items" & DatTabInc
                If DatTabInc + 1 <= DSMnu.Tables.Count - 1 Then
                    DRel = New DataRelation("items" & DatTabInc, DSMnu.Tables(DatTabInc).Columns(1), DSMnu.Tables(DatTabInc + 1).Columns(0), True)
                    DSMnu.Relations.Add(DRel)
                    DRel.Nested = True
                End If
            Next

            ' Elements are still named per table at this point, for example <items1> and <items2>.
            StrMnuXml = DSMnu.GetXml

            If DSMnu.Tables.Count > 1 Then
                DatTabCnt = DSMnu.Tables.Count - 1
                For DatTabInc = 1 To DatTabCnt
                    ' The fourth argument of Replace is the start position, not a count, so every
                    ' occurrence is rewritten. With three tables, <items1> and <items2> both
                    ' become <items>, giving one element name at every depth. The closing ">"
                    ' keeps "<items1>" from matching "<items10>".
                    StrMnuXml = Replace(StrMnuXml, "<items" & DatTabInc & ">", "<items>", 1)
                    StrMnuXml = Replace(StrMnuXml, "</items" & DatTabInc & ">", "</items>", 1)
                Next
            End If

            ' With no tables, Xml2 keeps whatever visibility it already had.
            If DSMnu.Tables.Count > 0 Then
                ObjXmlDom.LoadXml(StrMnuXml)
                Me.Xml2.Document = ObjXmlDom
                Xml2.Visible = True
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' Backslashes are doubled so the JavaScript string literal keeps them: C:\r\a.pdf is
            ' written as C:\\r\\a.pdf, which the browser reads back as the original path.
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim CrtJScrpt As String = "<script language='javascript'>" & "window.open('" & StrReportPath & "','OpenReport','" & "width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')" & "</script>"
            ' A second registration under the key "OpenReport" in the same request is ignored, so
            ' only the first report opens. The window name 'OpenReport' makes later opens reuse
            ' the same popup.
            Page.RegisterStartupScript("OpenReport", CrtJScrpt)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As Xml.XmlDocument)
        Try
            ' Unlike ProcChildMenu, this takes the menu ID only from the hidden field and ignores
            ' MID in the query string.
            Dim IntMnuID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)

            ' Each caption passes the document, a default English text, the caption key, and
            ' resource text looked up under "<menu id>_<key>" in strlang's CAPTION entries. For
            ' example, menu ID M5 with key PGCaption is looked up as "M5_PGCaption".
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Bills Receivable Status Updation", "PGCaption", _
            objTdll.FNReadResource(IntMnuID & "_PGCaption", strlang, "CAPTION"))

            LVLBOprtnID.Text = FnAsgnCaptn(xmlDoc, "Operation ID", "OprtnID", _
            objTdll.FNReadResource(IntMnuID & "_OprtnID", strlang, "CAPTION"))

            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", _
            objTdll.FNReadResource(IntMnuID & "_Remarks", strlang, "CAPTION"))

            LVLBPRDID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PRDID", _
            objTdll.FNReadResource(IntMnuID & "_PRDID", strlang, "CAPTION"))

            LVLBAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", _
            objTdll.FNReadResource(IntMnuID & "_AcctID", strlang, "CAPTION"))

            LVLBAMT.Text = FnAsgnCaptn(xmlDoc, "Amount", "AMT", _
            objTdll.FNReadResource(IntMnuID & "_AMT", strlang, "CAPTION"))

            LVLBInstrAmt.Text = FnAsgnCaptn(xmlDoc, "Instrument Amount", "InstrAmt", _
            objTdll.FNReadResource(IntMnuID & "_InstrAmt", strlang, "CAPTION"))

            LVLBInstrDepDt.Text = FnAsgnCaptn(xmlDoc, "Deposit Date", "InstrDepDt", _
            objTdll.FNReadResource(IntMnuID & "_InstrDepDt", strlang, "CAPTION"))

            LVLBBRID_BRS_tInstrAcctLink.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BRID_BRS_tInstrAcctLink", _
            objTdll.FNReadResource(IntMnuID & "_BRID_BRS_tInstrAcctLink", strlang, "CAPTION"))

            LVLBInstrNo.Text = FnAsgnCaptn(xmlDoc, "Instrument No", "InstrNo", _
            objTdll.FNReadResource(IntMnuID & "_InstrNo", strlang, "CAPTION"))

            LVLBDrawnBnk.Text = FnAsgnCaptn(xmlDoc, "Drawn Bank ", "DrawnBnk", _
            objTdll.FNReadResource(IntMnuID & "_DrawnBnk", strlang, "CAPTION"))

            LVLBDrawnBr.Text = FnAsgnCaptn(xmlDoc, "Drawn Branch", "DrawnBr", _
            objTdll.FNReadResource(IntMnuID & "_DrawnBr", strlang, "CAPTION"))

            LVLBOthBnkChrg.Text = FnAsgnCaptn(xmlDoc, "Other Bank Charges", "OthBnkChrg", _
            objTdll.FNReadResource(IntMnuID & "_OthBnkChrg", strlang, "CAPTION"))

            LVLBWaiveOthBnkChrg.Text = FnAsgnCaptn(xmlDoc, "WaiveOthBnkChrg", "WaiveOthBnkChrg", _
            objTdll.FNReadResource(IntMnuID & "_WaiveOthBnkChrg", strlang, "CAPTION"))

            LVLBInstrTypCd.Text = FnAsgnCaptn(xmlDoc, "Instrument Type", "InstrTypCd", _
            objTdll.FNReadResource(IntMnuID & "_InstrTypCd", strlang, "CAPTION"))

            LVLBAcctRealzAmt.Text = FnAsgnCaptn(xmlDoc, "AcctRealzAmt", "AcctRealzAmt", _
            objTdll.FNReadResource(IntMnuID & "_AcctRealzAmt", strlang, "CAPTION"))

            LVLBInstrStatDt.Text = FnAsgnCaptn(xmlDoc, "Instrument status Date", "InstrStatDt", _
            objTdll.FNReadResource(IntMnuID & "_InstrStatDt", strlang, "CAPTION"))

            LVLBInstrRealzAmt.Text = FnAsgnCaptn(xmlDoc, "InstrRealzAmt", "InstrRealzAmt", _
            objTdll.FNReadResource(IntMnuID & "_InstrRealzAmt", strlang, "CAPTION"))

            LVLBCommAmt.Text = FnAsgnCaptn(xmlDoc, "Commission Amount", "CommAmt", _
            objTdll.FNReadResource(IntMnuID & "_CommAmt", strlang, "CAPTION"))

            LTTDUptoDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "UptoDate", "UptoDate", _
           objTdll.FNReadResource(IntMnuID & "_UptoDate", strlang, "CAPTION"))

            ' The key keeps its trailing space in both arguments, so the resource is looked up as
            ' "<menu id>_Select " with the space.
            LVLBSelect.Text = FnAsgnCaptn(xmlDoc, "Select Records", "Select ", _
           objTdll.FNReadResource(IntMnuID & "_Select ", strlang, "CAPTION"))

            LVLBInstrStat.Text = FnAsgnCaptn(xmlDoc, "Instrument Status", "InstrStat", _
          objTdll.FNReadResource(IntMnuID & "_InstrStat", strlang, "CAPTION"))

            ' Both this and BRID_BRS_tInstrAcctLink default to "Branch ID" but use separate keys,
            ' so each can be captioned on its own.
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", _
          objTdll.FNReadResource(IntMnuID & "_BrID", strlang, "CAPTION"))
            LTXTBRSPrdId.Text = FnAsgnCaptn(xmlDoc, "BRS ProductID", "BRSPrdId", _
          objTdll.FNReadResource(IntMnuID & "_BRSPrdId", strlang, "CAPTION"))
            LTXTBRSAcctID.Text = FnAsgnCaptn(xmlDoc, "BRS Account ID", "BRSAcctID", _
          objTdll.FNReadResource(IntMnuID & "_BRSAcctID", strlang, "CAPTION"))

            ' The two section headings use the same lookup pattern as the field labels.
            LTXTGN_InstrumentDetails.Text = FnAsgnCaptn(xmlDoc, "InstrumentDetails", "InstrumentDetails", _
            objTdll.FNReadResource(IntMnuID & "_InstrumentDetails", strlang, "CAPTION"))

            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", _
           objTdll.FNReadResource(IntMnuID & "_AccountDetails", strlang, "CAPTION"))
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
