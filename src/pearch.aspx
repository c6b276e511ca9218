<%@ Page AutoEventWireup="false" Inherits="minishop.pearch" %>
<%@ Register TagPrefix="uc" TagName="top" Src="top.ascx" %>
<html>
<head><meta charset="utf-8"><title>商品浏览</title></head>
<body>
<uc:top id="top1" runat="server" />
<form id="Form1" method="post" runat="server">
<p><a href="index.aspx">首页</a> | <a href="webform7.aspx">购物车</a></p>
<asp:Panel id="Panel1" runat="server">
<asp:Label id="Label1" runat="server">商品名称：</asp:Label>
<asp:TextBox id="TextBox1" runat="server" />
<asp:Button id="Button1" runat="server" Text="搜索" />
</asp:Panel>
<asp:Label id="Label2" runat="server">商品分类：</asp:Label>
<asp:DataList id="DataList2" runat="server" RepeatDirection="Horizontal">
<ItemTemplate><asp:LinkButton id="LinkButton3" runat="server" CommandName="Edit" Text='<%# Eval("pkinds") %>' /></ItemTemplate>
</asp:DataList>
<asp:DataList id="DataList1" runat="server" RepeatColumns="3" CellPadding="10">
<ItemTemplate>
<asp:Image id="pimg" runat="server" Width="100" ImageUrl='<%# Eval("pimg") %>' /><br>
<asp:HyperLink id="pname" runat="server" NavigateUrl='<%# Eval("id", "buyfrom.aspx?pid={0}") %>' Text='<%# Server.HtmlEncode(Eval("pname", "{0}")) %>' /><br>
原价：￥<%# Eval("price", "{0:0.00}") %> 折扣价：￥<%# Eval("lprice", "{0:0.00}") %><br>
<%# Eval("pmsg") %><br>
编号：<asp:Label id="pid" runat="server" Text='<%# Eval("id") %>' />
<asp:Button id="Button3" runat="server" CommandName="Edit" Text="放入购物车" />
</ItemTemplate>
</asp:DataList>
<asp:Panel id="Panel2" runat="server">
<asp:LinkButton id="LinkButton1" runat="server">上一页</asp:LinkButton>
<asp:Label id="lblpage" runat="server" />
<asp:LinkButton id="LinkButton2" runat="server">下一页</asp:LinkButton>
<asp:Label id="lblpageindex" runat="server" Visible="false">0</asp:Label>
<asp:Label id="lblpagecount" runat="server" Visible="false" />
</asp:Panel>
</form>
</body>
</html>
