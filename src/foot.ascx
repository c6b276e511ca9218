<%@ Control AutoEventWireup="false" Inherits="minishop.foot" %>
<hr>
<p align="center">minishop 网上商店</p>
