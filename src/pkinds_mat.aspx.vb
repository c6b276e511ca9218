Imports system.data.oledb
Public Class pkinds_mat
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' The database path is composed from the "constr" setting, this page's folder and the "dbs"
    ''' setting, like the other pages.
    ''' </summary>
    Dim myconstr As String = System.Configuration.ConfigurationSettings.AppSettings("constr") & Server.MapPath(".") & System.Configuration.ConfigurationSettings.AppSettings("dbs")
    Dim mycon As New OleDbConnection(myconstr)

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Handles clauses below attach to these WithEvents fields, which ASP.NET fills from the markup
    ''' controls with the same IDs.
    ''' </summary>
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button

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
        ' Users whose session value is missing or "3" are redirected, the same check the product
        ' list page uses.
        If Session("pro") Is Nothing OrElse Session("pro") = "3" Then
            Response.Redirect("NOpro.htm")
        Else
            If Not IsPostBack Then
                '//////////////////////绑定列表
                BindGrid()


            End If
        End If
    End Sub
    '//////////////////////绑定列表
    Public Sub BindGrid()
        ' Selecting id first and pkinds second makes grid cell 0 the id and cell 1 the name, which
        ' the delete and update handlers rely on.
        Dim Mycmd As New OleDbDataAdapter("select id,pkinds from tab_pkinds", mycon)
        Dim DS As DataSet = New DataSet()
        Mycmd.Fill(DS)
        Dim DataC As DataView = New DataView(DS.Tables(0))
        DataGrid1.DataSource = DataC
        DataGrid1.DataBind()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' An empty box skips the insert, but the grid is still rebound and the box cleared;
        ' whitespace-only text is inserted.
        If TextBox1.Text <> "" Then
            Dim addstr As String = "insert into tab_pkinds(pkinds) values (?)"
            mycon.Open()
            Dim mycmd As New OleDbCommand(addstr, mycon)
            ' The name goes in as a positional parameter rather than inside the SQL text.
            mycmd.Parameters.AddWithValue("pkinds", TextBox1.Text)
            Try
                mycmd.ExecuteNonQuery()
            Finally
                mycon.Close()
            End Try
        End If
        BindGrid()
        TextBox1.Text = ""
    End Sub

    Private Sub OnDeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.DeleteCommand
        ' Products store the category name, not this id, in tab_pinfo.pkinds, and this handler
        ' leaves them unchanged.
        Dim pkindsid As Integer = CInt(e.Item.Cells.Item(0).Text)
        Dim deletestr As String = "DELETE FROM tab_Pkinds WHERE id=" & pkindsid
        mycon.Open()
        Dim mycmd As New OleDbCommand(deletestr, mycon)
        Try
            mycmd.ExecuteNonQuery()
        Finally
            mycon.Close()
        End Try

        ' Same page correction as on the product list: when the only row of the last page is
        ' removed, the index steps back one page, or goes to 0 if there is only one page.
        Dim tmpPage As Integer = DataGrid1.CurrentPageIndex
        If (DataGrid1.PageCount - DataGrid1.CurrentPageIndex = 1) And _
           (DataGrid1.Items.Count = 1) Then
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
        DataGrid1.CurrentPageIndex = e.NewPageIndex
        BindGrid()
    End Sub



    Private Sub OnEditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.EditCommand
        ' Setting EditItemIndex makes the rebind render that row with edit controls, which the
        ' update handler then reads.
        DataGrid1.EditItemIndex = e.Item.ItemIndex
        BindGrid()
    End Sub

    Private Sub DataGrid1_UpdateCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.UpdateCommand
        Dim pkindsid As Integer = CInt(e.Item.Cells.Item(0).Text)

        ' In edit mode a bound column renders its value as a TextBox, the first control in cell 1.
        Dim str_pkinds As String = CType(e.Item.Cells(1).Controls(0), System.Web.UI.WebControls.TextBox).Text

        ' Only tab_pkinds changes; products saved under the old name keep that text.
        Dim upstr As String = "UPDATE tab_pkinds SET tab_pkinds.pkinds = ? WHERE id=" & pkindsid

        ' The new name is written into the response before the update runs.
        Response.Write(str_pkinds)

        mycon.Open()

        Dim mycmd As New OleDbCommand(upstr, mycon)
        mycmd.Parameters.AddWithValue("pkinds", str_pkinds)
        Try
            mycmd.ExecuteNonQuery()
        Finally
            mycon.Close()
        End Try

        ' Edit mode ends only after a successful update, since an exception from ExecuteNonQuery
        ' skips these lines.
        DataGrid1.EditItemIndex = -1
        BindGrid()
    End Sub

    Private Sub DataGrid1_CancelCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid1.CancelCommand
        ' Cancelling discards the typed name, because only the update handler writes to the table.
        DataGrid1.EditItemIndex = -1
        BindGrid()
    End Sub

End Class
