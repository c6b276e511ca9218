<%@ Page AutoEventWireup="false" Inherits="minishop.admininfo_mat" %>
<html>
<head><meta charset="utf-8"><title>管理员</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h3>管理员</h3>
<asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="false" CellPadding="4">
<Columns>
<asp:BoundColumn DataField="sname" HeaderText="用户名" />
<asp:BoundColumn DataField="spro" HeaderText="权限" />
<asp:ButtonColumn CommandName="Delete" Text="删除" />
</Columns>
</asp:DataGrid>
<p>
<asp:Label id="Label1" runat="server">用户名：</asp:Label><asp:TextBox id="TextBox1" runat="server" />
<asp:Label id="Label2" runat="server">密码：</asp:Label><asp:TextBox id="TextBox2" runat="server" TextMode="Password" />
<asp:Label id="Label3" runat="server">权限：</asp:Label><asp:TextBox id="TextBox3" runat="server" Width="40" />
<asp:Button id="Button1" runat="server" Text="添加" />
</p>
<asp:Label id="Label4" runat="server" ForeColor="Red" />
</form>
</body>
</html>
