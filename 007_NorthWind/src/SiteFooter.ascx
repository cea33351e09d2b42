<%@ Control Inherits="NorthWind.SiteFooter" AutoEventWireup="false" %>
<hr /><div class="Footer">NorthWind</div>
