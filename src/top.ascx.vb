''' <summary>
''' Greets the visitor in Label1 on each load, using the "uname" cookie when the browser sends one
''' and the generic "顾客" text otherwise.
''' </summary>
Public Class top
    Inherits System.Web.UI.UserControl

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Table1 As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label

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

        Dim myname
        ' A cookie missing from the request comes back as Nothing, so this check must run before
        ' reading Value.
        If Request.Cookies("uname") Is Nothing Then
            myname = "顾客"
        Else
            myname = Request.Cookies("uname").Value
        End If
        ' For example, a "uname" cookie of "li" shows "欢迎您：li".
        Label1.Text = "欢迎您：" & myname


    End Sub

End Class
