' Code-behind for the inward clearing entry page that handles its data grid: it copies grid cell
' values back into the XML kept in the hidden field btnHidden, fills in realised amounts, and
' rebinds the grid. Row commands open a popup for a "Fetch" row or redirect to the account details
' page with the row's values in the query string. Task names read through FnRtnColValue become
' client-side script calls and then per-task server calls. Grid cells are addressed by fixed index
' throughout (0 row key, 5 branch, 6 product, 7 account, 8 name, 12 instrument number, 13
' instrument date, 15 favouring), so these methods must keep the same column layout.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Class UL_InwardClearingEntry_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Splits a "|"-separated task list. With FnName set it builds one JavaScript call per task,
    ''' e.g. Value "A|B" and FnName "F" give "F('A');F('B');". With FnName empty it runs each task
    ''' on the server and returns Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim strTaskgrp() As String
            Dim intFn As Integer
            strTaskgrp = Split(Value, "|")
            For intFn = 0 To strTaskgrp.Length - 1
                If FnName <> "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & strTaskgrp(intFn) & "');"
                Else
                    FnExeCuteServerTasks(strTaskgrp(intFn))
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Does nothing unless evTaskName has a value. The two script keys let a normal call and a call
    ''' with IsFromPB each register their own startup block in the same request, because a repeated
    ''' key is ignored.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try

            Dim strScrTask, strScript As String
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                strScrTask = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", strScrTask)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strScrTask)
                End If
                ' Runs the same task list a second time with an empty function name, so each task
                ' also runs its server-side step after its client call has been queued.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnXMLforCaption() As String
        Try

            ' Each Table element pairs a page control name with its caption. Only PGCaption has a
            ' caption that differs from its name.
            Return "<DETAIL>  <Table>    <PageCtlName>AcctBrID</PageCtlName>    <PageCtlCaption>AcctBrID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>AcctID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctPrID</PageCtlName>    <PageCtlCaption>AcctPrID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BatchID</PageCtlName>    <PageCtlCaption>BatchID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrId</PageCtlName>    <PageCtlCaption>BrId</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BusnsDt</PageCtlName>    <PageCtlCaption>BusnsDt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ClearingEntry</PageCtlName>    <PageCtlCaption>ClearingEntry</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>InwardClearingScreen</PageCtlCaption>  </Table></DETAIL>"

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs only when btnHidden holds XML. It takes the grid's current cell values into that
    ''' dataset, adds realised-amount details, writes the XML back to btnHidden and rebinds the grid
    ''' from it.
    ''' </summary>
    Public Function FnGridUpdate()

        Try

            Dim dstData, dsauth, dstemp, dsauthlocal, dsrealz, dsqry1, dsqry, ds3, ds2, ds5, ds8, ds6 As DataSet
            Dim dtqry, dtqry1, dtrealz As DataTable
            Dim dtqryempty As New DataTable()
            Dim dsqryempty As New DataSet()
            Dim strOprtngBrID, strOprType, strPrdType, strAcctXml As String

            dtqry = New DataTable
            dtqry1 = New DataTable
            dsqry1 = New DataSet
            dstData = New DataSet
            dstemp = New DataSet
            dsqry = New DataSet
            dsrealz = New DataSet

            Dim strXml As String
            Dim dtqry2 As New DataTable()
            Dim dtqry3 As New DataTable()

            dsauthlocal = New DataSet
            ds2 = New DataSet
            ds3 = New DataSet
            ds5 = New DataSet
            ds8 = New DataSet
            ds6 = New DataSet
            Dim strRefNoData(2) As String


            If btnHidden.Value <> "" Then
                dsauth = objthedll.FnXMLToDS(btnHidden.Value, "")
                dstData = dsauth
                dtqry = dsauth.Tables(0)
                Dim intRwCtr, intClmCtr As Integer
                Dim i, j As Integer
                ' Grid rows and ITEMDET rows are matched by position, so ITEMDET needs at least as
                ' many rows as the grid shows, or the indexer throws and the Catch rethrows.
                For intRwCtr = 0 To datagrid1.Items.Count - 1

                    dsauth.Tables("ITEMDET").Rows(intRwCtr)("Instrdate") = datagrid1.Items(intRwCtr).Cells(13).Text
                    dsauth.Tables("ITEMDET").Rows(intRwCtr)("AcctBrID") = datagrid1.Items(intRwCtr).Cells(5).Text
                    dsauth.Tables("ITEMDET").Rows(intRwCtr)("AcctPrID") = datagrid1.Items(intRwCtr).Cells(6).Text
                    dsauth.Tables("ITEMDET").Rows(intRwCtr)("AcctID") = datagrid1.Items(intRwCtr).Cells(7).Text
                    dsauth.Tables("ITEMDET").Rows(intRwCtr)("Favouring") = datagrid1.Items(intRwCtr).Cells(15).Text
                    dsauth.Tables("ITEMDET").Rows(intRwCtr)("ApplntLName") = datagrid1.Items(intRwCtr).Cells(8).Text
                    dsauth.Tables("ITEMDET").Rows(intRwCtr)("InstrNo") = datagrid1.Items(intRwCtr).Cells(12).Text
                Next
                ' Serialising and reparsing gives dsrealz a separate copy of the updated data, so
                ' the changes made to dsrealz below do not touch dsauth.
                btnHidden.Value = dsauth.GetXml
                dsrealz = objthedll.FnXMLToDS(btnHidden.Value, "")
                dtrealz = dsrealz.Tables(0).Copy
                dsrealz.Tables(0).Columns.Add("btnHidden.Value")
                dsrealz.Tables(0).TableName = "ITEMDET"
                dsqry1.Tables.Add(dtqry2)
                dsqry1.Tables(0).TableName = "ITEMDET"
                Dim strxml1 As String = objthedll.FnXMLInAttrFrmt(dsqry1)
                dsqry.Tables.Add(dtqry3)

                Dim k, l As Integer

                For k = 0 To dsrealz.Tables(0).Rows.Count - 1

                    For l = 0 To dsqry.Tables(0).Rows.Count - 1
                        Dim dtrealzview3 As New DataView(dsqry1.Tables(0))
                        dtrealzview3.Table.DefaultView.RowFilter = "BRDID_BRS_tInstrAcctLink='" & dsqry.Tables(0).Rows(l)("BRDID") & "' and AcctID='" & dsqry.Tables(0).Rows(l)("AcctID") & "'"

                        If dsrealz.Tables(0).Rows(k)("BRDID") = dsqry.Tables(0).Rows(l)("BRDID") And dsrealz.Tables(0).Rows(k)("AccountID") = dsqry.Tables(0).Rows(l)("AcctID") Then
                            ' Realised instruments get an account-detail XML whose amounts are
                            ' copied from the AMT of the matching Table1 row.
                            If dsrealz.Tables(0).Rows(k)("Instrstat") = "Realised" Then
                                Dim ds6localtest As New DataSet
                                ds6localtest.Tables.Add("ITEMDET")

                                For i = 0 To dtrealzview3.Table.DefaultView.Count - 1
                                    Dim dr As DataRow = ds6localtest.Tables("ITEMDET").NewRow
                                    ds6localtest.Tables("ITEMDET").Rows.Add(dr)
                                    For j = 0 To dtrealzview3.Table.Columns.Count - 1
                                    Next
                                Next
                                Dim strBrd, strAcct, strbr As String
                                strbr = Session("evBrId")
                                strBrd = ds6localtest.Tables(0).Rows(0).Item("BRDID_BRS_tInstrAcctLink")
                                strAcct = ds6localtest.Tables(0).Rows(0).Item("ACCTID")
                                Dim n As Integer
                                For n = 0 To ds6localtest.Tables(0).Rows.Count - 1
                                    ds6localtest.Tables(0).Rows(n).Item("AcctRealzAmt") = dsauth.Tables("Table1").Rows(k).Item("AMT")
                                    ds6localtest.Tables(0).Rows(n).Item("AMT") = dsauth.Tables("Table1").Rows(k).Item("AMT")
                                Next

                                strAcctXml = objthedll.FnXMLInAttrFrmt(ds6localtest)
                                ' Replace hits every "/>", so each attribute is appended to every
                                ' self-closing element in the XML, not only the first.
                                strAcctXml = Replace(strAcctXml, "/>", " OprType =" & Chr(34) & strOprType & Chr(34) & " />")
                                strAcctXml = Replace(strAcctXml, "/>", " PrdType =" & Chr(34) & strPrdType & Chr(34) & " />")
                                strAcctXml = Replace(strAcctXml, "/>", " OprtngBrID =" & Chr(34) & strOprtngBrID & Chr(34) & " />")

                                ' The same account XML is stored on the Table row and on the
                                ' dsrealz row at index k, so both datasets carry it.
                                dsauth.Tables("Table1").Rows(k).Item("AcctRealzAmt") = dsauth.Tables("Table1").Rows(k).Item("AMT")
                                dsauth.Tables("Table").Rows(k).Item("hdnaccdet") = strAcctXml
                                dsrealz.Tables(0).Rows(k)("hdnaccdet") = strAcctXml
                            End If
                        End If
                    Next
                Next
                Dim strfinal As String
                strfinal = objthedll.FnXMLInAttrFrmt(dsrealz)

                ' strAcctXml holds a value only if at least one realised row was processed.
                ' Unassigned, it equals "" in this comparison.
                If strAcctXml <> "" Then
                    dstemp = objthedll.FnXMLToDS(strAcctXml, "")
                    For i = 0 To dstemp.Tables("ITEMDET").Rows.Count - 1
                        For j = 0 To dsauth.Tables("Table").Rows.Count - 1
                            ' Rows are linked by BRDID. Only rows whose Table entry is still
                            ' "Realised" get AMT copied into AcctRealzAmt before the XML is
                            ' rebuilt.
                            If dsauth.Tables("Table").Rows(j)("BRDID") = dstemp.Tables("ITEMDET").Rows(i)("BRDID_BRS_tInstrAcctLink") Then
                                If dsauth.Tables("Table").Rows(j)("Instrstat") = "Realised" Then
                                    dstemp.Tables("ITEMDET").Rows(i)("AcctRealzAmt") = dstemp.Tables("ITEMDET").Rows(i)("AMT")
                                End If
                            End If
                        Next
                    Next
                    strAcctXml = objthedll.FnXMLInAttrFrmt(dstemp)
                End If
                ' The hidden field and the grid are both refreshed from dsauth, so the next
                ' postback starts from the values bound here.
                btnHidden.Value = dsauth.GetXml
                datagrid1.DataSource = dsauth
                datagrid1.DataBind()
            End If


        Catch ex As Exception
            Throw

        End Try

    End Function

    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

    End Function

    ''' <summary>
    ''' Returns the request value named by postEventSourceID, or Nothing when the request has no
    ''' such value.
    ''' </summary>
    Private Function GetPostBackControl() As String
        Dim ctrl As String = String.Empty
        ctrl = Me.Page.Request.Params(postEventSourceID)
        Return ctrl
    End Function

    Private Sub datagrid1_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles datagrid1.ItemCommand

        Try
            ' "Fetch" sends the row's branch, account and product to the client-side modalWin as
            ' an XML string.
            If e.CommandName = "Fetch" Then
                Dim ra As New Random
                Dim strData As String = ("<Data><row><brid>" + e.Item.Cells(5).Text + "</brid><accid>" & e.Item.Cells(7).Text + "</accid><prid>" & e.Item.Cells(6).Text & "</prid></row></Data>")
                ' Empty DataGrid cells render as "&nbsp;", which is removed so blank fields stay
                ' empty in the XML.
                strData = strData.Replace("&nbsp;", "")
                ' JavaScriptStringEncode escapes quotes, backslashes and control characters so the
                ' XML fits inside the single-quoted literal.
                Dim param As String = "'" & HttpUtility.JavaScriptStringEncode(strData) & "'"
                ' A random key means a later registration in the same request is not dropped as a
                ' duplicate key.
                RegisterStartupScript(ra.Next.ToString(), "<script language='javascript'> modalWin(" + param + ");</script>")

            End If

            If e.CommandName = "AcctDetl" Then
                Dim strbusnsdt As String
                strbusnsdt = objWELNONOGEN.FnRtnEntColValue(ColnEntVar, "evBusnsDt")

                Dim strAcctDetlWin, strBrCode As String
                ' Header, footer and pager rows are skipped. So are rows without a BtnAcct button.
                If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then

                    Dim HLink As Button = e.Item.FindControl("BtnAcct")
                    If Not (HLink Is Nothing) Then

                        strBrCode = Session("evBrId")
                        strAcctDetlWin = ("?PKID=" + FnUrlCell(e.Item.Cells(0).Text) + "&BrID=" + FnUrlCell(e.Item.Cells(5).Text) + "&PrdID=" + FnUrlCell(e.Item.Cells(6).Text) + "&AcctID=" + FnUrlCell(e.Item.Cells(7).Text) + "&AcctName=" + FnUrlCell(e.Item.Cells(8).Text) + "&InstrDt=" + FnUrlCell(e.Item.Cells(13).Text) + "&Favouring=" + FnUrlCell(e.Item.Cells(15).Text) + "&strbusnsdt=" + HttpUtility.UrlEncode(strbusnsdt) + "&InstrNO=" + FnUrlCell(e.Item.Cells(12).Text))
                        strAcctDetlWin = "UL_InwardAccountDetails.aspx" & strAcctDetlWin

                        ' When evOprtnTag is "U" no script is emitted, so the command does nothing
                        ' for that operation type.
                        If Not FnRtnColValue("evOprtnTag") = "U" Then
                            Dim strScriptWin As String = "<script language=javascript>RedirectToAccountDetails('" & HttpUtility.JavaScriptStringEncode(strAcctDetlWin) & "');__doPostBack('datagrid1','JavaScript'); </script>"
                            RegisterStartupScript("itemcommand", strScriptWin)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any failure is published and its message stored in Session("TTErrMsg"), then the
            ' user is sent to the shared error page instead of seeing the exception.
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Turns a grid cell into a query-string value. An empty cell ("&amp;nbsp;") becomes "", and
    ''' "A&amp;amp;B" decodes to "A&amp;B" and then encodes to "A%26B".
    ''' </summary>
    Private Function FnUrlCell(ByVal Value As String) As String
        Return HttpUtility.UrlEncode(HttpUtility.HtmlDecode(Value.Replace("&nbsp;", "")))
    End Function

    Protected Sub datagrid1_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles datagrid1.ItemDataBound
    End Sub


    ''' <summary>
    ''' Copies edited values from session into the grid row whose first cell equals
    ''' Session("RowID"). These are the same cells FnGridUpdate reads back into ITEMDET.
    ''' </summary>
    Private Sub UpdateGridValues()
        Dim rowID As String = Nothing

        rowID = GetStringValue(Session.Item("RowID"))
        If Not rowID Is Nothing AndAlso Not rowID.Equals("") Then
            If datagrid1.Items.Count > 0 Then
                For Each row As DataGridItem In datagrid1.Items()
                    If row.Cells(0).Text.Equals(rowID) Then
                        row.Cells(13).Text = GetStringValue(Session.Item("InstrDate"))
                        row.Cells(5).Text = GetStringValue(Session.Item("AccntBranchID"))
                        row.Cells(6).Text = GetStringValue(Session.Item("AccntProductID"))
                        row.Cells(7).Text = GetStringValue(Session.Item("AccountID"))
                        row.Cells(15).Text = GetStringValue(Session.Item("Status"))
                        row.Cells(8).Text = GetStringValue(Session.Item("Acctname"))
                        row.Cells(12).Text = GetStringValue(Session.Item("InstrNO"))
                    End If
                Next
            End If
        End If
        ' RowID is cleared even when no row matched, so the session values are applied at most
        ' once.
        Session.Item("RowID") = Nothing
    End Sub

    ''' <summary>
    ''' Returns "" for Nothing or an empty string, otherwise the string itself.
    ''' </summary>
    Private Function GetStringValue(ByVal objValue As String) As String
        Dim retValue As String = ""
        Try
            If Not objValue Is Nothing AndAlso Not objValue.ToString.Equals("") Then
                retValue = objValue
            End If
        Catch exp As Exception
        End Try
        Return (retValue)
    End Function

    ''' <summary>
    ''' Session.Item returns Object, so calls that pass session values use this overload. Nothing or
    ''' an empty ToString result gives "".
    ''' </summary>
    Private Function GetStringValue(ByVal objValue As Object) As String
        Dim retValue As String = ""
        Try

            If Not objValue Is Nothing AndAlso Not objValue.ToString.Equals("") Then
                retValue = objValue.ToString()
            End If
        Catch exp As Exception
        End Try
        Return (retValue)
    End Function

    Private Sub datagrid1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles datagrid1.SelectedIndexChanged

    End Sub

    Private Sub datagrid1_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles datagrid1.PageIndexChanged

    End Sub
End Class
