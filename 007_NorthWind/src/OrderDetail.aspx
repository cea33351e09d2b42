<%@ Page Inherits="NorthWind.OrderDetail" AutoEventWireup="false" %>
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
<asp:DataGrid id="dgOrderDetail" runat="server" AutoGenerateColumns="False" AllowSorting="True" Width="100%">
<HeaderStyle CssClass="ListHeader" /><ItemStyle CssClass="ListItemOdd" /><AlternatingItemStyle CssClass="ListItemEven" /><PagerStyle Mode="NumericPages" CssClass="Pager" />
<Columns>
<asp:TemplateColumn><ItemTemplate><asp:HyperLink runat="server" NavigateUrl='<%# "OrderDetailForm.aspx?OrderID=" + Eval("OrderID") + "&ProductID=" + Eval("ProductID") %>' Text="Form" /><asp:TextBox id="OrderDetail___OrderID___" runat="server" Visible="False" Text='<%# Eval("OrderID") %>' /><asp:TextBox id="OrderDetail___ProductID___" runat="server" Visible="False" Text='<%# Eval("ProductID") %>' /></ItemTemplate></asp:TemplateColumn>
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
