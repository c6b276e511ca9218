<%@ Page AutoEventWireup="false" Inherits="minishop.pinfo_add" %>
<html>
<head><meta charset="utf-8"><title>添加商品</title></head>
<body>
<form id="Form1" method="post" enctype="multipart/form-data" runat="server">
<font id="FONT1" runat="server"><h3>添加商品</h3></font>
商品名称：<asp:TextBox id="TextBox1" runat="server" /><br>
商品分类：<asp:DropDownList id="DropDownList1" runat="server" /><br>
原价：<asp:TextBox id="TextBox2" runat="server" /><br>
折扣价：<asp:TextBox id="TextBox4" runat="server" /><br>
数量：<asp:TextBox id="TextBox3" runat="server" /><br>
商品介绍：<asp:TextBox id="TextBox6" runat="server" TextMode="MultiLine" /><br>
图片（.jpg 或 .gif）：<input id="file1" type="file" runat="server"><br>
<asp:Button id="Button2" runat="server" Text="添加" />
</form>
</body>
</html>
