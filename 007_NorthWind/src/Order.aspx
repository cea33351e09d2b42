<%@ Page Inherits="NorthWind.Order" AutoEventWireup="false" %>
<%@ Register TagPrefix="cx" Namespace="VelreLor.ASPNet.WebControls" Assembly="VelreLor.ASPNet" %>
<%@ Register TagPrefix="nw" TagName="SiteHeader" Src="SiteHeader.ascx" %>
<%@ Register TagPrefix="nw" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<%@ Register TagPrefix="nw" TagName="PageTools" Src="PageTools.ascx" %>
<%@ Register TagPrefix="nw" TagName="CXCalendar" Src="CXCalendar.ascx" %>
<html>
<head><title><asp:Literal id="PageTitle" runat="server" /></title><link rel="stylesheet" type="text/css" href="styles.css" /></head>
<body><form runat="server">
<nw:SiteHeader id="Header" runat="server" />
<nw:PageTools id="PageTool" runat="server" PageSize="3" />
<cx:CXSearch id="cxsSearch" runat="server" />
<asp:DataGrid id="dgOrder" runat="server" AutoGenerateColumns="False" AllowSorting="True" Width="100%">
<HeaderStyle CssClass="ListHeader" /><ItemStyle CssClass="ListItemOdd" /><AlternatingItemStyle CssClass="ListItemEven" /><PagerStyle Mode="NumericPages" CssClass="Pager" />
<Columns>
<asp:TemplateColumn><ItemTemplate><asp:HyperLink runat="server" NavigateUrl='<%# "OrderForm.aspx?OrderID=" + Eval("OrderID") %>' Text="Form" /><asp:TextBox id="Order___OrderID___" runat="server" Visible="False" Text='<%# Eval("OrderID") %>' /></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="OrderID" SortExpression="OrderID" ReadOnly="True" />
<asp:TemplateColumn SortExpression="CustomerID"><ItemTemplate><cx:LookupLabel id="Order___CustomerIDL" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("CustomerID") %>' /></ItemTemplate>
<EditItemTemplate><cx:DropdownListEx id="Order___CustomerIDE" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("CustomerID") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="EmployeeID"><ItemTemplate><cx:LookupLabel id="Order___EmployeeIDL" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("EmployeeID") %>' /></ItemTemplate>
<EditItemTemplate><cx:DropdownListEx id="Order___EmployeeIDE" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("EmployeeID") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="OrderDate"><ItemTemplate><%# Eval("OrderDate", "{0:d}") %></ItemTemplate>
<EditItemTemplate><nw:CXCalendar id="Order___OrderDateE" runat="server" SelectedDate='<%# Eval("OrderDate") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="RequiredDate"><ItemTemplate><%# Eval("RequiredDate", "{0:d}") %></ItemTemplate>
<EditItemTemplate><nw:CXCalendar id="Order___RequiredDateE" runat="server" SelectedDate='<%# Eval("RequiredDate") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="ShippedDate"><ItemTemplate><%# Eval("ShippedDate", "{0:d}") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Order___ShippedDateE" runat="server" Text='<%# Eval("ShippedDate") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="ShipVia"><ItemTemplate><cx:LookupLabel id="Order___ShipViaL" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("ShipVia") %>' /></ItemTemplate>
<EditItemTemplate><cx:DropdownListEx id="Order___ShipViaE" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("ShipVia") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="Freight"><ItemTemplate><%# Eval("Freight") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Order___FreightE" runat="server" Text='<%# Eval("Freight") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="ShipName"><ItemTemplate><%# Eval("ShipName") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Order___ShipNameE" runat="server" Text='<%# Eval("ShipName") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="ShipAddress"><ItemTemplate><%# Eval("ShipAddress") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Order___ShipAddressE" runat="server" Text='<%# Eval("ShipAddress") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="ShipCity"><ItemTemplate><%# Eval("ShipCity") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Order___ShipCityE" runat="server" Text='<%# Eval("ShipCity") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="ShipRegion" SortExpression="ShipRegion" ReadOnly="True" />
<asp:TemplateColumn SortExpression="ShipPostalCode"><ItemTemplate><%# Eval("ShipPostalCode") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Order___ShipPostalCodeE" runat="server" Text='<%# Eval("ShipPostalCode") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="ShipCountry"><ItemTemplate><%# Eval("ShipCountry") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Order___ShipCountryE" runat="server" Text='<%# Eval("ShipCountry") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:EditCommandColumn EditText="Edit" UpdateText="Update" CancelText="Cancel" />
<asp:ButtonColumn CommandName="Delete" Text="Delete" />
</Columns>
</asp:DataGrid>
<nw:SiteFooter runat="server" />
</form></body>
</html>
