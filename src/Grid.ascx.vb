''' <summary>
''' The grid user control of the pages (Grid.ascx). It is the framework grid: the grid XML,
''' totals XML, deleted rows and row count kept across postbacks, the rows shown as a table.
''' </summary>
Partial Public Class Grid
    Inherits TTtext.FG.Grid
End Class
