<%@ Page Inherits="NorthWind.OrderForm" AutoEventWireup="false" %>
<%@ Register TagPrefix="cx" Namespace="VelreLor.ASPNet.WebControls" Assembly="VelreLor.ASPNet" %>
<%@ Register TagPrefix="nw" TagName="SiteHeader" Src="SiteHeader.ascx" %>
<%@ Register TagPrefix="nw" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<%@ Register TagPrefix="nw" TagName="CXCalendar" Src="CXCalendar.ascx" %>
<html>
<head><title><asp:Literal id="PageTitle" runat="server" /></title><link rel="stylesheet" type="text/css" href="styles.css" /></head>
<body><form runat="server">
<nw:SiteHeader id="Header" runat="server" />
<table>
<tr><td class="FormLabel">OrderID</td><td><asp:Label id="Order___OrderIDX" runat="server" /></td></tr>
<tr><td class="FormLabel">CustomerID</td><td><cx:DropdownListEx id="Order___CustomerIDX" runat="server" OnInit="LoadLookup" /></td></tr>
<tr><td class="FormLabel">EmployeeID</td><td><cx:DropdownListEx id="Order___EmployeeIDX" runat="server" OnInit="LoadLookup" /></td></tr>
<tr><td class="FormLabel">OrderDate</td><td><nw:CXCalendar id="Order___OrderDateX" runat="server" /></td></tr>
<tr><td class="FormLabel">RequiredDate</td><td><nw:CXCalendar id="Order___RequiredDateX" runat="server" /></td></tr>
<tr><td class="FormLabel">ShippedDate</td><td><asp:TextBox id="Order___ShippedDateX" runat="server" /></td></tr>
<tr><td class="FormLabel">ShipVia</td><td><cx:DropdownListEx id="Order___ShipViaX" runat="server" OnInit="LoadLookup" /></td></tr>
<tr><td class="FormLabel">Freight</td><td><asp:TextBox id="Order___FreightX" runat="server" /></td></tr>
<tr><td class="FormLabel">ShipName</td><td><asp:TextBox id="Order___ShipNameX" runat="server" /></td></tr>
<tr><td class="FormLabel">ShipAddress</td><td><asp:TextBox id="Order___ShipAddressX" runat="server" /></td></tr>
<tr><td class="FormLabel">ShipCity</td><td><asp:TextBox id="Order___ShipCityX" runat="server" /></td></tr>
<tr><td class="FormLabel">ShipRegion</td><td><asp:Label id="Order___ShipRegionX" runat="server" /></td></tr>
<tr><td class="FormLabel">ShipPostalCode</td><td><asp:TextBox id="Order___ShipPostalCodeX" runat="server" /></td></tr>
<tr><td class="FormLabel">ShipCountry</td><td><asp:TextBox id="Order___ShipCountryX" runat="server" /></td></tr>
</table>
<asp:Button id="btnSave" runat="server" Text="Save" />
<cx:CXTabControl id="tabGrid" runat="server"><asp:ListItem Value="dgOrderDetail" Selected="True">Order Details</asp:ListItem></cx:CXTabControl>
<asp:DataGrid id="dgOrderDetail" runat="server" AutoGenerateColumns="False" AllowSorting="True" Width="100%">
<HeaderStyle CssClass="ListHeader" /><ItemStyle CssClass="ListItemOdd" /><AlternatingItemStyle CssClass="ListItemEven" />
<Columns>
<asp:TemplateColumn><ItemTemplate><asp:HyperLink runat="server" NavigateUrl='<%# "OrderDetailForm.aspx?OrderID=" + Server.UrlEncode(Eval("OrderID").ToString()) + "&ProductID=" + Server.UrlEncode(Eval("ProductID").ToString()) %>' Text="Form" /><asp:TextBox id="OrderDetail___OrderID___" runat="server" Visible="False" Text='<%# Eval("OrderID") %>' /><asp:TextBox id="OrderDetail___ProductID___" runat="server" Visible="False" Text='<%# Eval("ProductID") %>' /></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="OrderID"><ItemTemplate><%# Eval("OrderID") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="OrderDetail___OrderIDE" runat="server" Text='<%# Eval("OrderID") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="ProductID"><ItemTemplate><cx:LookupLabel id="OrderDetail___ProductIDL" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("ProductID") %>' /></ItemTemplate>
<EditItemTemplate><cx:DropdownListEx id="OrderDetail___ProductIDE" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("ProductID") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="UnitPrice"><ItemTemplate><%# Eval("UnitPrice") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="OrderDetail___UnitPriceE" runat="server" Text='<%# Eval("UnitPrice") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="Quantity"><ItemTemplate><%# Eval("Quantity") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="OrderDetail___QuantityE" runat="server" Text='<%# Eval("Quantity") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="Discount"><ItemTemplate><%# Eval("Discount") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="OrderDetail___DiscountE" runat="server" Text='<%# Eval("Discount") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:EditCommandColumn EditText="Edit" UpdateText="Update" CancelText="Cancel" />
<asp:ButtonColumn CommandName="Delete" Text="Delete" />
</Columns>
</asp:DataGrid>
<nw:SiteFooter runat="server" />
</form></body>
</html>
