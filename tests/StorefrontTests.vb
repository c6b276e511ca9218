Imports System.Text.RegularExpressions
Imports Xunit

Public Class StorefrontTests
    ' The sample customer, logged in, with an empty cart.
    Private Shared Function Customer() As Browser
        Customer = Browser.LoggedIn("onuser.aspx", "zhangsan", "123456")
        Customer.Open("webform7.aspx")
        Customer.Click("清空购物车")
    End Function

    ''' <summary>
    ''' Returns the text of the element with the given id up to the next tag; the id goes into the
    ''' pattern unescaped, so it must hold no regex metacharacters.
    ''' </summary>
    Private Shared Function Label(ByVal page As String, ByVal id As String) As String
        Return Regex.Match(page, "id=""" & id & """>([^<]*)<").Groups(1).Value
    End Function

    <Fact>
    Public Sub HomePageGreetsTheCustomerAndLinksTheShop()
        Dim home As String = New Browser().Open("index.aspx")
        Assert.Contains("欢迎您：顾客", home)
        ' A guest sees the product list, cart, customer login and admin login links.
        For Each link In {"pearch.aspx", "webform7.aspx", "onuser.aspx", "login.aspx"}
            Assert.Contains("href=""" & link & """", home)
        Next
        Assert.Contains("欢迎您：zhangsan", Customer().Open("index.aspx"))
    End Sub

    <Fact>
    Public Sub ProductListShowsThreeAPageAndTurnsPages()
        Dim guest As New Browser
        Dim first As String = guest.Open("pearch.aspx")
        ' lblpage reads current/total; the total is read from the first page so the test holds for
        ' any product count, e.g. "1/4" gives pages "4".
        Dim pages As String = Label(first, "lblpage").Split("/")(1)
        Assert.Equal("1/" & pages, Label(first, "lblpage"))
        ' Each listed product has one 放入购物车 button, so three matches mean three products a page.
        Assert.Equal(3, Regex.Matches(first, "放入购物车").Count)
        Assert.Contains("数据库原理", first)
        ' Going back from page one stays on page one.
        Assert.Equal("1/" & pages, Label(guest.Click("上一页"), "lblpage"))
        Dim second As String = guest.Click("下一页")
        Assert.Equal("2/" & pages, Label(second, "lblpage"))
        Assert.Contains("笔记本", second)
        Assert.DoesNotContain("数据库原理", second)
    End Sub

    <Fact>
    Public Sub SearchFindsProductsByName()
        Dim guest As New Browser
        guest.Open("pearch.aspx")
        ' Searching by the fragment 钢 finds 钢笔 and paging resets to "1/1"; an empty search brings
        ' the full list back.
        Dim found As String = guest.Post("TextBox1", "钢", "Button1", "搜索")
        Assert.Contains("钢笔", found)
        Assert.DoesNotContain("数据库原理", found)
        Assert.Equal("1/1", Label(found, "lblpage"))
        Assert.Contains("数据库原理", guest.Post("TextBox1", "", "Button1", "搜索"))
    End Sub

    <Fact>
    Public Sub CategoryLinkFiltersTheList()
        Dim guest As New Browser
        guest.Open("pearch.aspx")
        Dim stationery As String = guest.Click("文具")
        Assert.Contains("钢笔", stationery)
        Assert.DoesNotContain("数据库原理", stationery)
    End Sub

    <Fact>
    Public Sub ProductPageShowsTheProduct()
        Dim product As String = New Browser().Open("buyfrom.aspx?pid=1")
        Assert.Contains("value=""数据库原理""", product)
        Assert.Contains("value=""￥39.00""", product)
        Assert.Contains("value=""￥29.90""", product)
        Assert.Contains("noimges.jpg", product)
    End Sub

    <Fact>
    Public Sub CustomerLogin()
        Dim customer As Browser = Browser.LoggedIn("onuser.aspx", "zhangsan", "123456")
        ' A good login redirects to the product list and sets the uname cookie but no uid cookie;
        ' wrong and empty passwords give different messages on the returned page.
        Assert.Equal("/pearch.aspx", customer.Location)
        Assert.Null(customer.Cookie("uid"))
        Assert.Equal("zhangsan", customer.Cookie("uname"))
        Assert.Contains("用户名或密码错误", Browser.LoggedIn("onuser.aspx", "zhangsan", "wrong").Page)
        Assert.Contains("请填写正确的用户名和密码", Browser.LoggedIn("onuser.aspx", "zhangsan", "").Page)
    End Sub

    <Fact>
    Public Sub AddingToTheCartNeedsALogin()
        Dim guest As New Browser
        guest.Open("pearch.aspx")
        ' DataList1$ctl00$Button3 is the add button of the first list item; in a VB string "\n"
        ' stays a literal backslash and n, matching the JavaScript source of the alert.
        Assert.Contains("你尚未登录，请登录后再购买 \n');</script>", guest.Post("DataList1$ctl00$Button3", "放入购物车"))
        guest.Open("buyfrom.aspx?pid=3")
        Assert.Contains("你尚未登录", guest.Post("Button1", "放入购物车"))
        guest.Open("webform7.aspx")
        ' Guests asking for the cart are redirected to the customer login.
        Assert.Equal("/onuser.aspx", guest.Location)

        Dim shopper As Browser = Customer()
        shopper.Open("pearch.aspx")
        Assert.Contains("你所购商品已经加入购物车 \n');</script>", shopper.Post("DataList1$ctl00$Button3", "放入购物车"))
        shopper.Open("buyfrom.aspx?pid=3")
        Assert.Contains("你所购商品已经加入购物车", shopper.Post("Button1", "放入购物车"))
        Dim cart As String = shopper.Open("webform7.aspx")
        Assert.Contains("数据库原理", cart)
        Assert.Contains("钢笔", cart)
        ' Label2 counts cart lines: one from the list button, one from the product page.
        Assert.Equal("2", Label(cart, "Label2"))
    End Sub

    <Fact>
    Public Sub CartSavesQuantitiesAndEmpties()
        Dim shopper As Browser = Customer()
        shopper.Open("buyfrom.aspx?pid=1")
        shopper.Post("Button1", "放入购物车")
        shopper.Open("webform7.aspx")
        ' Entering 3 in the txtcount field of 数据库原理's row and clicking 修改数量 saves it: Label3 shows
        ' 3 and Label4 the total 3 × 29.90 = 89.7, compared as a Double to six decimals.
        Dim cart As String = shopper.Click("修改数量", , {shopper.Field("数据库原理", "txtcount"), "3"})
        Assert.Equal("3", Label(cart, "Label3"))
        Assert.Equal(89.7, CDbl(Label(cart, "Label4")), 6)
        cart = shopper.Click("清空购物车")
        Assert.Equal("0", Label(cart, "Label2"))
        Assert.DoesNotContain("数据库原理", cart)
    End Sub

    <Fact>
    Public Sub CheckOutPlacesAnOrderOfTheTickedLines()
        Dim shopper As Browser = Customer()
        For Each pid In {1, 3, 4}
            shopper.Open("buyfrom.aspx?pid=" & pid)
            shopper.Post("Button1", "放入购物车")
        Next
        Dim admin As Browser = Browser.LoggedIn("login.aspx", "admin", "admin")
        ' The order list is captured before checkout so the new order can be singled out
        ' afterwards.
        Dim before As String = admin.Open("webform1.aspx")

        shopper.Open("webform7.aspx")
        shopper.Click("修改数量", , {shopper.Field("数据库原理", "txtcount"), "2"})
        ' Only the ticked lines are ordered; the unticked 笔记本 stays in the cart while 钢笔 leaves
        ' it.
        Dim cart As String = shopper.Click("结算选中的商品", , {shopper.Field("数据库原理", "checkbox1"), "on", shopper.Field("钢笔", "checkbox1"), "on"})
        Assert.Contains("笔记本", cart)
        Assert.DoesNotContain("钢笔", cart)

        ' Single throws unless exactly one order number is new since the earlier snapshot.
        Dim listid As String = Regex.Matches(admin.Open("webform1.aspx"), "<td>(\d{12})</td>").Select(Function(m) m.Groups(1).Value).Single(Function(id) Not before.Contains(id))
        ' Order numbers start with the day's date as yyyyMMdd.
        Assert.StartsWith(Date.Now.ToString("yyyyMMdd"), listid)
        Dim row As String = Regex.Match(admin.Page, "<tr[^>]*>\s*<td>" & listid & "[\s\S]*?</tr>").Value
        Assert.Contains("未处理", row)
        ' 2 × 29.90 = 59.80 plus 钢笔 makes 79.7, so the pen costs 19.90; the optional group accepts
        ' a floating-point tail such as 79.70000001.
        Assert.Matches("<td>79.7(0000+\d)?</td>", row)
    End Sub
End Class
