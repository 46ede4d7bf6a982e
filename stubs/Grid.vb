' Stand-in for the maker's grid control (TTText.FG.Grid). It keeps the grid XML, the totals
' XML, the deleted rows and the row count across postbacks, shows the rows of the grid XML
' as a table and takes the edited grid XML back from the post (the field named after the
' control). The project's own Grid user control (Grid.ascx) inherits it.
Imports System.Web.UI

Namespace TTtext.FG
    Public Class Grid
        Inherits UserControl
        Implements IPostBackDataHandler

        Public Property GetGridXml() As String
            Get
                Return CStr(IIf(ViewState("GrdXml") Is Nothing, "", ViewState("GrdXml")))
            End Get
            Set(ByVal Value As String)
                ViewState("GrdXml") = Value
            End Set
        End Property

        Public Property GetTotXml() As String
            Get
                Return CStr(IIf(ViewState("TotXml") Is Nothing, "", ViewState("TotXml")))
            End Get
            Set(ByVal Value As String)
                ViewState("TotXml") = Value
            End Set
        End Property

        Public Property GetDelRows() As String
            Get
                Return CStr(IIf(ViewState("DelRows") Is Nothing, "", ViewState("DelRows")))
            End Get
            Set(ByVal Value As String)
                ViewState("DelRows") = Value
            End Set
        End Property

        Public Property GetRecCnt() As Integer
            Get
                Return CInt(IIf(ViewState("RecCnt") Is Nothing, 0, ViewState("RecCnt")))
            End Get
            Set(ByVal Value As Integer)
                ViewState("RecCnt") = Value
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return ViewState("Enabled") Is Nothing OrElse CBool(ViewState("Enabled"))
            End Get
            Set(ByVal Value As Boolean)
                ViewState("Enabled") = Value
            End Set
        End Property

        Public Sub ClearGrid()
            GetGridXml = ""
            GetTotXml = ""
            GetDelRows = ""
            GetRecCnt = 0
        End Sub

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            MyBase.OnInit(e)
            Page.RegisterRequiresPostBack(Me)
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As System.Collections.Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim strPosted As String = postCollection(UniqueID)
            If strPosted Is Nothing OrElse Not Enabled OrElse strPosted = GetGridXml Then Return False
            GetGridXml = strPosted
            GetRecCnt = 0
            Dim dsGrid As DataSet = FnGridDs()
            If dsGrid.Tables.Count > 0 Then GetRecCnt = dsGrid.Tables(0).Rows.Count
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Private Function FnGridDs() As DataSet
            Return New WELNONOFRW.FRW.TTDeveloper.StrManip().FnXMLToDS(GetGridXml, "")
        End Function

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim dsGrid As DataSet = FnGridDs()
            writer.Write("<table id=""" & ClientID & "_tbl"" border=""1"">")
            If dsGrid.Tables.Count > 0 Then
                Dim tblRows As DataTable = dsGrid.Tables(0)
                writer.Write("<tr>")
                For Each col As DataColumn In tblRows.Columns
                    writer.Write("<th>" & System.Web.HttpUtility.HtmlEncode(col.ColumnName) & "</th>")
                Next
                writer.Write("</tr>")
                For Each row As DataRow In tblRows.Rows
                    writer.Write("<tr>")
                    For Each col As DataColumn In tblRows.Columns
                        writer.Write("<td>" & System.Web.HttpUtility.HtmlEncode(Convert.ToString(row(col))) & "</td>")
                    Next
                    writer.Write("</tr>")
                Next
            End If
            writer.Write("</table>")
            writer.Write("<textarea name=""" & UniqueID & """ id=""" & ClientID & """ rows=""3"" cols=""80""" & IIf(Enabled, "", " disabled=""disabled""") & ">")
            writer.Write(System.Web.HttpUtility.HtmlEncode(GetGridXml))
            writer.Write("</textarea>")
        End Sub
    End Class
End Namespace
