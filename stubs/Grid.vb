' Stand-in for the maker's grid control (TTText.FG.Grid). It keeps the grid XML, the totals
' XML, the deleted rows and the row count across postbacks, hands the grid XML to the client
' script (which shows its rows, selects one and adds or puts back rows) and takes the edited
' grid XML back from the post (the field named after the control). The project's own Grid user
' control (Grid.ascx) inherits it.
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

        ''' <summary>
        ''' The grid XML in a hidden field (not posted when the grid is disabled) and an empty table
        ''' naming the first table and its columns; the client script shows the rows in it and
        ''' offers Select and the page's btnAddTo&lt;id&gt; button (TTClient.js).
        ''' </summary>
        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim dsGrid As DataSet = FnGridDs()
            Dim StrTable As String = "", StrCols As String = ""
            If dsGrid.Tables.Count > 0 Then
                StrTable = dsGrid.Tables(0).TableName
                StrCols = String.Join(",", dsGrid.Tables(0).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
            End If
            writer.Write("<table id=""" & ClientID & "_tbl"" border=""1"" data-table=""" & StrTable & """ data-cols=""" & StrCols & """></table>")
            writer.Write("<input type=""hidden"" name=""" & UniqueID & """ id=""" & ClientID & """ value=""" & System.Web.HttpUtility.HtmlEncode(GetGridXml) & """" & IIf(Enabled, "", " disabled=""disabled""") & " />")
        End Sub
    End Class
End Namespace
