<%@ Page Inherits="NorthWind.CategoryForm" AutoEventWireup="false" %>
<%@ Register TagPrefix="cx" Namespace="VelreLor.ASPNet.WebControls" Assembly="VelreLor.ASPNet" %>
<%@ Register TagPrefix="nw" TagName="SiteHeader" Src="SiteHeader.ascx" %>
<%@ Register TagPrefix="nw" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title><asp:Literal id="PageTitle" runat="server" /></title><link rel="stylesheet" type="text/css" href="styles.css" /></head>
<body><form runat="server">
<nw:SiteHeader id="Header" runat="server" />
<table>
<tr><td class="FormLabel">CategoryID</td><td><asp:Label id="Category___CategoryIDX" runat="server" /></td></tr>
<tr><td class="FormLabel">CategoryName</td><td><asp:TextBox id="Category___CategoryNameX" runat="server" /></td></tr>
<tr><td class="FormLabel">Description</td><td><asp:TextBox id="Category___DescriptionX" runat="server" TextMode="MultiLine" /></td></tr>
<tr><td class="FormLabel">Picture_</td><td><asp:TextBox id="Category___Picture_X" runat="server" /></td></tr>
</table>
<asp:Button id="btnSave" runat="server" Text="Save" />
<cx:CXTabControl id="tabGrid" runat="server"><asp:ListItem Value="dgProduct" Selected="True">Products</asp:ListItem></cx:CXTabControl>
<asp:DataGrid id="dgProduct" runat="server" AutoGenerateColumns="False" AllowSorting="True" Width="100%">
<HeaderStyle CssClass="ListHeader" /><ItemStyle CssClass="ListItemOdd" /><AlternatingItemStyle CssClass="ListItemEven" />
<Columns>
<asp:TemplateColumn><ItemTemplate><asp:TextBox id="Product___ProductID___" runat="server" Visible="False" Text='<%# Eval("ProductID") %>' /></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="ProductID" SortExpression="ProductID" ReadOnly="True" />
<asp:TemplateColumn SortExpression="ProductName"><ItemTemplate><%# Eval("ProductName") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Product___ProductNameE" runat="server" Text='<%# Eval("ProductName") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="SupplierID"><ItemTemplate><cx:LookupLabel id="Product___SupplierIDL" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("SupplierID") %>' /></ItemTemplate>
<EditItemTemplate><cx:DropdownListEx id="Product___SupplierIDE" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("SupplierID") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="CategoryID"><ItemTemplate><cx:LookupLabel id="Product___CategoryIDL" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("CategoryID") %>' /></ItemTemplate>
<EditItemTemplate><cx:DropdownListEx id="Product___CategoryIDE" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("CategoryID") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="QuantityPerUnit"><ItemTemplate><%# Eval("QuantityPerUnit") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Product___QuantityPerUnitE" runat="server" Text='<%# Eval("QuantityPerUnit") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="UnitPrice"><ItemTemplate><%# Eval("UnitPrice") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Product___UnitPriceE" runat="server" Text='<%# Eval("UnitPrice") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="UnitsInStock"><ItemTemplate><%# Eval("UnitsInStock") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Product___UnitsInStockE" runat="server" Text='<%# Eval("UnitsInStock") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="UnitsOnOrder"><ItemTemplate><%# Eval("UnitsOnOrder") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Product___UnitsOnOrderE" runat="server" Text='<%# Eval("UnitsOnOrder") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="ReorderLevel"><ItemTemplate><%# Eval("ReorderLevel") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="Product___ReorderLevelE" runat="server" Text='<%# Eval("ReorderLevel") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="Discontinued"><ItemTemplate><%# GetCheckBox(Convert.ToBoolean(Eval("Discontinued"))) %></ItemTemplate>
<EditItemTemplate><asp:CheckBox id="Product___DiscontinuedE" runat="server" Checked='<%# Convert.ToBoolean(Eval("Discontinued")) %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:EditCommandColumn EditText="Edit" UpdateText="Update" CancelText="Cancel" />
<asp:ButtonColumn CommandName="Delete" Text="Delete" />
</Columns>
</asp:DataGrid>
<nw:SiteFooter runat="server" />
</form></body>
</html>
