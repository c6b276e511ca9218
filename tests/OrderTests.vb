Imports Xunit

Public Class OrderTests
    <Fact>
    Public Sub OrdersAreFilteredByState()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        admin.Open("webform1.aspx")
        Dim shipped As String = admin.Post("__EVENTTARGET", "DropDownList2", "DropDownList2", "已发货")
        Assert.Contains("202608020002", shipped)
        Assert.DoesNotContain("202608010001", shipped)
        Dim all As String = admin.Post("__EVENTTARGET", "DropDownList2", "DropDownList2", "全部")
        Assert.Contains("202608020002", all)
        Assert.Contains("202608010001", all)
    End Sub

    <Fact>
    Public Sub TickedOrdersGetTheChosenState()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        admin.Open("webform1.aspx")
        Dim changed As String = admin.Post("__EVENTTARGET", "DropDownList1", "DropDownList1", "已完成", admin.Field("202608010001", "checkbox1"), "on")
        Assert.Contains("修改成功", changed)
        Assert.Matches("<td>202608010001</td>[\s\S]*?<td>已完成</td>", changed)
        Assert.Matches("<td>202608020002</td>[\s\S]*?<td>已发货</td>", changed)
    End Sub

    <Fact>
    Public Sub OrderSlipShowsTheLinesAndTotal()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        admin.Open("webform1.aspx")
        Assert.Contains("saleinfo.aspx?id=202608010001", admin.Click("定单详情", "202608010001"))
        Dim slip As String = admin.Open("saleinfo.aspx?id=202608010001")
        Assert.Contains("定单号：202608010001", slip)
        Assert.Contains("姓名：zhangsan", slip)
        Assert.Contains("北京市海淀区学院路1号", slip)
        Assert.Contains("<td>数据库原理</td><td>图书</td><td>￥39.00</td><td>￥29.90</td><td>2</td><td>￥59.80</td>", slip)
        Assert.Contains("￥59.8元", slip)
    End Sub
End Class
