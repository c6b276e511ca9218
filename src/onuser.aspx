<%@ Page AutoEventWireup="false" Inherits="minishop.onuser" %>
<html>
<head><meta charset="utf-8"><title>顾客登录</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h3>顾客登录</h3>
用户名：<asp:TextBox id="TextBox1" runat="server" /><br>
密　码：<asp:TextBox id="TextBox2" runat="server" TextMode="Password" /><br>
<asp:Button id="Button1" runat="server" Text="登录" />
<asp:Label id="Labelmsg" runat="server" ForeColor="Red" />
</form>
</body>
</html>
