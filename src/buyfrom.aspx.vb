Imports System.Configuration
Imports System.Data
Imports System.Data.OleDb
''' <summary>
''' Product detail page: loads one tab_Pinfo row by the request's pid and lets a logged-in user add
''' that product to the sale records.
''' </summary>
Public Class buyfrom
    Inherits System.Web.UI.Page


#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Panel1 As System.Web.UI.WebControls.Panel
    Protected WithEvents Image1 As System.Web.UI.WebControls.Image
    Protected WithEvents Panel2 As System.Web.UI.WebControls.Panel
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents TextBox3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox4 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    Private myconstr As String
    Private mycon As OleDb.OleDbConnection
    Public Sub New()
        MyBase.New()
        myconstr = ConfigurationSettings.AppSettings("constr") & Server.MapPath(".") & ConfigurationSettings.AppSettings("dbs")
        mycon = New OleDbConnection(myconstr)
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Page_Load runs on every request, postbacks included, so pid is read again each time and
        ' kept in ViewState for the click handler.
        ViewState.Item("pid") = Request("pid")
        Dim sql As String
        sql = "SELECT  * FROM tab_Pinfo where id=?"

        Dim mydatadap As New OleDb.OleDbDataAdapter(sql, mycon)
        ' A missing pid converts to 0 and a non-numeric one throws; a pid with no matching row
        ' makes Rows(0) below throw.
        mydatadap.SelectCommand.Parameters.Add(New OleDbParameter("id", CInt(ViewState.Item("pid"))))
        Dim pds As New DataSet
        mydatadap.Fill(pds)
        Dim mydtab As DataTable
        mydtab = pds.Tables(0)
        Image1.ImageUrl = mydtab.Rows(0).Item("pimg")
        TextBox1.Text = mydtab.Rows(0).Item("pname")
        TextBox2.Text = mydtab.Rows(0).Item("pmsg")
        ' Prices get the ￥ sign and two decimals; the # pattern drops a leading zero, so 12 shows
        ' as ￥12.00 and 0.5 as ￥.50.
        TextBox3.Text = "￥" & Format(mydtab.Rows(0).Item("price"), "#.00")
        TextBox4.Text = "￥" & Format(mydtab.Rows(0).Item("lprice"), "#.00")
    End Sub

    ''' <summary>
    ''' Without a uid in the session the user only gets an alert; otherwise one sale row is written
    ''' for the current pid and uid.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim mycart As New ShoppingCart
        If Session("uid") Is Nothing Then
            ' Response.Write sends the script ahead of the rendered page markup, so the alert
            ' appears as the response loads.
            Response.Write("<script>alert('\n 你尚未登录，请登录后再购买 \n');</script>")
        Else
            ' The ViewState pid and Session uid are converted to Integer when passed, so values
            ' that are not numeric throw here.
            mycart.shopcar_add(ViewState.Item("pid"), Session("uid"))
            Response.Write("<script>alert('\n 你所购商品已经加入购物车 \n');</script>")
        End If
    End Sub


End Class
