' Builds the page's child menu from a data set fetched for the current user, module and job role,
' and binds it as XML to the Xml2 control, which is hidden when there is nothing to show. It also
' opens a report in a pop-up window through a registered startup script, and fills the page's
' caption literals from language resources keyed by module. The menu and caption routines both
' read the module id from the HdnPageQryStrVal hidden field, and the menu routine also reads the
' user id and job role from Session.
#Region "NameSpace"
#Region "System"
Imports System.Xml
Imports System.Data.SqlClient
Imports TTUT.TextFile
#End Region

#Region "TT NameSpaces"
Imports TTDataAccess.FRWConstCBS
Imports TTDataAccess
#End Region
#Region "Project Specific"
Imports OM_BRS
#End Region
#End Region

Partial Public Class UL_InwardClearingEntry_Add
    Inherits System.Web.UI.Page
#Region "Global Declarations"

#End Region

#Region "Controls"
#End Region

#Region "procedures"
    'Begin Dt: 16 Jan 2009 Children Menu Processings
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim StrChildMenu As DataRelation
            Dim ro As DataSet = New DataSet
            Dim inttableCnt As Integer
            Dim intLoopCnt As Integer
            Dim StrModulID As String
            Dim strChildMenu1 As String
            Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument
            ' A MID value in the query string takes precedence; otherwise the module id is taken
            ' from the hidden page value.
            If Request.QueryString("MID") <> "" Then
                StrModulID = Request.QueryString("MID")
            Else
                StrModulID = FnRetPageHdnVal(HdnPageQryStrVal.Value, eINT_Page_QrySr_StrIndex.ModuleId)
            End If
            ' The first argument joins the user id, parent ledger code, formatted date, two spaces
            ' and the time of day into one string.
            ro = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, eINT_Page_QrySr_StrIndex.ParentLdgrCode) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrModulID, Session("evJobRole"))
            ro.DataSetName = "menubars"
            If ro.Tables.Count > 0 Then
                ro.Tables(0).TableName = "menus"
                ' A first table whose first column is named Exit means no menu, so the control is
                ' hidden and nothing is bound.
                If ro.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Me.Xml2.Visible = False
                    Exit Sub
                End If
            End If
            ' A second table with no rows also hides the menu. Otherwise its first column is
            ' linked to the first column of the menus table as a nested relation, so GetXml writes
            ' its rows inside their parent menu elements.
            If ro.Tables.Count > 1 Then
                If ro.Tables(1).Rows.Count = 0 Then
                    Me.Xml2.Visible = False
                    Exit Sub
                End If
                ro.Tables(1).TableName = "items"
                StrChildMenu = New DataRelation("items", ro.Tables(0).Columns(0), ro.Tables(1).Columns(0), True)
                ro.Relations.Add(StrChildMenu)
                StrChildMenu.Nested = True
            End If
            ' Each further level links column 1 of table i to column 0 of table i+1. With three
            ' tables, table 1 becomes items1 and is linked to table 2, and table 2 becomes items2
            ' with no further link.
            inttableCnt = ro.Tables.Count - 1
            For intLoopCnt = 1 To inttableCnt
                ro.Tables(intLoopCnt).TableName = "items" & intLoopCnt
                If intLoopCnt + 1 <= ro.Tables.Count - 1 Then
                    StrChildMenu = New DataRelation("items" & intLoopCnt, ro.Tables(intLoopCnt).Columns(1), ro.Tables(intLoopCnt + 1).Columns(0), True)
                    ro.Relations.Add(StrChildMenu)
                    StrChildMenu.Nested = True
                End If
            Next
            strChildMenu1 = ro.GetXml
            If ro.Tables.Count > 1 Then
                inttableCnt = ro.Tables.Count - 1
                For intLoopCnt = 1 To inttableCnt
                    ' The fourth argument of Replace is the start position, so every items1,
                    ' items2 tag is renamed items, giving every menu level the same element name.
                    strChildMenu1 = Replace(strChildMenu1, "<items" & intLoopCnt & ">", "<items>", 1)
                    strChildMenu1 = Replace(strChildMenu1, "</items" & intLoopCnt & ">", "</items>", 1)
                Next
            End If
            If ro.Tables.Count > 0 Then


                xmlDoc.LoadXml(strChildMenu1)
                Xml2.Document = xmlDoc
                Me.Xml2.Visible = True

            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' Doubling backslashes keeps the path intact inside the JavaScript string literal, so
            ' a\b is written as a\\b and read back by the browser as a\b.
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim StrBuilder As String = "<script language='javascript'>" + _
            "window.open('" + StrReportPath + "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", StrBuilder)
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            Dim ProdCode As String
            ' Each resource key is the module id followed by an underscore and the field name.
            ' FnAsgnCaptn receives that resource text together with the XML document and two names
            ' for each literal.
            ProdCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, eINT_Page_QrySr_StrIndex.ModuleId)
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "InwardClearingScreen", "PGCaption", objTdll.FNReadResource(ProdCode & "_PGCaption", strlang, "CAPTION"))
            LTXTAcctBrID.Text = FnAsgnCaptn(xmlDoc, "AcctBrID", "AcctBrID", objTdll.FNReadResource(ProdCode & "_AcctBrID", strlang, "CAPTION"))
            LTXTAcctPrID.Text = FnAsgnCaptn(xmlDoc, "AcctPrID", "AcctPrID", objTdll.FNReadResource(ProdCode & "_AcctPrID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "AcctID", "AcctID", objTdll.FNReadResource(ProdCode & "_AcctID", strlang, "CAPTION"))
            LTXTBatchID.Text = FnAsgnCaptn(xmlDoc, "BatchID", "BatchID", objTdll.FNReadResource(ProdCode & "_BatchID", strlang, "CAPTION"))
            LTTDBusnsDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "BusnsDt", "BusnsDt", objTdll.FNReadResource(ProdCode & "_BusnsDt", strlang, "CAPTION"))
            LTXTBrId.Text = FnAsgnCaptn(xmlDoc, "BrId", "BrId", objTdll.FNReadResource(ProdCode & "_BrId", strlang, "CAPTION"))
            LTXTGN_ClearingEntry.Text = FnAsgnCaptn(xmlDoc, "ClearingEntry", "ClearingEntry", objTdll.FNReadResource(ProdCode & "_ClearingEntry", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub
#End Region
End Class
