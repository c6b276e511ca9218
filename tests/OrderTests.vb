Imports System.Text.RegularExpressions
Imports Xunit

Public Class OrderTests
    <Fact>
    Public Sub OrdersAreFilteredByState()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        admin.Open("webform1.aspx")
        ' Naming the state drop-down in __EVENTTARGET makes the post act as that list's change
        ' event, so the grid is refiltered without a button press; in the shipped state (已发货) only
        ' order 202608020002 should remain.
        Dim shipped As String = admin.Post("__EVENTTARGET", "DropDownList2", "DropDownList2", "已发货")
        Assert.Contains("202608020002", shipped)
        Assert.DoesNotContain("202608010001", shipped)
        ' Choosing 全部 lifts the filter, so both sample orders come back.
        Dim all As String = admin.Post("__EVENTTARGET", "DropDownList2", "DropDownList2", "全部")
        Assert.Contains("202608020002", all)
        Assert.Contains("202608010001", all)
    End Sub

    <Fact>
    Public Sub TickedOrdersGetTheChosenState()
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        admin.Open("webform1.aspx")
        ' The second drop-down is posted as the event target together with the checkbox1 field of
        ' order 202608010001's row, so the completed state (已完成) is applied to the ticked order
        ' only.
        Dim changed As String = admin.Post("__EVENTTARGET", "DropDownList1", "DropDownList1", "已完成", admin.Field("202608010001", "checkbox1"), "on")
        Assert.Contains("修改成功", changed)
        ' The lazy [\s\S]*? bridges the cells between an order number and its state cell, tying
        ' each state to its own row; the unticked order keeps 已发货.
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
        ' Cells run list price, sale price, quantity, line total: 29.90 × 2 = 59.80, which is also
        ' the slip's total.
        Assert.Contains("<td>数据库原理</td><td>图书</td><td>￥39.00</td><td>￥29.90</td><td>2</td><td>￥59.80</td>", slip)
        Assert.Contains("￥59.8元", slip)

        ' A product name with markup in it shows as text on every page.
        admin.Open("pinfo_add.aspx")
        admin.Post("TextBox1", "印章<红>", "DropDownList1", "文具", "TextBox2", "9", "TextBox3", "10", "TextBox4", "8", "Button2", "添加")
        ' The admin product list shows the name HTML-encoded, and the product id is captured from
        ' the cell just before it.
        Dim pid As String = Regex.Match(admin.Open("pinfo_mat.aspx"), "<td>(\d+)</td><td>印章&lt;红&gt;</td>").Groups(1).Value
        Dim shopper As Browser = Browser.LoggedIn("onuser.aspx", "zhangsan", "123456")
        shopper.Open("buyfrom.aspx?pid=" & pid)
        shopper.Post("Button1", "放入购物车")
        Assert.Contains("<td>印章&lt;红&gt;</td>", shopper.Open("webform7.aspx"))
        shopper.Click("结算选中的商品", , {shopper.Field("印章", "checkbox1"), "on"})
        ' The order placed by the checkout is taken as the last 12-digit cell in the admin order
        ' list.
        Dim listid As String = Regex.Matches(admin.Open("webform1.aspx"), "<td>(\d{12})</td>").Last().Groups(1).Value
        Assert.Contains("<td>印章&lt;红&gt;</td><td>文具</td>", admin.Open("saleinfo.aspx?id=" & listid))
    End Sub
End Class
