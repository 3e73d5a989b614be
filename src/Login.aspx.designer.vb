Partial Public Class Login
    Protected WithEvents LoginForm As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents txtUserCode As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtPassword As Global.System.Web.UI.HtmlControls.HtmlInputPassword
    Protected WithEvents btnLogin As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divMessage As Global.System.Web.UI.HtmlControls.HtmlGenericControl
End Class
