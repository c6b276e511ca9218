Imports System.Configuration
Imports System.Data.OleDb
Public Class onuser
    Inherits System.Web.UI.Page
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Labelmsg As System.Web.UI.WebControls.Label

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Both boxes are required; an empty one ends the click with a message before any
        ' connection is opened.
        If TextBox1.Text = "" Or TextBox2.Text = "" Then
            Labelmsg.Text = "请填写正确的用户名和密码"
            Exit Sub
        End If
        Dim myconstr As String
        ' The connection string joins the "constr" setting, this page's physical folder and the
        ' "dbs" setting, in that order.
        myconstr = ConfigurationSettings.AppSettings("constr") & Server.MapPath(".") & ConfigurationSettings.AppSettings("dbs")
        Dim mycon As New OleDbConnection(myconstr)
        mycon.Open()
        Dim comb As New OleDbCommand("select id from tab_userinfo where uname=? and upwd=?", mycon)
        comb.Parameters.Add(New OleDbParameter("uname", TextBox1.Text))
        ' The password is compared as the MD5 hex string that HashPasswordForStoringInConfigFile
        ' returns, so tab_userinfo must hold passwords in that hashed form.
        comb.Parameters.Add(New OleDbParameter("upwd", Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(TextBox2.Text, "MD5")))
        Dim combreader As OleDbDataReader = comb.ExecuteReader
        Dim hasrow As Boolean = combreader.Read()
        If hasrow Then
            ' pearch reads this session "uid" before it adds a product to the cart.
            Session("uid") = combreader.Item("id")
            Response.Cookies.Item("uname").Value = TextBox1.Text
        Else
            Labelmsg.Text = "用户名或密码错误"
        End If
        combreader.Close()
        mycon.Close()
        ' The redirect comes after the reader and connection are closed, because Response.Redirect
        ' ends the response and nothing after it runs.
        If hasrow Then Response.Redirect("pearch.aspx")
    End Sub
End Class
