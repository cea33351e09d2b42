<%@ Page Inherits="NorthWind.Supplier" AutoEventWireup="false" %>
<%@ Register TagPrefix="cx" Namespace="VelreLor.ASPNet.WebControls" Assembly="VelreLor.ASPNet" %>
<%@ Register TagPrefix="nw" TagName="SiteHeader" Src="SiteHeader.ascx" %>
<%@ Register TagPrefix="nw" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<%@ Register TagPrefix="nw" TagName="PageTools" Src="PageTools.ascx" %>
<html>
<head><title><asp:Literal id="PageTitle" runat="server" /></title><link rel="stylesheet" type="text/css" href="styles.css" /></head>
<body><form runat="server">
<nw:SiteHeader id="Header" runat="server" />
<nw:PageTools id="PageTool" runat="server" PageSize="3" />
<cx:CXSearch id="cxsSearch" runat="server" />
<asp:DataGrid id="dgSupplier" runat="server" AutoGenerateColumns="False" AllowSorting="True" Width="100%">
<HeaderStyle CssClass="ListHeader" /><ItemStyle CssClass="ListItemOdd" /><AlternatingItemStyle CssClass="ListItemEven" /><PagerStyle Mode="NumericPages" CssClass="Pager" />
<Columns>
<asp:TemplateColumn><ItemTemplate><asp:HyperLink runat="server" NavigateUrl='<%# "SupplierForm.aspx?SupplierID=" + Eval("SupplierID") %>' Text="Form" /><asp:TextBox id="Supplier___SupplierID___" runat="server" Visible="False" Text='<%# Eval("SupplierID") %>' /></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="SupplierID" SortExpression="SupplierID" ReadOnly="True" />
<asp:TemplateColumn SortExpression="CompanyName"><ItemTemplate><%# Eval("CompanyName") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Supplier___CompanyNameE" runat="server" Text='<%# Eval("CompanyName") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="ContactName"><ItemTemplate><%# Eval("ContactName") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Supplier___ContactNameE" runat="server" Text='<%# Eval("ContactName") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="ContactTitle"><ItemTemplate><%# Eval("ContactTitle") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Supplier___ContactTitleE" runat="server" Text='<%# Eval("ContactTitle") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="Address"><ItemTemplate><%# Eval("Address") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Supplier___AddressE" runat="server" Text='<%# Eval("Address") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="City"><ItemTemplate><%# Eval("City") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Supplier___CityE" runat="server" Text='<%# Eval("City") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="Region"><ItemTemplate><%# Eval("Region") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Supplier___RegionE" runat="server" Text='<%# Eval("Region") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="PostalCode"><ItemTemplate><%# Eval("PostalCode") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Supplier___PostalCodeE" runat="server" Text='<%# Eval("PostalCode") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="Country"><ItemTemplate><%# Eval("Country") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Supplier___CountryE" runat="server" Text='<%# Eval("Country") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="Phone"><ItemTemplate><%# Eval("Phone") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Supplier___PhoneE" runat="server" Text='<%# Eval("Phone") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="Fax"><ItemTemplate><%# Eval("Fax") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Supplier___FaxE" runat="server" Text='<%# Eval("Fax") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="HomePage"><ItemTemplate><%# Eval("HomePage") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Supplier___HomePageE" runat="server" Text='<%# Eval("HomePage") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:EditCommandColumn EditText="Edit" UpdateText="Update" CancelText="Cancel" />
<asp:ButtonColumn CommandName="Delete" Text="Delete" />
</Columns>
</asp:DataGrid>
<nw:SiteFooter runat="server" />
</form></body>
</html>
