<%@ Page Inherits="NorthWind.EmployeesForm" AutoEventWireup="false" %>
<%@ Register TagPrefix="cx" Namespace="VelreLor.ASPNet.WebControls" Assembly="VelreLor.ASPNet" %>
<%@ Register TagPrefix="nw" TagName="SiteHeader" Src="SiteHeader.ascx" %>
<%@ Register TagPrefix="nw" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<%@ Register TagPrefix="nw" TagName="CXCalendar" Src="CXCalendar.ascx" %>
<html>
<head><title><asp:Literal id="PageTitle" runat="server" /></title><link rel="stylesheet" type="text/css" href="styles.css" /></head>
<body><form runat="server">
<nw:SiteHeader id="Header" runat="server" />
<table>
<tr><td class="FormLabel">EmployeeID</td><td><asp:Label id="Employees___EmployeeIDX" runat="server" /></td></tr>
<tr><td class="FormLabel">LastName</td><td><asp:TextBox id="Employees___LastNameX" runat="server" /></td></tr>
<tr><td class="FormLabel">FirstName</td><td><asp:TextBox id="Employees___FirstNameX" runat="server" /></td></tr>
<tr><td class="FormLabel">Title</td><td><asp:TextBox id="Employees___TitleX" runat="server" /></td></tr>
<tr><td class="FormLabel">TitleOfCourtesy</td><td><asp:TextBox id="Employees___TitleOfCourtesyX" runat="server" /></td></tr>
<tr><td class="FormLabel">BirthDate</td><td><asp:TextBox id="Employees___BirthDateX" runat="server" /></td></tr>
<tr><td class="FormLabel">HireDate</td><td><nw:CXCalendar id="Employees___HireDateX" runat="server" /></td></tr>
<tr><td class="FormLabel">Address</td><td><asp:TextBox id="Employees___AddressX" runat="server" /></td></tr>
<tr><td class="FormLabel">City</td><td><asp:TextBox id="Employees___CityX" runat="server" /></td></tr>
<tr><td class="FormLabel">Region</td><td><asp:TextBox id="Employees___RegionX" runat="server" /></td></tr>
<tr><td class="FormLabel">PostalCode</td><td><asp:TextBox id="Employees___PostalCodeX" runat="server" /></td></tr>
<tr><td class="FormLabel">Country</td><td><asp:TextBox id="Employees___CountryX" runat="server" /></td></tr>
<tr><td class="FormLabel">HomePhone</td><td><asp:TextBox id="Employees___HomePhoneX" runat="server" /></td></tr>
<tr><td class="FormLabel">Extension</td><td><asp:TextBox id="Employees___ExtensionX" runat="server" /></td></tr>
<tr><td class="FormLabel">Photo</td><td><asp:TextBox id="Employees___PhotoX" runat="server" /></td></tr>
<tr><td class="FormLabel">Notes</td><td><asp:TextBox id="Employees___NotesX" runat="server" TextMode="MultiLine" /></td></tr>
<tr><td class="FormLabel">ReportsTo</td><td><cx:DropdownListEx id="Employees___ReportsToX" runat="server" OnInit="LoadLookup" /></td></tr>
</table>
<asp:Button id="btnSave" runat="server" Text="Save" />
<nw:SiteFooter runat="server" />
</form></body>
</html>
