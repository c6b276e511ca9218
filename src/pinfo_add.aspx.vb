Imports System.Data.OleDb
Public Class pinfo_add
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' The connection string is built from the same settings as on the other pages; each method
    ''' that uses this shared connection opens and closes it.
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

    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox4 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox6 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents DropDownList1 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents file1 As System.Web.UI.HtmlControls.HtmlInputFile

    Private designerPlaceholderDeclaration As System.Object

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置以下代码以初始化页面
        If Session("pro") Is Nothing OrElse Session("pro") = "3" Then
            Response.Redirect("NOpro.htm")
            Exit Sub
        End If

        ' The list is filled only on the first request. Filling it again with Clear would reset
        ' the posted selection before the click handler reads it.
        If Not IsPostBack Then
            dropdownlist_add()
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim img As String

        ' With no upload, the stored path is the default picture, written with a leading
        ' backslash; with an upload, it is the relative path that upimg builds.
        If upimg(file1) = "" Then
            img = "\images\noimges.jpg"
        Else
            img = upimg(file1)
        End If

        Dim pname = TextBox1.Text
        ' Each item's text and value are both the category name, so the category is stored by
        ' name.
        Dim pkinds As String = DropDownList1.SelectedValue()
        Dim price As String = TextBox2.Text
        Dim pcount As String = TextBox3.Text
        Dim lprice As String = TextBox4.Text
        Dim pmsg As String = TextBox6.Text

        ' OleDb binds '?' by position, so the Add calls below must follow the order of the column
        ' list; the "@" names are not used.
        Dim str As String = "INSERT INTO tab_pinfo(pname,pkinds,price,lprice,pcount,pimg,pmsg) VALUES (?,?,?,?,?,?,?)"
        mycon.Open()
        Dim mycom As New OleDbCommand(str, mycon)
        mycom.Parameters.Add(New OleDbParameter("@pname", pname))
        mycom.Parameters.Add(New OleDbParameter("@pkinds", pkinds))
        mycom.Parameters.Add(New OleDbParameter("@price", price))
        mycom.Parameters.Add(New OleDbParameter("@lprice", lprice))
        mycom.Parameters.Add(New OleDbParameter("@pcount", pcount))
        mycom.Parameters.Add(New OleDbParameter("@pimg", img))
        mycom.Parameters.Add(New OleDbParameter("@pmsg", pmsg))
        Try
            mycom.ExecuteNonQuery()
            ' Success is reported as a script alert; on failure, the exception text is written to
            ' the page.
            Response.Write("<script>alert('\n 添加成功 \n');</script>")
        Catch ex As Exception
            mycon.Close()
            Response.Write(ex.Message())
        Finally
            mycon.Close()
        End Try

    End Sub

    Sub dropdownlist_add()
        ' Categories appear in id order. Each one is added as a string, which makes it both the
        ' item's text and its value.
        Dim str As String = "select pkinds from tab_pkinds order by id"
        mycon.Open()
        Dim mycom As New OleDbCommand(str, mycon)
        Dim mydr As OleDbDataReader = mycom.ExecuteReader()
        DropDownList1.Items.Clear()
        While mydr.Read()
            DropDownList1.Items.Add(mydr.Item("pkinds"))
        End While
        mydr.Close()
        mycon.Close()
    End Sub

    ''' <summary>
    ''' Only the part after the last backslash is used, because a browser may send the full client
    ''' path. Its last four characters are taken as the extension, and only the exact forms .jpg,
    ''' .JPG, .gif and .GIF pass, so ".Jpg" does not.
    ''' </summary>
    Function upimg(ByVal file) As String ' 得到的文件首先存放在一个固定的路径里
        Dim strarr() As String, endSS As String, imgname As String
        If file.PostedFile.ContentLength > 0 Then
            strarr = file.PostedFile.FileName.Split("\")
            endSS = Right(strarr(strarr.Length - 1), 4)
            If endSS = ".jpg" Or endSS = ".JPG" Or endSS = ".GIF" Or endSS = ".gif" Then
                ' The new name is the current time as fourteen digits (yyyyMMddHHmmss) plus the
                ' extension. The file is saved in the images folder under the page's folder, and
                ' the returned path "images\..." has no leading backslash.
                imgname = Format(Now, "yyyyMMddHHmmss") & endSS
                file.PostedFile.SaveAs(Server.MapPath(".") & "\images\" & imgname)
                Return ("images\" & imgname)
            End If
        Else : Return ""
        End If
    End Function

End Class
