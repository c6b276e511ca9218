<%@ Page AutoEventWireup="false" Inherits="minishop.pinfo_mat" %>
<html>
<head><meta charset="utf-8"><title>商品管理</title></head>
<body>
<form id="Form1" method="post" runat="server">
<font id="FONT1" runat="server"><h3>商品管理</h3></font>
<asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="10" CellPadding="4">
<Columns>
<asp:BoundColumn DataField="id" HeaderText="编号" />
<asp:TemplateColumn HeaderText="商品名称"><ItemTemplate><%# Server.HtmlEncode(Eval("pname", "{0}")) %></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="pkinds" HeaderText="种类" />
<asp:BoundColumn DataField="price" HeaderText="原价" DataFormatString="{0:0.00}" />
<asp:BoundColumn DataField="lprice" HeaderText="折扣价" DataFormatString="{0:0.00}" />
<asp:BoundColumn DataField="pcount" HeaderText="数量" />
<asp:BoundColumn DataField="pimg" HeaderText="图片" />
<asp:ButtonColumn CommandName="Edit" Text="编辑" />
<asp:ButtonColumn CommandName="Delete" Text="删除" />
</Columns>
</asp:DataGrid>
</form>
</body>
</html>
