Option Strict On
Imports System
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Data

Partial Public Class UL_BRSBilRecStatUpd_Add_CCC
    Inherits System.Web.UI.Page
#Region " Web Form Designer Generated Code "
    ' Placeholder declaration required by the Web Form Designer
    Private designerPlaceholderDeclaration As System.Object

    ' Declaration of UI functions class to be initiated later on

    Dim strlang As String
    Dim StrRtnErrMsg As String 'Declaring RowError
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet
#End Region

#Region " Define Variable "
    'Audit Trail Ticket No 17678

    'Audit Trail Ticket No 17678

    ''Declaring DAL Class Object

    ''Declaring Common class(WELNONO) Object

    ''' <summary>
    ''' This array has no bounds, so it stays Nothing until it is assigned or ReDim'd; indexing it
    ''' before then throws.
    ''' </summary>
    Dim ColnEntVar() As Collection
    ''' <summary>
    ''' This starts as an empty string rather than Nothing, so string methods called on it before it
    ''' is assigned do not throw.
    ''' </summary>
    Dim StrScrType As String = ""

    '*****Screen level variable for storing Sign Off Msg ID
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    'Declaring Error Handler Object
    ''Declaring developer Extended Class(WELNONO)  Object
    ''Declaring developer Extended Class(WELNONO)  Object

    '+++++++++++++++++++' Optional linking '++++++++++++++++++++++++++
    '*****Declare variables for Optional linking
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    'TT Modified on 28 feb 2007
#End Region
End Class
