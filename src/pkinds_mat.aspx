<%@ Page AutoEventWireup="false" Inherits="minishop.pkinds_mat" %>
<html>
<head><meta charset="utf-8"><title>商品分类</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h3>商品分类</h3>
<asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="10" CellPadding="4">
<Columns>
<asp:BoundColumn DataField="id" HeaderText="编号" ReadOnly="true" />
<asp:BoundColumn DataField="pkinds" HeaderText="分类" />
<asp:EditCommandColumn EditText="编辑" UpdateText="更新" CancelText="取消" />
<asp:ButtonColumn CommandName="Delete" Text="删除" />
</Columns>
</asp:DataGrid>
<p><asp:TextBox id="TextBox1" runat="server" /> <asp:Button id="Button2" runat="server" Text="添加分类" /></p>
</form>
</body>
</html>
