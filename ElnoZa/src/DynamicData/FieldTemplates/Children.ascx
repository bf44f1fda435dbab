<%@ Control Language="C#" Inherits="Stubs.FieldTemplateUserControl" %>
<asp:HyperLink ID="HyperLink1" runat="server" Text='<%# "View " + ChildrenColumn.ChildTable.DisplayName %>' NavigateUrl="<%# ChildrenPath %>" />
