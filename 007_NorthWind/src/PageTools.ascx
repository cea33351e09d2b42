<%@ Control Inherits="NorthWind.PageTools" AutoEventWireup="false" %>
<div class="PageTools">
<asp:LinkButton id="lbSearch" runat="server" Text="Search" />
<asp:LinkButton id="lbNew" runat="server" Text="New" />
<asp:LinkButton id="lbShow" runat="server" />
</div>
