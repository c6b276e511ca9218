Imports system.data.oledb
Public Class pinfo_edit
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' The database path is built as the "constr" app setting, then this page's physical folder,
    ''' then the "dbs" app setting, so the data file is located relative to the page's own
    ''' directory.
    ''' </summary>
    Dim myconstr As String = System.Configuration.ConfigurationSettings.AppSettings("constr") & Server.MapPath(".") & System.Configuration.ConfigurationSettings.AppSettings("dbs")
    ''' <summary>
    ''' This single connection is shared by every method of the page, and each one that opens it
    ''' must close it before another opens it again.
    ''' </summary>
    Dim mycon As New OleDbConnection(myconstr)


#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Everything below runs only on the first request, and a postback never reloads the
        ' fields, so Button2_Click reads the user's edits rather than the stored values.
        If Not IsPostBack Then
            ' The category list is filled before the product is read, so that setting
            ' SelectedValue below can match an existing item.
            Bindcombo(DropDownList1)  '绑定商品分类
            ' The id is kept in ViewState because only the first request carries it in the query
            ' string, and Button2_Click needs it to target the same row; non-numeric text makes
            ' CInt throw.
            ViewState("myid") = CInt(Request("id"))
            '////////////////////////// 读取产品信息
            Dim mysql As String = "select id,pname,pkinds,price,lprice,pcount,pimg,pmsg from tab_pinfo where id=" & ViewState("myid") & " order by id"
            mycon.Open()
            Dim mycmd As New OleDbCommand(mysql, mycon)
            Dim mydr As OleDbDataReader
            mydr = mycmd.ExecuteReader
            ' If no row matches, the controls keep their defaults and ViewState("pimg") stays
            ' unset; if several rows match, the last one wins.
            While mydr.Read
                TextBox1.Text = mydr.Item(1)
                ' Item indexes follow the select list: 1 pname, 2 pkinds, 3 price, 4 lprice, 5
                ' pcount, 6 pimg, 7 pmsg.
                DropDownList1.SelectedValue = mydr.Item(2)
                TextBox2.Text = mydr.Item(3)
                TextBox3.Text = mydr.Item(4)
                TextBox4.Text = mydr.Item(5)
                ' The current image path is held across the postback so that an update without a
                ' new upload keeps it.
                ViewState("pimg") = mydr.Item(6)
                TextBox6.Text = mydr.Item(7)
            End While
            mydr.Close()
            mycon.Close()

        End If

    End Sub
    '////////////////////////////////    绑定商品分类
    Public Function Bindcombo(ByVal obj As System.Web.UI.WebControls.DropDownList)
        Dim sql As String
        sql = "SELECT pkinds FROM tab_Pkinds "
        ' Fill opens the closed connection itself and closes it again, which is why this can run
        ' before Page_Load opens mycon.
        Dim Mycmd As New OleDbDataAdapter(sql, mycon)
        Dim DS As DataSet = New DataSet()
        Mycmd.Fill(DS)
        Dim DataC As DataView = New DataView(DS.Tables(0))
        obj.DataSource = DataC
        ' Value and text are both the category name, so a product stores the name, not
        ' tab_Pkinds.id.
        obj.DataValueField = "pkinds"
        obj.DataTextField = "pkinds"
        obj.DataBind()
    End Function
    '//上传图片
    Public Function upimg(ByVal file) As String
        Dim filegexa() As String
        Dim filegexs As String
        ' An empty upload returns "", while an extension outside the four accepted spellings
        ' leaves the result Nothing, which the caller's = "" test also treats as no upload.
        If file.PostedFile.ContentLength > 0 Then
            ' Splitting on "\" strips any client folder path: "C:\pics\shoe.jpg" gives "shoe.jpg",
            ' and Right(…, 4) then gives ".jpg".
            filegexa = file.PostedFile.FileName.Split("\")
            filegexs = Microsoft.VisualBasic.Right(filegexa(filegexa.Length - 1), 4)
            If filegexs = ".jpg" Or filegexs = ".JPG" Or filegexs = ".GIF" Or filegexs = ".gif" Then
                ' The new name is the 14-digit timestamp plus the extension, so the client's file
                ' name is never used on the server.
                Dim imgNewname As String = Format(Now, "yyyyMMddHHmmss") & filegexs
                file.PostedFile.SaveAs(Server.MapPath(".") & "\images\" & imgNewname)
                ' The stored path is relative to the page folder and uses a backslash.
                upimg = "images\" & imgNewname
            End If
        Else
            upimg = ""
        End If

    End Function
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim myfile As String
        If upimg(file1) = "" Then
            myfile = ViewState("pimg")
        Else
            myfile = upimg(file1)
        End If
        Dim pname, pkinds, price, lprice, pcount, pmsg As String
        pname = TextBox1.Text
        pkinds = DropDownList1.SelectedValue
        price = TextBox2.Text
        lprice = TextBox3.Text
        pcount = TextBox4.Text
        pmsg = TextBox6.Text
        '////////////////////////////////更新数据
        Dim upstr As String = "UPDATE tab_pinfo SET pname=?, pkinds=?,price=?,lprice=?,pcount=?,pimg=?,pmsg=? where id=" & ViewState("myid")
        mycon.Open()
        Dim mycmd As New OleDbCommand(upstr, mycon)
        mycmd.Parameters.AddWithValue("pname", pname)
        mycmd.Parameters.AddWithValue("pkinds", pkinds)
        ' Price, lprice and pcount are passed as the raw textbox strings.
        mycmd.Parameters.AddWithValue("price", price)
        mycmd.Parameters.AddWithValue("lprice", lprice)
        mycmd.Parameters.AddWithValue("pcount", pcount)
        mycmd.Parameters.AddWithValue("pimg", If(myfile, ""))
        mycmd.Parameters.AddWithValue("pmsg", pmsg)
        Try
            mycmd.ExecuteNonQuery()
            ' On success, only a script alert is written to the response.
            Response.Write("<script>alert('\n 修改成功 \n');</script>")
        Catch exp As Exception
            mycon.Close()
            ' On failure, the exception text is written straight into the page output.
            Response.Write(exp.Message)
        Finally
            mycon.Close()
        End Try
    End Sub
End Class
