<%@ Page Inherits="NorthWind.OrderDetailSN" AutoEventWireup="false" %>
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
<asp:DataGrid id="dgOrderDetailSN" runat="server" AutoGenerateColumns="False" AllowSorting="True" Width="100%">
<HeaderStyle CssClass="ListHeader" /><ItemStyle CssClass="ListItemOdd" /><AlternatingItemStyle CssClass="ListItemEven" /><PagerStyle Mode="NumericPages" CssClass="Pager" />
<Columns>
<asp:TemplateColumn><ItemTemplate><asp:HyperLink runat="server" NavigateUrl='<%# "OrderDetailSNForm.aspx?OrderID=" + Eval("OrderID") + "&ProductID=" + Eval("ProductID") + "&SerialNumber=" + Server.UrlEncode(Eval("SerialNumber").ToString()) %>' Text="Form" /><asp:TextBox id="OrderDetailSN___SerialNumber___" runat="server" Visible="False" Text='<%# Eval("SerialNumber") %>' /><asp:TextBox id="OrderDetailSN___ProductID___" runat="server" Visible="False" Text='<%# Eval("ProductID") %>' /><asp:TextBox id="OrderDetailSN___OrderID___" runat="server" Visible="False" Text='<%# Eval("OrderID") %>' /></ItemTemplate></asp:TemplateColumn>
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
<nw:SiteFooter runat="server" />
</form></body>
</html>
