Imports System.Data.OleDb
Imports System.Web.UI.WebControls
Public Class shopcar
    Inherits System.Web.UI.Page
    Dim myconstr As String
    Dim mycon As OleDbConnection
    ''' <summary>
    ''' Builds the same three-part connection string as the sale list page. All handlers share this
    ''' one connection and open and close it around each command.
    ''' </summary>
    Sub New()
        myconstr = System.Configuration.ConfigurationSettings.AppSettings("constr") + Server.MapPath(".") + System.Configuration.ConfigurationSettings.AppSettings("dbs")
        mycon = New OleDbConnection(myconstr)
    End Sub

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Table1 As System.Web.UI.WebControls.Table
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents Button2 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Button3 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Button4 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Panel1 As System.Web.UI.WebControls.Panel
    Protected WithEvents BUTTON1 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置用户代码以初始化页面
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Sends users without a "uid" session value to onuser.aspx. Otherwise it copies the uid into
    ''' ViewState on every request, binds the grid only on the first visit and leaves later
    ''' rebinding to the button handlers.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面

        If Session("uid") Is Nothing Then

            Response.Redirect("onuser.aspx")

        Else
            Me.ViewState("userid") = Session("uid")

            If Not IsPostBack Then
                BindGrid()
            End If
        End If
    End Sub

    Sub BindGrid()

        ' Returns this user's cart lines, which are sale records with no lid yet, joined to
        ' product data. The msum column is lprice times pcount.
        Dim sql As String = "SELECT tab_salerecord.uid, tab_Pinfo.pname, tab_Pinfo.pkinds, tab_Pinfo.price, tab_Pinfo.lprice, tab_salerecord.pcount , [lprice]*tab_salerecord!pcount AS msum, tab_salerecord.ID, tab_salerecord.yn FROM tab_Pinfo INNER JOIN tab_salerecord ON tab_Pinfo.id = tab_salerecord.pid WHERE tab_salerecord.uid=? and isnull(tab_salerecord.lid)"

        Dim mydataadapter As New OleDbDataAdapter(sql, mycon)
        mydataadapter.SelectCommand.Parameters.AddWithValue("?", CInt(Me.ViewState("userid")))
        Dim myds As New DataSet
        mydataadapter.Fill(myds)
        Dim mydtable As DataTable = myds.Tables(0)


        DataGrid1.DataSource = mydtable
        DataGrid1.DataBind()


        ' Label2 shows the row count. With zero rows, Label3 and Label4 keep whatever they held
        ' before. For example, lines of 2 at lprice 10 and 3 at lprice 4 give a count of 2, a
        ' quantity sum of 5 and a money sum of 32.
        Label2.Text = mydtable.DefaultView.Count
        If Not (mydtable.DefaultView.Count = 0) Then

            Label3.Text = mydtable.Compute("sum(pcount)", Nothing)
            Label4.Text = mydtable.Compute("sum(msum)", Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Checkout turns the checked lines into an order first, then rebinds so those lines, which now
    ''' have a lid, drop out of the cart.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        updatered()
        BindGrid()

    End Sub

    Private Sub BUTTON1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUTTON1.Click
        Response.Redirect("pearch.aspx")
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim sql As String
        ' Deletes only this user's lines that have no lid, so records already attached to an order
        ' stay.
        sql = "delete * from tab_salerecord where uid=? and isnull(lid)"


        mycon.Open()
        Dim mycom As New OleDbCommand(sql, mycon)
        mycom.Parameters.AddWithValue("?", CInt(Me.ViewState("userid")))

        mycom.ExecuteNonQuery()
        mycon.Close()

        BindGrid()

    End Sub

    ''' <summary>
    ''' Saves the quantity typed into each row. The text box is the second control in cell 6, and
    ''' the record id comes from cell 0.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim mycbox As TextBox
        Dim myitem As DataGridItem
        Dim myid As Integer
        Dim myval As Integer

        For Each myitem In DataGrid1.Items

            mycbox = myitem.Cells(6).Controls(1)
            myid = CInt(myitem.Cells(0).Text)

            ' Non-numeric text makes CInt throw and stops the loop, leaving the earlier rows
            ' already updated.
            myval = CInt(mycbox.Text)


            Dim sql As String = "UPDATE tab_salerecord SET tab_salerecord.pcount =" & myval & " WHERE  id=" & myid

            mycon.Open()
            Dim mycom As New OleDbCommand(sql, mycon)
            mycom.ExecuteNonQuery()
            mycon.Close()

        Next

        BindGrid()


    End Sub
    ''' <summary>
    ''' Returns the next sequence number: the highest tab_salelist id plus 1, or 1 when the table is
    ''' empty. For example, a top id of 41 gives 42.
    ''' </summary>
    Function mylist()
        Dim sql As String = "select id from tab_salelist ORDER BY ID DESC"

        mycon.Open()
        Dim mycom As New OleDbCommand(sql, mycon)
        Dim myread As OleDbDataReader = mycom.ExecuteReader()
        mylist = 1
        If myread.Read() Then mylist = myread.GetValue(0) + 1
        mycon.Close()

    End Function
    Sub updatered()

        ' The order number is today's date as yyyyMMdd followed by a zero-padded sequence. A
        ' sequence of 42 ends in "0042", while 12345 keeps all five digits, because "0000" only
        ' pads and never truncates.
        Dim listid = Format(Now(), "yyyyMMdd") & Format(mylist(), "0000")

        Dim msum As Double
        Dim mychecked As Boolean
        Dim mycbox As CheckBox
        Dim myitem As DataGridItem

        Dim addstr As String
        Dim myid As Integer
        For Each myitem In DataGrid1.Items
            mycbox = myitem.FindControl("checkbox1")
            myid = CInt(myitem.Cells(0).Text)

            If mycbox.Checked = True Then
                mychecked = True
                ' Cell 7 is read as the line's money total and added to the order sum.
                msum = msum + CDbl(myitem.Cells(7).Text)

                ' Each checked line is marked with state 1 and the current time, and it is tied to
                ' the new order through lid.
                Dim sql As String = "UPDATE tab_salerecord SET state = 1, sdate = now(),lid =" & listid & " WHERE  id=" & myid

                mycon.Open()

                Dim mycom As New OleDbCommand(sql, mycon)
                mycom.ExecuteNonQuery()
                mycon.Close()
            End If

        Next

        ' When no line is checked, no order header row is written.
        If Not mychecked Then Exit Sub
        ' The header row stores the user, the order number, the current time, the starting state
        ' "未处理" and the summed total. For example, checked lines of 20 and 12 give an mcount of
        ' 32.
        addstr = "INSERT INTO tab_salelist ( uid ,listid,sdate,lstate,mcount) values (?,'" & listid & "', #" & Now & "#, '未处理' ," & msum & " )"

        mycon.Open()
        Dim mycom1 As New OleDbCommand(addstr, mycon)
        mycom1.Parameters.AddWithValue("?", CInt(Me.ViewState("userid")))
        mycom1.ExecuteNonQuery()
        mycon.Close()


    End Sub

End Class
