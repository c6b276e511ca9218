Imports System.Data.OleDb
Public Class saleinfo
    Inherits System.Web.UI.Page
    Dim myconstr As String
    Dim mycon As OleDbConnection
    ''' <summary>
    ''' The connection is created in the constructor, so each request gets its own.
    ''' </summary>
    Sub New()
        myconstr = System.Configuration.ConfigurationSettings.AppSettings("constr") + Server.MapPath(".") + System.Configuration.ConfigurationSettings.AppSettings("dbs")
        mycon = New OleDbConnection(myconstr)
    End Sub

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置用户代码以初始化页面
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Session("pro") Is Nothing Then
            Response.Redirect("NOpro.htm")
        End If
        BindRed(Request("id"))

    End Sub
    Sub BindRed(ByVal myid As String)
        ' The query joins each sale record to its product and buyer. Each row is one product line
        ' of order lid, and msum is the discount price times the count; the single '?' binds myid
        ' by position.
        Dim sql As String = "SELECT tab_Pinfo.pname,tab_Pinfo.pkinds, tab_Pinfo.price, tab_Pinfo.lprice ,tab_salerecord.pcount,tab_Pinfo.lprice*tab_salerecord.pcount AS msum,tab_salerecord.lid, tab_salerecord.uid, tab_userinfo.uname,tab_userinfo.address FROM (tab_Pinfo INNER JOIN tab_salerecord ON tab_Pinfo.id = tab_salerecord.pid) INNER JOIN tab_userinfo ON tab_salerecord.uid = tab_userinfo.Id WHERE tab_salerecord.lid=?"

        mycon.Open()
        Dim mydataadapter As New OleDbDataAdapter(sql, mycon)
        mydataadapter.SelectCommand.Parameters.AddWithValue("?", myid)
        Dim myds As New DataSet
        mydataadapter.Fill(myds)
        ' The connection is closed as soon as the rows are in the DataSet; everything after this
        ' works on the DataTable.
        mycon.Close()
        Dim mydtable As DataTable = myds.Tables(0)

        ' The order number, name and address come from the first row, so the id must match at
        ' least one record. Name and address are HTML-encoded.
        Response.Write("定单号：" & mydtable.Rows(0).Item("lid"))
        Response.Write("<br>")
        Response.Write("姓名：" & Server.HtmlEncode(mydtable.Rows(0).Item("uname").ToString()))
        Response.Write("<br>")
        Response.Write("地址：" & Server.HtmlEncode(mydtable.Rows(0).Item("address").ToString()))
        Response.Write("<table  Width=528px border=1 BorderColor=Black >")

        Response.Write("<tr align=center>")
        Response.Write("<td>" & "商品名称")
        Response.Write("</td>")
        Response.Write("<td>" & "种类")
        Response.Write("</td>")
        Response.Write("<td>" & "单价")
        Response.Write("</td>")
        Response.Write("<td>" & "折扣价")
        Response.Write("</td>")
        Response.Write("<td>" & "数量")
        Response.Write("</td>")
        Response.Write("<td>" & "金额")
        Response.Write("</td>")
        Response.Write("</tr>")
        Dim i
        ' Columns are read by position in SELECT order: 0 name, 1 kind, 2 price, 3 discount price,
        ' 4 count, 5 msum. "#.00" keeps two decimals but drops a zero integer part, so 12.5 prints
        ' as 12.50 and 0.5 as .50.
        For i = 0 To mydtable.Rows.Count - 1
            Response.Write("<tr>")
            Response.Write("<td>" & Server.HtmlEncode(mydtable.Rows(i).Item(0).ToString()))
            Response.Write("</td>")
            Response.Write("<td>" & Server.HtmlEncode(mydtable.Rows(i).Item(1).ToString()))
            Response.Write("</td>")
            Response.Write("<td>" & "￥" & Format(mydtable.Rows(i).Item(2), "#.00"))
            Response.Write("</td>")
            Response.Write("<td>" & "￥" & Format(mydtable.Rows(i).Item(3), "#.00"))
            Response.Write("</td>")
            Response.Write("<td>" & mydtable.Rows(i).Item(4))
            Response.Write("</td>")
            Response.Write("<td>" & "￥" & Format(mydtable.Rows(i).Item(5), "#.00"))
            Response.Write("</td>")
            Response.Write("</tr>")
        Next
        Response.Write("<tr>")
        Response.Write("<tr>")

        ' Four blank cells push the total label and its value under the last two of the six
        ' columns.
        Response.Write("<td>" & "")
        Response.Write("</td>")
        Response.Write("<td>" & "")
        Response.Write("</td>")

        Response.Write("<td>" & "")
        Response.Write("</td>")
        Response.Write("<td>" & "")
        Response.Write("</td>")

        Response.Write("<td borderColor=white>" & "总计金额")
        Response.Write("</td>")
        Response.Write("<td borderColor=white>")

        Dim msum

        ' With a filter of Nothing, Compute sums msum over every row. For example, lines of 2 ×
        ' 3.5 and 1 × 4 give 11, which is written as ￥11元 without the #.00 format.
        msum = mydtable.Compute("sum(msum)", Nothing)
        Response.Write("￥" & msum & "元")
        Response.Write("</td>")
        Response.Write("</tr>")


        Response.Write("</table>")

        Response.Write("<p>")
        ' The link calls the browser's print().
        Response.Write("<A href=javascript:print()>打印</A>")


    End Sub

End Class
