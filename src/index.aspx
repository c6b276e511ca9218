<%@ Page AutoEventWireup="false" Inherits="minishop.index" %>
<%@ Register TagPrefix="uc" TagName="top" Src="top.ascx" %>
<%@ Register TagPrefix="uc" TagName="foot" Src="foot.ascx" %>
<html>
<head><meta charset="utf-8"><title>minishop 网上商店</title></head>
<body>
<uc:top id="top1" runat="server" />
<p><a href="pearch.aspx">商品浏览</a> | <a href="webform7.aspx">购物车</a> | <a href="onuser.aspx">顾客登录</a> | <a href="login.aspx">管理员登录</a></p>
<uc:foot id="foot1" runat="server" />
</body>
</html>
