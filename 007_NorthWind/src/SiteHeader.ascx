<%@ Control Inherits="NorthWind.SiteHeader" AutoEventWireup="false" %>
<table class="Header" width="100%"><tr>
<td><asp:Literal id="imgLogo" runat="server" /> <span class="Caption"><asp:Literal id="lblCaption" runat="server" /></span></td>
<td align="right"><a href="default.aspx">Switchboard</a></td>
</tr></table>
