Imports System.Configuration
Imports System.Data.OleDb
Imports System.Web.Security.FormsAuthentication
Public Class login
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents Labelmsg As System.Web.UI.WebControls.Label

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
        'Put user code to initialize the page here
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim myconstr As String
        myconstr = ConfigurationSettings.AppSettings("constr") & Server.MapPath(".") & ConfigurationSettings.AppSettings("dbs")

        Dim mycon As New OleDb.OleDbConnection(myconstr) '往数据库连接对象传AppSettings变量的值
        mycon.Open()
        Dim namemsg As String
        Dim netpasswd As String

        If TextBox1.Text = "" Or TextBox2.Text = "" Then
            Labelmsg.Text = "请填写正确的用户名和密码，若尚未注册请先注册"
        Else
            namemsg = "select * from tab_admininfo where sname=?"
            Dim comb As New OleDbCommand(namemsg, mycon)
            comb.Parameters.Add(New OleDbParameter("sname", TextBox1.Text))
            Dim combreader As OleDbDataReader
            combreader = comb.ExecuteReader
            Dim hasrow As Boolean
            hasrow = combreader.Read()

            If hasrow AndAlso TextBox1.Text = combreader.Item("sname") Then
                netpasswd = Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(TextBox2.Text, "MD5")
                If netpasswd = combreader.Item("spwd") Then

                    Session("name") = combreader.Item("sname")
                    Session("pro") = combreader.Item("spro")
                    mycon.Close()
                    Response.Redirect("admin_mat.htm")
                Else
                    Labelmsg.Text = "请输入正确的密码"
                End If
            Else
                Labelmsg.Text = "你还没有注册，请先注册"
            End If
        End If
        mycon.Close()
    End Sub


End Class
