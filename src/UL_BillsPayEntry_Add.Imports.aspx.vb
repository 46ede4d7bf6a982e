Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports System.Math
Imports System.Web.HttpContext
Imports TTSLWebSLUtils
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports TTUtils
Imports TTDropDownListGroupWeb.TTControl
Partial Class UL_BillsPayEntry_Add
    Inherits System.Web.UI.Page

End Class
