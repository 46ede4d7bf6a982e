Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.ScriptManager
Imports System.Web.UI.DataSourceControl
Imports System.Data.SqlClient
Imports System.Web.UI.MasterPage
Imports TTUtils.CommonUtils
Imports System.Web.Services
Imports System.Web.HttpApplication
Imports System.Web.HttpApplicationState
Imports System.Web.HttpSessionState
Imports System.Web
Imports System.Web.UI.HtmlTextWriterStyle
Imports System.Web.UI.HtmlTextWriter
Imports Microsoft.VisualBasic
Imports System.Drawing.Color
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Web.HttpServerUtility
Imports TTDateWeb.TTControl.TTDateWeb
Imports TTDateWeb.TTControl
Imports System.Math
Imports Microsoft.Reporting.WebForms
Imports System.Web.Script.Services
Imports TTtext.FRW.TTtext

Partial Public Class UL_IW_EntryScreen_Add
    Inherits System.Web.UI.Page

End Class
