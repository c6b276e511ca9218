<%@ Page AutoEventWireup="false" Inherits="minishop.hometop" %>
<html>
<head><meta charset="utf-8"><title>后台管理</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Panel id="Panel1" runat="server">
<a href="admin_mat.aspx" target="main">管理员</a> |
<a href="pkinds_mat.aspx" target="main">商品分类</a> |
<a href="pinfo_mat.aspx" target="main">商品管理</a> |
<a href="pinfo_add.aspx" target="main">添加商品</a> |
<a href="webform1.aspx" target="main">定单管理</a> |
<asp:LinkButton id="LinkButton1" runat="server">商店首页</asp:LinkButton>
</asp:Panel>
</form>
</body>
</html>
