''' <summary>The start: the sign-in stand-in and the menu.</summary>
Public Class SignInTests
    <Fact>
    Public Sub SignIn_ListsTheMenuOfTheJobRole()
        Dim objWeb As New WebSession
        Dim StrHtml As String = objWeb.SignIn("OPR1")
        Assert.Contains("Signed in as OPR1", StrHtml)
        Assert.Contains("UL_OWClrEntry_Add.aspx?ACR=", StrHtml)
    End Sub

    <Fact>
    Public Sub SignIn_RefusesAnUnknownUser()
        Dim objWeb As New WebSession
        Dim StrHtml As String = objWeb.SignIn("NOBODY")
        Assert.Contains("Unknown user id.", StrHtml)
        Assert.DoesNotContain("Signed in as", StrHtml)
    End Sub
End Class
