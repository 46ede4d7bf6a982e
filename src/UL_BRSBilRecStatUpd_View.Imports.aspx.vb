Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml.XPath
Imports System.Data.SqlClient
Partial Public Class UL_BRSBilRecStatUpd_View
    Inherits System.Web.UI.Page

    ''for error mesg changes


    'New Grd


End Class
