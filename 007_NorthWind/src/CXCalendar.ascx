<%@ Control Inherits="NorthWind.CXCalendar" AutoEventWireup="false" %>
<asp:Table id="Table1" runat="server" CellPadding="0" CellSpacing="0">
<asp:TableRow><asp:TableCell>
<asp:TextBox id="txtMonth" runat="server" Columns="2" />/<asp:TextBox id="txtDay" runat="server" Columns="2" />/<asp:TextBox id="txtYear" runat="server" Columns="4" />
<asp:LinkButton id="lbSelect" runat="server" Text="Set" />
<asp:LinkButton id="lbShowCal" runat="server" CssClass="CalButton" />
</asp:TableCell></asp:TableRow>
<asp:TableRow><asp:TableCell><asp:Calendar id="Cal" runat="server" CssClass="Calendar" /></asp:TableCell></asp:TableRow>
</asp:Table>
