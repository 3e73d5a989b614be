''' <summary>
''' Checks sign-in through plain HTTP requests. A page opened without a session goes to the sign-in
''' page and, after the right password, returns to it. A wrong password or an empty user code signs
''' nobody in.
''' </summary>
Public Class LoginTests
    <Fact>
    Public Sub PageWithoutSessionSendsToSignInAndBack()
        Dim user As New Site()
        user.Open(Site.PagePath)
        Assert.Contains("Login.aspx?ReturnUrl=", user.LastUrl)
        user.PostBack("", "txtUserCode", "LAB1", "txtPassword", "lab123", "btnLogin", "Sign In")
        Assert.EndsWith(Site.PagePath, user.LastUrl)
        Assert.Contains("id=""tblOutsideList""", user.Html)
    End Sub

    <Theory>
    <InlineData("LAB1", "wrong")>
    <InlineData("", "lab123")>
    Public Sub WrongPasswordOrNoUserCodeSignsNobodyIn(userCode As String, password As String)
        Dim user As New Site()
        Assert.Contains("Invalid user code or password", user.SignIn(userCode, password))
        user.Open(Site.PagePath)
        Assert.Contains("Login.aspx", user.LastUrl)
    End Sub
End Class
