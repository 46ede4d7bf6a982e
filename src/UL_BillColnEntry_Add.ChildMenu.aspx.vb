' Builds the page's child menu as XML, opens a report in a popup window, and sets the form's label
' captions. ProcChildMenu gets a dataset from ObjOmMgr.FnGetChildMnuDetl and links its tables with
' nested relations, so GetXml writes each level inside its parent. It then renames the numbered
' item elements to a single items tag and binds the document to Xml2. ProcAsgnValToCaptn gives
' each label the result of FnAsgnCaptn, using a resource entry keyed by the page ID. All three
' methods rethrow any exception to their caller.
Imports System.Data.SqlTypes
Imports DateManipulation
Imports System.Xml
Imports WELNONOFRW.FRW.TTDeveloper
Imports System.Web.UI

Partial Public Class UL_BillColnEntry_Add
    Inherits System.Web.UI.Page

    Private Sub ProcChildMenu(ByVal StrToolTxt As String)

        Try

            Dim Menudataset As New DataSet
            Dim DtRl As DataRelation
            Dim intTabCnt As Integer
            Dim intTabCntr As Integer
            Dim strPgId As String
            Dim strXML As String

            Dim xmlDoc As New XmlDocument
            ' A missing MID key returns Nothing, which VB compares as equal to "". So both an
            ' absent and an empty MID fall back to the menu ID held in the hidden field.
            If Not Request.QueryString("MID") = "" Then
                strPgId = Request.QueryString("MID")
            Else
                strPgId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)
            End If
            ' The first argument joins the user ID, the screen ID, today's date in
            ' Global_asax.DateFormat, two spaces and the current time of day.
            Menudataset = ObjOmMgr.FnGetChildMnuDetl(CStr(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.SCRID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString), StrToolTxt, Session("evUsrId"), strPgId, Session("evJobRole"))

            ' GetXml uses the DataSetName as the root element, so the output is rooted at
            ' menubars.
            Menudataset.DataSetName = "menubars"

            If Menudataset.Tables.Count > 0 Then
                Menudataset.Tables(0).TableName = "menus"
                ' A first column named Exit hides the menu and ends processing before any XML is
                ' built.
                If Menudataset.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If

            'Code to check if no rows are left in ChildMenu after access restrictions 
            'then make xml2.visible=false from page load 'and also exit sub from here.

            If Menudataset.Tables.Count > 1 Then
                ' A second table with no rows hides the menu, as the note above describes.
                If Menudataset.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                Menudataset.Tables(1).TableName = "items"
                ' The relation joins column 0 of menus to column 0 of the second table.
                ' Constraints are created, so duplicate values in the menus key column make Add
                ' fail. Nested makes GetXml write each item inside its menu element.
                DtRl = New DataRelation("items", Menudataset.Tables(0).Columns(0), Menudataset.Tables(1).Columns(0), True)
                Menudataset.Relations.Add(DtRl)
                DtRl.Nested = True
            End If
            ' The loop below renames table 1 from items to items1, so the name set above does not
            ' survive. Relation names stay distinct, items versus items1.
            intTabCnt = Menudataset.Tables.Count - 1

            For intTabCntr = 1 To intTabCnt
                Menudataset.Tables(intTabCntr).TableName = "items" & intTabCntr
                ' Each item table links its column 1 to column 0 of the next table. With four
                ' tables the links are items1 to items2 and items2 to items3, and the last table
                ' gets no child.
                If intTabCntr + 1 <= Menudataset.Tables.Count - 1 Then
                    DtRl = New DataRelation("items" & intTabCntr, Menudataset.Tables(intTabCntr).Columns(1), Menudataset.Tables(intTabCntr + 1).Columns(0), True)
                    Menudataset.Relations.Add(DtRl)
                    DtRl.Nested = True
                End If
            Next

            ' With the relations nested, GetXml writes the levels as nested elements, for example
            ' menus then items1 then items2.
            strXML = Menudataset.GetXml

            If Menudataset.Tables.Count > 1 Then

                intTabCnt = Menudataset.Tables.Count - 1
                For intTabCntr = 1 To intTabCnt
                    ' Every numbered level becomes a plain items tag, so <items2> becomes <items>.
                    ' The closing bracket in the search text keeps <items1> from matching inside
                    ' <items10>.
                    strXML = Replace(strXML, "<items" & intTabCntr & ">", "<items>")
                    strXML = Replace(strXML, "</items" & intTabCntr & ">", "</items>")
                Next

            End If


            ' If there are no tables, no XML is loaded and Xml2 keeps its current visibility.
            If Menudataset.Tables.Count > 0 Then
                xmlDoc.LoadXml(strXML)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If

        Catch Ex As Exception
            ' A bare Throw rethrows the exception with its original stack trace.
            Throw
        End Try

    End Sub

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)

        Try
            ' Backslashes are doubled so the JavaScript string literal reads them back unchanged.
            ' For example, a\b is written as a\\b and read by the script as a\b.
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim str1 As String = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            ' Registration uses the fixed key OpenReport, so within one request only the first
            ' script registered under that key is emitted.
            RegisterStartupScript("OpenReport", str1)

        Catch Ex As Exception
            Throw
        End Try

    End Sub

    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)

        Try

            ' Unlike ProcChildMenu, this method reads the page ID only from the hidden field and
            ' never from the MID query string.
            Dim strPgId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdrEntities.MENUID)

            ' Each call passes the document, a default English caption, a field key, and the
            ' resource text read for pageid_key in the CAPTION section for strlang. Adding a label
            ' means following this pattern with a new key.
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Outward Bill Collection", "PGCaption", objTdll.FNReadResource(strPgId & "_PGCaption", strlang, "CAPTION"))

            LTXTBnkAddr2.Text = FnAsgnCaptn(xmlDoc, "Bank Address 2", "BnkAddr2", objTdll.FNReadResource(strPgId & "_BnkAddr2", strlang, "CAPTION"))
            LTTNRealizedAmt.Text = FnAsgnCaptn(xmlDoc, "Realized Amount", "RealizedAmt", objTdll.FNReadResource(strPgId & "_RealizedAmt", strlang, "CAPTION"))
            LTTNCommissionAmt.Text = FnAsgnCaptn(xmlDoc, "Commission Amount", "CommissionAmt", objTdll.FNReadResource(strPgId & "_CommissionAmt", strlang, "CAPTION"))
            LTTDDueDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Due Date", "DueDt", objTdll.FNReadResource(strPgId & "_DueDt", strlang, "CAPTION"))
            LTXTLRNo.Text = FnAsgnCaptn(xmlDoc, "LR No", "LRNo", objTdll.FNReadResource(strPgId & "_LRNo", strlang, "CAPTION"))
            LTTDLRDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "LR Date", "LRDt", objTdll.FNReadResource(strPgId & "_LRDt", strlang, "CAPTION"))
            LTXTTransOprName.Text = FnAsgnCaptn(xmlDoc, "Transport Operator Name", "TransOprName", objTdll.FNReadResource(strPgId & "_TransOprName", strlang, "CAPTION"))
            LMULCondition.Text = FnAsgnCaptn(xmlDoc, "Conditions", "Condition", objTdll.FNReadResource(strPgId & "_Condition", strlang, "CAPTION"))
            LMULNarration.Text = FnAsgnCaptn(xmlDoc, "Narration", "Narration", objTdll.FNReadResource(strPgId & "_Narration", strlang, "CAPTION"))
            LTXTPurpose.Text = FnAsgnCaptn(xmlDoc, "Purpose", "Purpose", objTdll.FNReadResource(strPgId & "_Purpose", strlang, "CAPTION"))
            LTTDRealizedDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "RealizedDt", "RealizedDt", objTdll.FNReadResource(strPgId & "_RealizedDt", strlang, "CAPTION"))
            LTXTBCID.Text = FnAsgnCaptn(xmlDoc, "OBC ID", "BCID", objTdll.FNReadResource(strPgId & "_BCID", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(strPgId & "_BrID", strlang, "CAPTION"))
            LTXTPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(strPgId & "_PrdID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(strPgId & "_AcctID", strlang, "CAPTION"))
            LTXTDraweeName.Text = FnAsgnCaptn(xmlDoc, "Drawee Name", "DraweeName", objTdll.FNReadResource(strPgId & "_DraweeName", strlang, "CAPTION"))
            LTXTDraweeBnk.Text = FnAsgnCaptn(xmlDoc, "Drawee Bank", "DraweeBnk", objTdll.FNReadResource(strPgId & "_DraweeBnk", strlang, "CAPTION"))
            LCBOTenure.Text = FnAsgnCaptn(xmlDoc, "Tenure", "Tenure", objTdll.FNReadResource(strPgId & "_Tenure", strlang, "CAPTION"))
            LTXTDraweeBr.Text = FnAsgnCaptn(xmlDoc, "Drawee Branch", "DraweeBr", objTdll.FNReadResource(strPgId & "_DraweeBr", strlang, "CAPTION"))
            LTXTBnkAddr1.Text = FnAsgnCaptn(xmlDoc, "Bank Address 1", "BnkAddr1", objTdll.FNReadResource(strPgId & "_BnkAddr1", strlang, "CAPTION"))
            LTXTBnkPinCode.Text = FnAsgnCaptn(xmlDoc, "PinCode", "BnkPinCode", objTdll.FNReadResource(strPgId & "_BnkPinCode", strlang, "CAPTION"))
            LTXTInstrNo.Text = FnAsgnCaptn(xmlDoc, "Bill / DPN No.", "InstrNo", objTdll.FNReadResource(strPgId & "_InstrNo", strlang, "CAPTION"))
            LTTDInstrDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Bill / DPN Dt.", "InstrDt", objTdll.FNReadResource(strPgId & "_InstrDt", strlang, "CAPTION"))
            LTTNInstrAmt.Text = FnAsgnCaptn(xmlDoc, "Amount of the Bill", "InstrAmt", objTdll.FNReadResource(strPgId & "_InstrAmt", strlang, "CAPTION"))

            ' The group headings use the same pattern, with the default caption equal to the key.
            LTXTGN_DraweeInformation.Text = FnAsgnCaptn(xmlDoc, "DraweeInformation", "DraweeInformation", objTdll.FNReadResource(strPgId & "_DraweeInformation", strlang, "CAPTION"))
            LTXTGN_BillInformation.Text = FnAsgnCaptn(xmlDoc, "BillInformation", "BillInformation", objTdll.FNReadResource(strPgId & "_BillInformation", strlang, "CAPTION"))
            LTXTGN_TransportDetails.Text = FnAsgnCaptn(xmlDoc, "TransportDetails", "TransportDetails", objTdll.FNReadResource(strPgId & "_TransportDetails", strlang, "CAPTION"))
            LTXTGN_Amount.Text = FnAsgnCaptn(xmlDoc, "Amount", "Amount", objTdll.FNReadResource(strPgId & "_Amount", strlang, "CAPTION"))
            LTXTGN_Others.Text = FnAsgnCaptn(xmlDoc, "Others", "Others", objTdll.FNReadResource(strPgId & "_Others", strlang, "CAPTION"))

        Catch Ex As Exception
            ' Rethrown unchanged, so any lookup failure stops the caption assignment at the label
            ' that failed, and the labels after it keep their previous text.
            Throw
        End Try

    End Sub

End Class
