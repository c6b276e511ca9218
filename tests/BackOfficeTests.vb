Imports Xunit

''' <summary>
''' Every test drives the running site through Browser and shares its database, so later tests see
''' what earlier ones add or delete; parallel runs are turned off for the assembly.
''' </summary>
Public Class BackOfficeTests
    <Fact>
    Public Sub AdminLogin()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        Assert.Equal("/admin_mat.htm", admin.Location)
        ' A successful admin login sets no "pro" cookie in the browser.
        Assert.Null(admin.Cookie("pro"))
        ' The login page gives a different message for a wrong password, an empty password and an
        ' unknown user.
        Assert.Contains("请输入正确的密码", Browser.LoggedIn("login.aspx", "admin", "wrong").Page)
        Assert.Contains("请填写正确的用户名和密码", Browser.LoggedIn("login.aspx", "admin", "").Page)
        Assert.Contains("你还没有注册", Browser.LoggedIn("login.aspx", "nobody", "x").Page)
        Assert.Contains("hometop.aspx", admin.Open("admin_mat.htm"))
    End Sub

    <Fact>
    Public Sub RightsAreChecked()
        Dim clerk As Browser = Browser.LoggedIn("login.aspx", "clerk", "clerk")
        ' Only the last path segment is compared, so both a relative and an absolute Location
        ' pass.
        For Each page In {"admin_mat.aspx", "pkinds_mat.aspx", "pinfo_mat.aspx", "pinfo_add.aspx"}
            clerk.Open(page)
            Assert.Equal("NOpro.htm", clerk.Location.Split("/").Last())
        Next
        ' The admin, unlike the clerk, can open the admin list and sees the clerk account in it.
        Assert.Contains("clerk", Browser.LoggedIn("login.aspx", "admin", "admin").Open("admin_mat.aspx"))
        Dim guest As New Browser
        ' A visitor who never logged in is sent away from every one of these pages, including an
        ' order view given an id.
        For Each page In {"admin_mat.aspx", "pkinds_mat.aspx", "pinfo_mat.aspx", "pinfo_add.aspx", "webform1.aspx", "saleinfo.aspx?id=202608010001"}
            guest.Open(page)
            Assert.Equal("NOpro.htm", guest.Location.Split("/").Last())
        Next
    End Sub

    <Fact>
    Public Sub TopFrameGreetsTheAdmin()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        Assert.Contains("欢迎你：admin", admin.Open("hometop.aspx"))
        Assert.Contains("open('index.aspx')", admin.Click("商店首页"))
        ' The greeting still appears, without a name, when no one is logged in.
        Assert.Contains("欢迎你：", New Browser().Open("hometop.aspx"))
    End Sub

    <Fact>
    Public Sub AdminsAreAddedAndDeleted()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        admin.Open("admin_mat.aspx")
        ' The admin form takes a name, a password and a right of "2"; an empty password is refused
        ' with a message.
        Assert.Contains("<td>tester</td>", admin.Post("TextBox1", "tester", "TextBox2", "pw", "TextBox3", "2", "Button1", "添加"))
        Assert.Contains("请完整填写用户名、密码和权限", admin.Post("TextBox1", "other", "TextBox2", "", "TextBox3", "2", "Button1", "添加"))
        ' The new account can log in at once and is sent to the admin frame page.
        Assert.Equal("/admin_mat.htm", Browser.LoggedIn("login.aspx", "tester", "pw").Location)
        ' Click follows the delete link in the row that holds the new account, and that row must
        ' be gone from the returned page.
        Assert.DoesNotContain("<td>tester</td>", admin.Click("删除", "<td>tester</td>"))
    End Sub

    <Fact>
    Public Sub CategoriesAreAddedRenamedAndDeleted()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        admin.Open("pkinds_mat.aspx")
        Assert.Contains("<td>玩具</td>", admin.Post("TextBox1", "玩具", "Button2", "添加分类"))
        admin.Click("编辑", "<td>玩具</td>")
        ' Field finds the edit box whose name ends in "$ctl00" in the row being edited, and Click
        ' posts the new name together with the update command.
        Dim renamed As String = admin.Click("更新", "玩具", {admin.Field("玩具", "$ctl00"), "模型"})
        Assert.Contains("<td>模型</td>", renamed)
        Assert.DoesNotContain("<td>玩具</td>", renamed)
        Assert.DoesNotContain("<td>模型</td>", admin.Click("删除", "<td>模型</td>"))
    End Sub

    <Fact>
    Public Sub ProductsAreDeleted()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        Assert.Contains("<td>铅笔</td>", admin.Open("pinfo_mat.aspx"))
        Assert.DoesNotContain("<td>铅笔</td>", admin.Click("删除", "<td>铅笔</td>"))
        ' The product must stay gone when the list is opened again, not only in the postback's
        ' reply.
        Assert.DoesNotContain("铅笔", admin.Open("pinfo_mat.aspx"))
    End Sub

    <Fact>
    Public Sub ProductsAreEdited()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        admin.Open("pinfo_mat.aspx")
        Assert.Contains("pinfo_edit.aspx?id=2", admin.Click("编辑", "<td>2</td>"))
        Assert.Contains("value=""程序设计教程""", admin.Open("pinfo_edit.aspx?id=2"))
        ' Only price, discount price and count are changed. The list must show them with two
        ' decimals and keep the default picture path.
        Assert.Contains("修改成功", admin.Post("TextBox2", "50", "TextBox3", "40", "TextBox4", "70", "Button2", "保存"))
        Dim row As String = admin.Open("pinfo_mat.aspx")
        Assert.Matches("<td>2</td><td>程序设计教程</td><td>图书</td><td>50.00</td><td>40.00</td><td>70</td><td>\\images\\noimges.jpg</td>", row)
    End Sub

    <Fact>
    Public Sub ProductsAreAddedWithOrWithoutAPicture()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        admin.Open("pinfo_add.aspx")
        ' file1 is sent empty, so upimg returns "" and the default picture path, with its leading
        ' backslash, is stored.
        Assert.Contains("添加成功 \n');</script>", admin.Post("TextBox1", "橡皮", "DropDownList1", "文具", "TextBox2", "3", "TextBox3", "60", "TextBox4", "2.5", "TextBox6", "白色", "Button2", "添加"))
        Dim picture As Byte() = {&HFF, &HD8, &HFF, &HD9}
        admin.Open("pinfo_add.aspx")
        ' Browser.Post sends a Byte() as an uploaded file named picture.jpg, which passes upimg's
        ' extension check.
        Assert.Contains("添加成功", admin.Post("TextBox1", "尺子", "DropDownList1", "文具", "TextBox2", "4", "TextBox3", "30", "TextBox4", "3.5", "file1", picture, "Button2", "添加"))

        Dim list As String = admin.Open("pinfo_mat.aspx")
        Assert.Matches("<td>橡皮</td><td>文具</td><td>3.00</td><td>2.50</td><td>60</td><td>\\images\\noimges.jpg</td>", list)
        ' The stored path must be "images\" plus fourteen digits and ".jpg", as upimg builds it.
        ' Fetched over HTTP with forward slashes, the saved file must hold exactly the bytes that
        ' were sent.
        Dim saved As String = Text.RegularExpressions.Regex.Match(list, "<td>尺子</td><td>文具</td><td>4.00</td><td>3.50</td><td>30</td><td>(images\\\d{14}\.jpg)</td>").Groups(1).Value
        Assert.NotEqual("", saved)
        Using client As New Net.Http.HttpClient
            Assert.Equal(picture, client.GetByteArrayAsync(New Uri(Browser.Site, saved.Replace("\", "/"))).Result)
        End Using
    End Sub
End Class
