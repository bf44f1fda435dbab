<%@ Control Language="C#" Inherits="ElnoZa.DynamicData.FilterTemplates.ForeignKey" %>
<asp:DropDownList ID="DropDownList1" runat="server" AutoPostBack="true">
  <asp:ListItem Text="All" Value="" />
</asp:DropDownList>
