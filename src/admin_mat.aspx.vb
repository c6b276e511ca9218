Imports System.Configuration
Imports System.Data
Imports System.Data.OleDb
Imports System.Web.Security.FormsAuthentication
''' <summary>
''' Admin page that lists every tab_admininfo row in DataGrid1, inserts a row built from the three
''' text boxes, and deletes the row named in a grid row's first cell.
''' </summary>
Public Class admininfo_mat
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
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
    ''' <summary>
    ''' Shared by every handler of this page instance; each handler opens it and closes it again, so
    ''' it must be closed before the next Open.
    ''' </summary>
    Private mycon As OleDb.OleDbConnection
    Public Sub New()
        MyBase.New()
        ' The connection string is the "constr" setting, then the page's physical folder, then the
        ' "dbs" setting, concatenated in that order.
        myconstr = ConfigurationSettings.AppSettings("constr") & Server.MapPath(".") & ConfigurationSettings.AppSettings("dbs")
        mycon = New OleDbConnection(myconstr)
    End Sub
    ''' <summary>
    ''' Only a session whose "pro" value is exactly "1" may use the page; a missing value is treated
    ''' as empty and redirected.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mypro As String
        mypro = ""
        If Not Session("pro") Is Nothing Then
            mypro = Session("pro")
        End If
        If mypro <> "1" Then
            Response.Redirect("NOpro.htm")
        Else
            ' The grid is bound only on first load; after a postback the add and delete handlers
            ' rebind it themselves.
            If IsPostBack = False Then
                BindGrid()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reloads the whole table into a new DataSet on each call; the adapter opens the closed
    ''' connection for the fill and closes it again.
    ''' </summary>
    Sub BindGrid()
        Dim oadp As New OleDbDataAdapter("select * from tab_admininfo", mycon)
        Dim Ds As New DataSet
        oadp.Fill(Ds)
        Dim dv As New DataView(Ds.Tables(0))
        Me.DataGrid1.DataSource = dv
        Me.DataGrid1.DataBind()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '添加用户
        Dim myadduser As String
        Dim netpasswd As String
        Dim mycom As OleDbCommand
        ' The password is stored as its MD5 hash string rather than as typed, and it is hashed
        ' even when the validation below fails.
        netpasswd = Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(TextBox2.Text, "MD5")
        ' All three boxes must be non-empty; And evaluates every condition, which does no harm
        ' here since only Text is read.
        If TextBox1.Text <> "" And TextBox2.Text <> "" And TextBox3.Text <> "" Then
            ' OleDb placeholders are positional, so the parameters must be added in sname, spwd,
            ' spro order.
            myadduser = "insert into tab_admininfo(sname,spwd,spro) values (?,?,?)"
            mycon.Open()
            mycom = New OleDbCommand(myadduser, mycon)
            mycom.Parameters.Add(New OleDbParameter("sname", TextBox1.Text))
            mycom.Parameters.Add(New OleDbParameter("spwd", netpasswd))
            mycom.Parameters.Add(New OleDbParameter("spro", TextBox3.Text))
            ' Finally closes the connection even if the insert throws, so it is closed again for
            ' the next Open.
            Try
                mycom.ExecuteNonQuery()
            Finally
                mycon.Close()
            End Try
        Else
            Label4.Text = "请完整填写用户名、密码和权限"
        End If
        ' The grid is rebound and the boxes are cleared whether or not the insert ran.
        Call BindGrid()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
    End Sub

    ''' <summary>
    ''' Deletes by the name in the first cell, so every row with that sname is removed; Cells(0)
    ''' must stay the sname column for this to match.
    ''' </summary>
    Private Sub DataGrid1_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.DeleteCommand
        Dim name As String
        '删除用户
        name = e.Item.Cells(0).Text
        Dim mydeluser As String
        Dim mycom As OleDb.OleDbCommand
        mydeluser = "DELETE FROM tab_admininfo WHERE sname=?"
        mycon.Open()
        mycom = New OleDb.OleDbCommand(mydeluser, mycon)
        mycom.Parameters.Add(New OleDbParameter("sname", name))
        mycom.ExecuteNonQuery()
        mycon.Close()
        Call BindGrid()
    End Sub
End Class
