Imports System.Data.OleDb
Imports System.Web.UI.WebControls
Public Class salelist_mat
    Inherits System.Web.UI.Page
    Dim myconstr As String
    Dim mycon As OleDbConnection
    ''' <summary>
    ''' Builds the connection string from three parts: the "constr" app setting, the physical path
    ''' of this page's folder, and the "dbs" app setting. Each database call below opens and closes
    ''' this one shared connection.
    ''' </summary>
    Sub New()
        myconstr = System.Configuration.ConfigurationSettings.AppSettings("constr") + Server.MapPath(".") + System.Configuration.ConfigurationSettings.AppSettings("dbs")
        mycon = New OleDbConnection(myconstr)
    End Sub

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents DropDownList1 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents FONT1 As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DropDownList2 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label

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
            ' With one argument, Redirect ends the response, so a request without the "pro"
            ' session value never reaches the grid code.
            Response.Redirect("NOpro.htm")
        End If
        If Not IsPostBack Then
            ' The query text lives in ViewState so that the filter chosen in DropDownList2 lasts
            ' across postbacks. BindGrid always reads the query back from here.
            Me.ViewState("sql") = "SELECT * FROM tab_salelist "
            BindGrid()
        End If
    End Sub
    Sub BindGrid()


        ' BindGrid relies on the "sql" and "lstate" ViewState entries staying in step: the
        ' filtered query has exactly one "?" and needs "lstate", while the unfiltered query has
        ' none.
        Dim sql As String = Me.ViewState("sql")

        Dim mydataadapter As New OleDbDataAdapter(sql, mycon)
        If Not Me.ViewState("lstate") Is Nothing Then
            ' OleDb binds parameters by position, not by name, so the single "?" is filled from
            ' the stored state text.
            mydataadapter.SelectCommand.Parameters.AddWithValue("?", Me.ViewState("lstate"))
        End If
        Dim myds As New DataSet
        mydataadapter.Fill(myds)
        Dim myview As New DataView(myds.Tables(0))


        DataGrid1.DataSource = myview
        DataGrid1.DataBind()
    End Sub

    ''' <summary>
    ''' Applies the state text picked in DropDownList1 to every checked row. It runs one UPDATE per
    ''' row, taking the list id from the row's first cell.
    ''' </summary>
    Private Sub DropDownList1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownList1.SelectedIndexChanged
        Dim myitem As DataGridItem
        Dim mycbox As CheckBox

        Dim mystate As String = DropDownList1.SelectedItem.Text
        Dim myid As String

        Dim sql2 As String

        For Each myitem In DataGrid1.Items
            ' Each grid row is expected to hold a control with the ID "checkbox1".
            mycbox = myitem.FindControl("checkbox1")
            If mycbox.Checked = True Then

                myid = myitem.Cells(0).Text

                sql2 = " UPDATE tab_salelist SET lstate=? where listid=?"

                mycon.Open()
                Dim mycom As New OleDbCommand(sql2, mycon)
                ' Parameters are added in placeholder order, state first and then list id, because
                ' OleDb matches them by position.
                mycom.Parameters.AddWithValue("?", mystate)
                mycom.Parameters.AddWithValue("?", myid)
                Try
                    mycom.ExecuteNonQuery()
                Finally
                    mycon.Close()
                End Try


            End If
        Next
        Response.Write("<script>alert('\n 修改成功 \n');</script>")
        ' Rebinding reuses the query stored in ViewState, so the current filter still applies
        ' after the update.
        BindGrid()


    End Sub

    Private Sub DropDownList2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownList2.SelectedIndexChanged

        Dim myval As String
        myval = DropDownList2.SelectedItem.Text

        ' Choosing "全部" restores the unfiltered query and removes "lstate", so BindGrid adds no
        ' parameter. Choosing "未处理", for example, stores the filtered query with "未处理" as its
        ' parameter.
        If myval = "全部" Then
            Me.ViewState("sql") = "SELECT * FROM tab_salelist "
            Me.ViewState.Remove("lstate")
        Else

            Me.ViewState("sql") = "SELECT * FROM tab_salelist  where lstate=?"
            Me.ViewState("lstate") = myval
        End If

        BindGrid()

    End Sub

    ''' <summary>
    ''' Handles row commands. Only "list" acts: it writes a script that opens saleinfo.aspx in a
    ''' 600x400 pop-up window, passing the row's first-cell text as the id.
    ''' </summary>
    Private Sub DataGrid1_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.ItemCommand
        Dim myid As String = e.Item.Cells(0).Text


        If e.CommandName = "list" Then
            Dim mystr As String = "<script language='javascript'>open('saleinfo.aspx?id=" & myid & "','编辑','width=600,height=400,left=150,top=150,resizable=0,scrollbars=0,status=no,toolbar=no,location=no,menu=no')</script>"
            Response.Write(mystr)
        End If


    End Sub
End Class
