Imports Xunit

Public Class BackOfficeTests
    <Fact>
    Public Sub AdminLogin()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        Assert.Equal("/admin_mat.htm", admin.Location)
        Assert.Equal("1", admin.Cookie("pro"))
        Assert.Contains("请输入正确的密码", Browser.LoggedIn("login.aspx", "admin", "wrong").Page)
        Assert.Contains("请填写正确的用户名和密码", Browser.LoggedIn("login.aspx", "admin", "").Page)
        Assert.Contains("你还没有注册", Browser.LoggedIn("login.aspx", "nobody", "x").Page)
    End Sub
End Class
