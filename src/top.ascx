<%@ Control AutoEventWireup="false" Inherits="minishop.top" %>
<table id="Table1" runat="server" width="100%">
<tr><td><h2>minishop 网上商店</h2></td><td align="right"><asp:Label id="Label1" runat="server" /></td></tr>
</table>
