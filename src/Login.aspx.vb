Imports Cylaza.Sysatro.CAS.Core

Partial Class Login
    Inherits System.Web.UI.Page

    Protected Sub btnLogin_ServerClick(sender As Object, e As EventArgs) Handles btnLogin.ServerClick
        ' Only the user code is trimmed; the password is checked as typed.
        Dim drUser As DataRow = New UserBLL().GetUser(txtUserCode.Value.Trim, txtPassword.Value)
        If drUser Is Nothing Then
            divMessage.InnerText = "Invalid user code or password"
            Exit Sub
        End If
        ' These are the column aliases GetUser selects and the session keys that the lab result
        ' page reads.
        For Each key As String In {"HoCode", "CounterCode", "UserCode", "UserName", "LbCode"}
            Session(key) = drUser(key).ToString()
        Next
        ' ReturnUrl comes from CheckSession's redirect. Without it, the user lands on the outside
        ' result page.
        Response.Redirect(If(Request.QueryString("ReturnUrl"), "~/LabResult/OutSideResultAttachment.aspx"))
    End Sub
End Class
