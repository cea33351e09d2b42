<%@ Page Inherits="NorthWind.SupplierForm" AutoEventWireup="false" %>
<%@ Register TagPrefix="cx" Namespace="VelreLor.ASPNet.WebControls" Assembly="VelreLor.ASPNet" %>
<%@ Register TagPrefix="nw" TagName="SiteHeader" Src="SiteHeader.ascx" %>
<%@ Register TagPrefix="nw" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title><asp:Literal id="PageTitle" runat="server" /></title><link rel="stylesheet" type="text/css" href="styles.css" /></head>
<body><form runat="server">
<nw:SiteHeader id="Header" runat="server" />
<table>
<tr><td class="FormLabel">SupplierID</td><td><asp:Label id="Supplier___SupplierIDX" runat="server" /></td></tr>
<tr><td class="FormLabel">CompanyName</td><td><asp:TextBox id="Supplier___CompanyNameX" runat="server" /></td></tr>
<tr><td class="FormLabel">ContactName</td><td><asp:TextBox id="Supplier___ContactNameX" runat="server" /></td></tr>
<tr><td class="FormLabel">ContactTitle</td><td><asp:TextBox id="Supplier___ContactTitleX" runat="server" /></td></tr>
<tr><td class="FormLabel">Address</td><td><asp:TextBox id="Supplier___AddressX" runat="server" /></td></tr>
<tr><td class="FormLabel">City</td><td><asp:TextBox id="Supplier___CityX" runat="server" /></td></tr>
<tr><td class="FormLabel">Region</td><td><asp:TextBox id="Supplier___RegionX" runat="server" /></td></tr>
<tr><td class="FormLabel">PostalCode</td><td><asp:TextBox id="Supplier___PostalCodeX" runat="server" /></td></tr>
<tr><td class="FormLabel">Country</td><td><asp:TextBox id="Supplier___CountryX" runat="server" /></td></tr>
<tr><td class="FormLabel">Phone</td><td><asp:TextBox id="Supplier___PhoneX" runat="server" /></td></tr>
<tr><td class="FormLabel">Fax</td><td><asp:TextBox id="Supplier___FaxX" runat="server" /></td></tr>
<tr><td class="FormLabel">HomePage</td><td><asp:TextBox id="Supplier___HomePageX" runat="server" /></td></tr>
</table>
<asp:Button id="btnSave" runat="server" Text="Save" />
<nw:SiteFooter runat="server" />
</form></body>
</html>
