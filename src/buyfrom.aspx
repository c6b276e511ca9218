<%@ Page AutoEventWireup="false" Inherits="minishop.buyfrom" %>
<html>
<head><meta charset="utf-8"><title>商品信息</title></head>
<body>
<form id="Form1" method="post" runat="server">
<p><a href="pearch.aspx">商品浏览</a> | <a href="webform7.aspx">购物车</a></p>
<asp:Panel id="Panel1" runat="server"><asp:Image id="Image1" runat="server" Width="200" /></asp:Panel>
<asp:Panel id="Panel2" runat="server">
<asp:Label id="Label1" runat="server">商品名称：</asp:Label><asp:TextBox id="TextBox1" runat="server" ReadOnly="true" /><br>
<asp:Label id="Label2" runat="server">商品介绍：</asp:Label><asp:TextBox id="TextBox2" runat="server" ReadOnly="true" TextMode="MultiLine" /><br>
<asp:Label id="Label3" runat="server">原价：</asp:Label><asp:TextBox id="TextBox3" runat="server" ReadOnly="true" /><br>
<asp:Label id="Label4" runat="server">折扣价：</asp:Label><asp:TextBox id="TextBox4" runat="server" ReadOnly="true" /><br>
<asp:Button id="Button1" runat="server" Text="放入购物车" />
</asp:Panel>
</form>
</body>
</html>
