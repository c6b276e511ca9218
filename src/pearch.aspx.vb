Imports System.Data.OleDb
Public Class pearch
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' A new page object is built for each request, so this connection string and connection last
    ''' for one request and are shared by the bind methods.
    ''' </summary>
    Dim myconstr As String = System.Configuration.ConfigurationSettings.AppSettings("constr") & Server.MapPath(".") & System.Configuration.ConfigurationSettings.AppSettings("dbs")
    Dim mycon As New OleDbConnection(myconstr)
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        InitializeComponent()
    End Sub

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents Panel1 As System.Web.UI.WebControls.Panel
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents Panel2 As System.Web.UI.WebControls.Panel
    Protected WithEvents lblpagecount As System.Web.UI.WebControls.Label
    Protected WithEvents lblpageindex As System.Web.UI.WebControls.Label
    Protected WithEvents lblpage As System.Web.UI.WebControls.Label
    Protected WithEvents LinkButton1 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LinkButton2 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents DataList1 As System.Web.UI.WebControls.DataList
    Protected WithEvents FONT1 As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents Image1 As System.Web.UI.WebControls.Image
    Protected WithEvents TextBox2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox4 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox5 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents DataList2 As System.Web.UI.WebControls.DataList
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm

    Private designerPlaceholderDeclaration As System.Object

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置以下代码以初始化页面
        If Not IsPostBack Then
            ' The current query is kept in ViewState so that paging postbacks keep the last search
            ' or category filter; the first request shows every product.
            ViewState.Item("sqlstr") = "SELECT  * FROM tab_Pinfo"
            Bindlist(ViewState.Item("sqlstr"))
            Bindlist2()
        End If

    End Sub


    ''' <summary>
    ''' Every tab_pkinds row becomes a DataList2 item; the text of each item's LinkButton3 is what
    ''' DataList2_EditCommand filters on.
    ''' </summary>
    Sub Bindlist2()
        Dim sqlstr As String = "select * from tab_pkinds"
        Dim da2 As New OleDbDataAdapter(sqlstr, mycon)
        Dim ds2 As New DataSet
        da2.Fill(ds2)
        Dim dv2 = New DataView(ds2.Tables(0))
        DataList2.DataSource = dv2
        DataList2.DataBind()
    End Sub

    ''' <summary>
    ''' lblpageindex holds the zero-based page across postbacks. Fill loads only that page's three
    ''' rows into a table named by the given string; for example, index 2 gives startRecord 6 and
    ''' loads rows 6 to 8.
    ''' </summary>
    Function Bindlist(ByVal sqlstr As String)
        Dim da As New OleDbDataAdapter(sqlstr, mycon)
        Dim ds As New DataSet
        Dim pageindex As Integer = CInt(lblpageindex.Text)
        Dim startindex As Integer = pageindex * 3
        da.Fill(ds, startindex, 3, "pimg,price,pname,pmsg,lprice,id")
        Dim dv = New DataView(ds.Tables(0))
        DataList1.DataSource = dv
        DataList1.DataBind()
        ' The page count comes from a second, full run of the query stored in ViewState, so
        ' callers must store that same query before they call here.
        lblpagecount.Text = pageCount()
        ' The page is shown one-based, so index 2 with 5 pages reads "3/5".
        lblpage.Text = CStr(pageindex + 1) & "/" & lblpagecount.Text
    End Function

    Function pageCount()
        Dim sqlstr As String = ViewState.Item("sqlstr")
        Dim da As New OleDbDataAdapter(sqlstr, mycon)
        Dim ds As New DataSet
        da.Fill(ds)
        Dim rowcount = ds.Tables(0).Rows.Count
        ' The row count is rounded up to whole pages of three: 7 rows give 7\3=2 plus one, so 3
        ' pages; 6 rows give 2; no rows give 0.
        If rowcount Mod 3 = 0 Then
            Return rowcount \ 3
        Else
            Return rowcount \ 3 + 1
        End If
    End Function


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim FF As String = TextBox1.Text
        If FF = "" Then
            ' An empty box still adds a WHERE clause; like '%' matches every name that is not
            ' null.
            FF = " WHERE pname like '%'"
        Else
            ' Quotes are doubled so the text stays inside its literal. Jet's & joins '%', the text
            ' and '%', so a search for "ab" finds any name that contains ab.
            FF = " where pname like '%' & '" & Replace(FF, "'", "''") & "' & '%'"
        End If
        ViewState.Item("sqlstr") = "SELECT  * FROM tab_Pinfo" & FF
        ' A new search starts again at the first page.
        lblpageindex.Text = "0"
        Bindlist(ViewState.Item("sqlstr"))

    End Sub

    Private Sub LinkButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkButton1.Click
        ' Previous does nothing on the first page.
        If CDbl(lblpageindex.Text) <= 0 Then

        Else
            lblpageindex.Text = CDbl(lblpageindex.Text) - 1
            Bindlist(ViewState.Item("sqlstr"))
        End If
    End Sub

    Private Sub LinkButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkButton2.Click
        ' Next does nothing when the following index would reach the page count; for example,
        ' index 1 of 2 pages gives 2 >= 2.
        If CDbl(lblpageindex.Text) + 1 >= CDbl(lblpagecount.Text) Then

        Else
            lblpageindex.Text = CDbl(lblpageindex.Text) + 1
            Bindlist(ViewState.Item("sqlstr"))
        End If
    End Sub

    Private Sub DataList2_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataListCommandEventArgs) Handles DataList2.EditCommand
        Dim t As System.Web.UI.WebControls.LinkButton = e.Item.FindControl("LinkButton3")
        Dim d As String = t.Text
        ' The clicked link's text is the category name; its quotes are doubled before it goes into
        ' the literal, and paging starts again at zero.
        ViewState.Item("sqlstr") = "SELECT  * FROM tab_Pinfo where pkinds='" & Replace(d, "'", "''") & "'"
        lblpageindex.Text = "0"
        Bindlist(ViewState.Item("sqlstr"))

    End Sub

    Private Sub DataList1_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataListCommandEventArgs) Handles DataList1.EditCommand
        ' DataList1's edit command serves as the buy action; the item's "pid" label carries the
        ' product id.
        Dim l As System.Web.UI.WebControls.Label = e.Item.FindControl("pid")
        Dim pid As Integer = CInt(l.Text)
        Dim c As New ShoppingCart()
        ' A buyer must have logged in through onuser, which sets the session "uid". Either way,
        ' the result is shown as a script alert written into the response.
        If Session("uid") Is Nothing Then
            Response.Write("<script>alert('\n 你尚未登录，请登录后再购买 \n');</script>")
        Else
            c.shopcar_add(pid, Session("uid"))
            Response.Write("<script>alert('\n 你所购商品已经加入购物车 \n');</script>")
        End If

    End Sub


End Class
