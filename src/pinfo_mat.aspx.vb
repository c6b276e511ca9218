Imports system.data.oledb
Public Class pinfo_mat
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Connection string is composed the same way as on the product edit page: "constr" setting,
    ''' page folder, then "dbs" setting.
    ''' </summary>
    Dim myconstr As String = System.Configuration.ConfigurationSettings.AppSettings("constr") & Server.MapPath(".") & System.Configuration.ConfigurationSettings.AppSettings("dbs")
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
        ' A missing session value or the value "3" sends the user to NOpro.htm, and any other
        ' value may manage products.
        If Session("pro") Is Nothing OrElse Session("pro") = "3" Then
            Response.Redirect("NOpro.htm")
        Else

            If Not IsPostBack Then
                ' Later rebinds happen in the grid event handlers, so the grid is bound here only
                ' once.
                BindGrid()
            End If
        End If
    End Sub

    Public Sub BindGrid()
        Dim sql As String
        ' Every bind re-reads the whole table, and the DataGrid does the paging over that full
        ' set.
        sql = "SELECT * FROM tab_Pinfo "
        Dim Mycmd As New OleDbDataAdapter(sql, mycon)
        Dim DS As DataSet = New DataSet()
        Mycmd.Fill(DS)
        Dim DataC As DataView = New DataView(DS.Tables(0))
        DataGrid1.DataSource = DataC
        DataGrid1.DataBind()
    End Sub

    Private Sub DataGrid1_CancelCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.CancelCommand
        ' Leaving edit mode only needs the index reset and a rebind.
        DataGrid1.EditItemIndex = -1
        BindGrid()
    End Sub

    Private Sub DataGrid1_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.DeleteCommand
        ' The first cell's text is taken as the product id.
        Dim pkid As Integer = CInt(e.Item.Cells.Item(0).Text)
        Dim deletestr As String = "DELETE FROM tab_Pinfo WHERE id=" & pkid
        mycon.Open()
        Dim mycmd As New OleDbCommand(deletestr, mycon)
        Try
            mycmd.ExecuteNonQuery()
        Finally
            mycon.Close()
        End Try

        ' PageCount and Items still describe the grid before the delete: with 3 pages, current
        ' index 2 and 1 row shown, 3 - 2 = 1, so the index drops to 1 and stays within range.
        Dim tmpPage As Integer = DataGrid1.CurrentPageIndex
        If (DataGrid1.PageCount - DataGrid1.CurrentPageIndex = 1) And _
           (DataGrid1.Items.Count = 1) Then
            '最后一页的数据只有一条，将当前页索引减 1
            If DataGrid1.PageCount > 1 Then
                tmpPage = tmpPage - 1
            Else
                tmpPage = 0
            End If
        End If
        DataGrid1.CurrentPageIndex = tmpPage
        BindGrid()
    End Sub

    Private Sub DataGrid1_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DataGrid1.PageIndexChanged
        ' A new index is applied before rebinding, because the DataGrid pages the freshly read
        ' data by CurrentPageIndex.
        DataGrid1.CurrentPageIndex = e.NewPageIndex
        BindGrid()
    End Sub

    Private Sub DataGrid1_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.EditCommand
        Dim pkid As String = e.Item.Cells.Item(0).Text

        ' Editing happens in a pop-up pinfo_edit.aspx window keyed by the id, so this grid never
        ' enters edit mode and is not refreshed by the pop-up's save.
        Response.Write("<script language='javascript'>open('pinfo_edit.aspx?id=" & pkid & "','编辑','" & _
        "width=500,height=400,left=150,top=150,resizable=0,scrollbars=0,status=no,toolbar=no,location=no,menu=no')</script>")

    End Sub

End Class
