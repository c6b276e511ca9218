<%@ Page AutoEventWireup="false" Inherits="minishop.login" %>
<html>
<head><meta charset="utf-8"><title>管理员登录</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h3>管理员登录</h3>
<asp:Label id="Label1" runat="server">用户名：</asp:Label><asp:TextBox id="TextBox1" runat="server" /><br>
<asp:Label id="Label2" runat="server">密　码：</asp:Label><asp:TextBox id="TextBox2" runat="server" TextMode="Password" /><br>
<asp:Button id="Button1" runat="server" Text="登录" />
<asp:Label id="Labelmsg" runat="server" ForeColor="Red" />
</form>
</body>
</html>
