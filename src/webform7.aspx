<%@ Page AutoEventWireup="false" Inherits="minishop.shopcar" %>
<html>
<head><meta charset="utf-8"><title>购物车</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Table id="Table1" runat="server"><asp:TableRow><asp:TableCell><h3>我的购物车</h3></asp:TableCell></asp:TableRow></asp:Table>
<asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="false" CellPadding="4">
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="编号" />
<asp:TemplateColumn HeaderText="商品名称"><ItemTemplate><%# Server.HtmlEncode(Eval("pname", "{0}")) %></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="pkinds" HeaderText="种类" />
<asp:BoundColumn DataField="price" HeaderText="单价" DataFormatString="{0:0.00}" />
<asp:BoundColumn DataField="lprice" HeaderText="折扣价" DataFormatString="{0:0.00}" />
<asp:BoundColumn DataField="uid" HeaderText="顾客号" />
<asp:TemplateColumn HeaderText="数量">
<ItemTemplate>
<asp:TextBox id="txtcount" runat="server" Width="40" Text='<%# Eval("pcount") %>' />
</ItemTemplate>
</asp:TemplateColumn>
<asp:BoundColumn DataField="msum" HeaderText="金额" />
<asp:TemplateColumn HeaderText="结算"><ItemTemplate><asp:CheckBox id="checkbox1" runat="server" /></ItemTemplate></asp:TemplateColumn>
</Columns>
</asp:DataGrid>
<asp:Panel id="Panel1" runat="server">
<p>共 <asp:Label id="Label2" runat="server" /> 种商品，<asp:Label id="Label3" runat="server" /> 件，合计 ￥<asp:Label id="Label4" runat="server" /></p>
<asp:LinkButton id="Button2" runat="server">修改数量</asp:LinkButton> |
<asp:LinkButton id="Button3" runat="server">清空购物车</asp:LinkButton> |
<asp:LinkButton id="Button4" runat="server">结算选中的商品</asp:LinkButton> |
<asp:LinkButton id="BUTTON1" runat="server">继续购物</asp:LinkButton>
</asp:Panel>
</form>
</body>
</html>
