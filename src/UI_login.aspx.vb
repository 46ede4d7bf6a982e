Imports System.Web.UI.WebControls
Imports WELNONO.DAL_WELNONO

''' <summary>
''' Stand-in for the sign-in service, which is not rebuilt here: it takes a user id that the users
''' table holds (no password), fills the session keys the screens read from the user and branch
''' rows, and lists the menu entries of the user's job role as links.
''' </summary>
Partial Public Class UI_login
    Inherits System.Web.UI.Page

    Protected WithEvents pnlLogin As Panel
    Protected WithEvents pnlMenu As Panel
    Protected WithEvents TXTUsrId As TextBox
    Protected WithEvents BTNLogin As Button
    Protected WithEvents BTNLogout As Button
    Protected WithEvents LBLMsg As Label
    Protected WithEvents LBLWelcome As Label
    Protected WithEvents LITMenu As Literal
    Private ObjWELNONO As New clsWELNONO

#Region "Page Events"
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' The screens' Logout comes here with SignOut=Y and ends the session as Sign out does.
            If Request.QueryString("SignOut") = "Y" Then Session.Clear()
            ' A session that already holds a user id rebuilds the menu on every load, postbacks
            ' included; otherwise the page is left unchanged.
            If Convert.ToString(Session("evUsrId")) <> "" Then ProcShowMenu()
        Catch ex As Exception
            ' Errors are published and shown in LBLMsg on this page rather than sending the user
            ' to the error page.
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            LBLMsg.Text = ex.Message
        End Try
    End Sub

    Private Sub BTNLogin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNLogin.Click
        Try
            ' The inner joins mean a user whose branch or bank row is missing gets no row and is
            ' refused as unknown.
            Dim dtUsr As DataTable = ObjWELNONO.FnGetDataTable("SELECT u.UsrID, u.JobRole, u.Lang, u.CmpName, b.BrID, b.BrName, b.BusnsDt, b.BrCyID, b.DefLangID, k.BnkName " & _
                "FROM SAM_tUsers u JOIN SAM_tBrMst b ON b.BrID = u.BrID JOIN SAM_tBank k ON k.BnkID = b.BnkID WHERE u.UsrID = @UsrID", "@UsrID", Trim(TXTUsrId.Text))
            ' The query runs before the blank check, and a blank id and an unmatched id get the
            ' same message.
            If Trim(TXTUsrId.Text) = "" OrElse dtUsr.Rows.Count = 0 Then
                LBLMsg.Text = "Unknown user id."
                Exit Sub
            End If
            ' Only the first row is used, and the session is filled first because ProcShowMenu
            ' reads evJobRole, evUsrId and evBrName from it.
            ProcFillSession(dtUsr.Rows(0))
            ProcShowMenu()
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            LBLMsg.Text = ex.Message
        End Try
    End Sub

    Private Sub BTNLogout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNLogout.Click
        ' Sign out clears the session and swaps the panels on the same page without a redirect.
        Session.Clear()
        pnlMenu.Visible = False
        pnlLogin.Visible = True
    End Sub
#End Region

#Region "Session and Menu"
    ''' <summary>
    ''' Copies the user, branch and bank columns into the session keys the screens read; a null
    ''' column makes CStr throw, and BTNLogin_Click shows that as its message.
    ''' </summary>
    Private Sub ProcFillSession(ByVal rowUsr As DataRow)
        Session("evUsrId") = CStr(rowUsr("UsrID"))
        Session("evJobRole") = CStr(rowUsr("JobRole"))
        Session("evBrId") = CStr(rowUsr("BrID"))
        Session("evBrName") = CStr(rowUsr("BrName"))
        Session("evBnkName") = CStr(rowUsr("BnkName"))
        Session("evBusnsDt") = CStr(rowUsr("BusnsDt"))
        Session("evBrCyId") = CStr(rowUsr("BrCyID"))
        Session("evBrDefLangId") = CStr(rowUsr("DefLangID"))
        Session("evUsrBrwLang") = CStr(rowUsr("Lang"))
        Session("evCmpName") = CStr(rowUsr("CmpName"))
        Session("evLogDt") = Format(Now.Date, Global_asax.DateFormat)
        Session("evLogTime") = Now.ToString("HH:mm:ss")
        ' The date, two spaces and the time of day have the same shape that ProcChildMenu appends
        ' to the user id.
        Session("evDateTime") = Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString
        Session("evPrdDesc") = "BRS"
    End Sub

    ''' <summary>The menu groups and the screens of the user's job role, as links that open each screen.</summary>
    Private Sub ProcShowMenu()
        ' JobRoles holds a comma list, so both it and the role are wrapped in commas to match
        ' whole entries only; for example, role 2 matches ",1,2,3," but not ",12,". Rows with no
        ' ParentMId are left out.
        Dim dtMenu As DataTable = ObjWELNONO.FnGetDataTable("SELECT MId, ParentMId, Descr, ScrId, MenuPath, AccessRights, link, MnuType FROM SAM_tMenu " & _
            "WHERE (',' || JobRoles || ',') LIKE @Role AND IFNULL(ParentMId, '') <> '' ORDER BY SortOrder", "@Role", "%," & CStr(Session("evJobRole")) & ",%")
        Dim sbMenu As New System.Text.StringBuilder("<ul id=""menu"">")
        For Each rowMenu As DataRow In dtMenu.Rows
            ' Type M rows become bold group headings with no link, and every other type becomes a
            ' link.
            If CStr(rowMenu("MnuType")) = "M" Then
                sbMenu.Append("<li><b>" & HttpUtility.HtmlEncode(CStr(rowMenu("Descr"))) & "</b></li>")
            Else
                ' MenuPath is URL-encoded as a query value, and the whole URL is attribute-encoded
                ' when it is written into href.
                Dim StrUrl As String = CStr(rowMenu("link")) & "?ACR=" & CStr(rowMenu("AccessRights")) & "&MID=" & CStr(rowMenu("MId")) & "&SCR=" & CStr(rowMenu("ScrId")) & "&MPT=" & HttpUtility.UrlEncode(CStr(rowMenu("MenuPath")))
                ' The menu id doubles as the anchor's element id.
                sbMenu.Append("<li><a id=""" & CStr(rowMenu("MId")) & """ href=""" & HttpUtility.HtmlAttributeEncode(StrUrl) & """>" & HttpUtility.HtmlEncode(CStr(rowMenu("Descr"))) & "</a></li>")
            End If
        Next
        LITMenu.Text = sbMenu.Append("</ul>").ToString
        LBLWelcome.Text = "Signed in as " & HttpUtility.HtmlEncode(CStr(Session("evUsrId"))) & " (" & HttpUtility.HtmlEncode(CStr(Session("evBrName"))) & ", business date " & CStr(Session("evBusnsDt")) & ")"
        pnlLogin.Visible = False
        pnlMenu.Visible = True
    End Sub
#End Region
End Class
