<%@ Page Inherits="NorthWind.OrderDetailForm" AutoEventWireup="false" %>
<%@ Register TagPrefix="cx" Namespace="VelreLor.ASPNet.WebControls" Assembly="VelreLor.ASPNet" %>
<%@ Register TagPrefix="nw" TagName="SiteHeader" Src="SiteHeader.ascx" %>
<%@ Register TagPrefix="nw" TagName="SiteFooter" Src="SiteFooter.ascx" %>
<html>
<head><title><asp:Literal id="PageTitle" runat="server" /></title><link rel="stylesheet" type="text/css" href="styles.css" /></head>
<body><form runat="server">
<nw:SiteHeader id="Header" runat="server" />
<table>
<tr><td class="FormLabel">OrderID</td><td><asp:TextBox id="OrderDetail___OrderIDX" runat="server" /></td></tr>
<tr><td class="FormLabel">ProductID</td><td><cx:DropdownListEx id="OrderDetail___ProductIDX" runat="server" OnInit="LoadLookup" /></td></tr>
<tr><td class="FormLabel">UnitPrice</td><td><asp:TextBox id="OrderDetail___UnitPriceX" runat="server" /></td></tr>
<tr><td class="FormLabel">Quantity</td><td><asp:TextBox id="OrderDetail___QuantityX" runat="server" /></td></tr>
<tr><td class="FormLabel">Discount</td><td><asp:TextBox id="OrderDetail___DiscountX" runat="server" /></td></tr>
</table>
<asp:Button id="btnSave" runat="server" Text="Save" />
<cx:CXTabControl id="tabGrid" runat="server"><asp:ListItem Value="dgOrderDetailSN" Selected="True">Serial Numbers</asp:ListItem><asp:ListItem Value="dgOrderDetailColor">Colours</asp:ListItem></cx:CXTabControl>
<asp:DataGrid id="dgOrderDetailSN" runat="server" AutoGenerateColumns="False" AllowSorting="True" Width="100%">
<HeaderStyle CssClass="ListHeader" /><ItemStyle CssClass="ListItemOdd" /><AlternatingItemStyle CssClass="ListItemEven" />
<Columns>
<asp:TemplateColumn><ItemTemplate><asp:HyperLink runat="server" NavigateUrl='<%# "OrderDetailSNForm.aspx?OrderID=" + Server.UrlEncode(Eval("OrderID").ToString()) + "&ProductID=" + Server.UrlEncode(Eval("ProductID").ToString()) + "&SerialNumber=" + Server.UrlEncode(Eval("SerialNumber").ToString()) %>' Text="Form" /><asp:TextBox id="OrderDetailSN___OrderID___" runat="server" Visible="False" Text='<%# Eval("OrderID") %>' /><asp:TextBox id="OrderDetailSN___ProductID___" runat="server" Visible="False" Text='<%# Eval("ProductID") %>' /><asp:TextBox id="OrderDetailSN___SerialNumber___" runat="server" Visible="False" Text='<%# Eval("SerialNumber") %>' /></ItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="OrderID"><ItemTemplate><%# Eval("OrderID") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="OrderDetailSN___OrderIDE" runat="server" Text='<%# Eval("OrderID") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="ProductID"><ItemTemplate><%# Eval("ProductID") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="OrderDetailSN___ProductIDE" runat="server" Text='<%# Eval("ProductID") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="SerialNumber"><ItemTemplate><%# Eval("SerialNumber") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="OrderDetailSN___SerialNumberE" runat="server" Text='<%# Eval("SerialNumber") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:EditCommandColumn EditText="Edit" UpdateText="Update" CancelText="Cancel" />
<asp:ButtonColumn CommandName="Delete" Text="Delete" />
</Columns>
</asp:DataGrid>
<asp:DataGrid id="dgOrderDetailColor" runat="server" AutoGenerateColumns="False" AllowSorting="True" Width="100%">
<HeaderStyle CssClass="ListHeader" /><ItemStyle CssClass="ListItemOdd" /><AlternatingItemStyle CssClass="ListItemEven" />
<Columns>
<asp:TemplateColumn><ItemTemplate><asp:TextBox id="OrderDetailColor___LineID___" runat="server" Visible="False" Text='<%# Eval("LineID") %>' /><asp:TextBox id="OrderDetailColor___ProductID___" runat="server" Visible="False" Text='<%# Eval("ProductID") %>' /><asp:TextBox id="OrderDetailColor___OrderID___" runat="server" Visible="False" Text='<%# Eval("OrderID") %>' /></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="LineID" SortExpression="LineID" ReadOnly="True" />
<asp:TemplateColumn SortExpression="OrderID"><ItemTemplate><%# Eval("OrderID") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="OrderDetailColor___OrderIDE" runat="server" Text='<%# Eval("OrderID") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="ProductID"><ItemTemplate><%# Eval("ProductID") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="OrderDetailColor___ProductIDE" runat="server" Text='<%# Eval("ProductID") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="Color"><ItemTemplate><cx:LookupLabel id="OrderDetailColor___ColorL" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("Color") %>' /></ItemTemplate>
<EditItemTemplate><cx:DropdownListEx id="OrderDetailColor___ColorE" runat="server" OnInit="LoadLookup" SelectedValue='<%# Eval("Color") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:TemplateColumn SortExpression="Qty"><ItemTemplate><%# Eval("Qty") %></ItemTemplate>
<EditItemTemplate><asp:TextBox id="OrderDetailColor___QtyE" runat="server" Text='<%# Eval("Qty") %>' /></EditItemTemplate></asp:TemplateColumn>
<asp:EditCommandColumn EditText="Edit" UpdateText="Update" CancelText="Cancel" />
<asp:ButtonColumn CommandName="Delete" Text="Delete" />
</Columns>
</asp:DataGrid>
<nw:SiteFooter runat="server" />
</form></body>
</html>
