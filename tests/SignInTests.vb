''' <summary>The start: the sign-in stand-in and the menu.</summary>
Public Class SignInTests
    <Fact>
    Public Sub SignIn_ListsTheMenuOfTheJobRole()
        Dim objWeb As New WebSession
        Dim StrHtml As String = objWeb.SignIn("OPR1")
        Assert.Contains("Signed in as OPR1", StrHtml)
        ' The menu of OPR1 must offer the add screen's link, the same kind of entry OpenScreen
        ' finds by its id.
        Assert.Contains("UL_OWClrEntry_Add.aspx?ACR=", StrHtml)
    End Sub

    <Fact>
    Public Sub Screen_RefusesAJobRoleOutsideItsMenuRoles()
        Dim objWeb As New WebSession
        objWeb.SignIn("AUD1")
        ' The direct URL skips the menu, so the refusal checked below is made by the screen
        ' itself.
        objWeb.GetPage("/UL_OWClrEntry_Add.aspx?ACR=NMCFGUVHDARLZP&MID=M101&SCR=OWC&MPT=Main")
        Assert.Contains("You are not allowed to open this screen", objWeb.Message())
        ' Answering Y posts btnHdnErrMsg as the client script would, and the reply must lead back
        ' to the sign-in page.
        Answer(objWeb, "Y")
        Assert.Contains("FnLinkUp('/UI_login.aspx')", objWeb.Html)
    End Sub

    <Fact>
    Public Sub SignIn_RefusesAnUnknownUser()
        Dim objWeb As New WebSession
        Dim StrHtml As String = objWeb.SignIn("NOBODY")
        Assert.Contains("Unknown user id.", StrHtml)
        Assert.DoesNotContain("Signed in as", StrHtml)
    End Sub
End Class
