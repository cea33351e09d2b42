<%@ Page Inherits="NorthWind.ShipperForm" AutoEventWireup="false" %>
<%@ Register TagPrefix="cx" Namespace="VelreLor.ASPNet.WebControls" Assembly="VelreLor.ASPNet" %>
<%@ Register TagPrefix="nw" TagName="SiteHeader" Src="SiteHeader.ascx" %>
<%@ Register TagPrefix="nw" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title><asp:Literal id="PageTitle" runat="server" /></title><link rel="stylesheet" type="text/css" href="styles.css" /></head>
<body><form runat="server">
<nw:SiteHeader id="Header" runat="server" />
<table>
<tr><td class="FormLabel">ShipperID</td><td><asp:Label id="Shipper___ShipperIDX" runat="server" /></td></tr>
<tr><td class="FormLabel">CompanyName</td><td><asp:TextBox id="Shipper___CompanyNameX" runat="server" /></td></tr>
<tr><td class="FormLabel">Phone</td><td><asp:TextBox id="Shipper___PhoneX" runat="server" /></td></tr>
</table>
<asp:Button id="btnSave" runat="server" Text="Save" />
<nw:SiteFooter runat="server" />
</form></body>
</html>
