<%@ Page Inherits="NorthWind.CustomerForm" AutoEventWireup="false" %>
<%@ Register TagPrefix="cx" Namespace="VelreLor.ASPNet.WebControls" Assembly="VelreLor.ASPNet" %>
<%@ Register TagPrefix="nw" TagName="SiteHeader" Src="SiteHeader.ascx" %>
<%@ Register TagPrefix="nw" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title><asp:Literal id="PageTitle" runat="server" /></title><link rel="stylesheet" type="text/css" href="styles.css" /></head>
<body><form runat="server">
<nw:SiteHeader id="Header" runat="server" />
<table>
<tr><td class="FormLabel">CustomerID</td><td><asp:TextBox id="Customer___CustomerIDX" runat="server" /></td></tr>
<tr><td class="FormLabel">CompanyName</td><td><asp:TextBox id="Customer___CompanyNameX" runat="server" /></td></tr>
<tr><td class="FormLabel">ContactName</td><td><asp:TextBox id="Customer___ContactNameX" runat="server" /></td></tr>
<tr><td class="FormLabel">ContactTitle</td><td><asp:TextBox id="Customer___ContactTitleX" runat="server" /></td></tr>
<tr><td class="FormLabel">Address</td><td><asp:TextBox id="Customer___AddressX" runat="server" /></td></tr>
<tr><td class="FormLabel">City</td><td><asp:TextBox id="Customer___CityX" runat="server" /></td></tr>
<tr><td class="FormLabel">Region</td><td><asp:TextBox id="Customer___RegionX" runat="server" /></td></tr>
<tr><td class="FormLabel">PostalCode</td><td><asp:TextBox id="Customer___PostalCodeX" runat="server" /></td></tr>
<tr><td class="FormLabel">Country</td><td><asp:TextBox id="Customer___CountryX" runat="server" /></td></tr>
<tr><td class="FormLabel">Phone</td><td><asp:TextBox id="Customer___PhoneX" runat="server" /></td></tr>
<tr><td class="FormLabel">Fax</td><td><asp:TextBox id="Customer___FaxX" runat="server" /></td></tr>
<tr><td class="FormLabel">Phone2</td><td><asp:TextBox id="Customer___Phone2X" runat="server" /></td></tr>
<tr><td class="FormLabel">Fax2</td><td><asp:TextBox id="Customer___Fax2X" runat="server" /></td></tr>
<tr><td class="FormLabel">CellPhone</td><td><asp:TextBox id="Customer___CellPhoneX" runat="server" /></td></tr>
<tr><td class="FormLabel">CellPhone2</td><td><asp:TextBox id="Customer___CellPhone2X" runat="server" /></td></tr>
</table>
<asp:Button id="btnSave" runat="server" Text="Save" />
<nw:SiteFooter runat="server" />
</form></body>
</html>
