<%@ Page AutoEventWireup="false" Inherits="minishop.saleinfo" %>
<html>
<head><meta charset="utf-8"><title>定单</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Button id="Button1" runat="server" Text="打印" OnClientClick="print(); return false;" />
<asp:Button id="Button2" runat="server" Text="关闭" OnClientClick="close(); return false;" />
</form>
</body>
</html>
