<%@ Page AutoEventWireup="false" Inherits="minishop.salelist_mat" %>
<html>
<head><meta charset="utf-8"><title>定单管理</title></head>
<body>
<form id="Form1" method="post" runat="server">
<font id="FONT1" runat="server"><h3>定单管理</h3></font>
<asp:Label id="Label2" runat="server">显示：</asp:Label>
<asp:DropDownList id="DropDownList2" runat="server" AutoPostBack="true">
<asp:ListItem>全部</asp:ListItem><asp:ListItem>未处理</asp:ListItem><asp:ListItem>已发货</asp:ListItem><asp:ListItem>已完成</asp:ListItem>
</asp:DropDownList>
<asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="false" CellPadding="4">
<Columns>
<asp:BoundColumn DataField="listid" HeaderText="定单号" />
<asp:BoundColumn DataField="uid" HeaderText="顾客号" />
<asp:BoundColumn DataField="sdate" HeaderText="日期" />
<asp:BoundColumn DataField="mcount" HeaderText="金额" />
<asp:BoundColumn DataField="lstate" HeaderText="状态" />
<asp:TemplateColumn HeaderText="选择"><ItemTemplate><asp:CheckBox id="checkbox1" runat="server" /></ItemTemplate></asp:TemplateColumn>
<asp:ButtonColumn CommandName="list" Text="定单详情" />
</Columns>
</asp:DataGrid>
<asp:Label id="Label1" runat="server">将选中的定单设为：</asp:Label>
<asp:DropDownList id="DropDownList1" runat="server" AutoPostBack="true">
<asp:ListItem>未处理</asp:ListItem><asp:ListItem>已发货</asp:ListItem><asp:ListItem>已完成</asp:ListItem>
</asp:DropDownList>
</form>
</body>
</html>
