<%@ Control Language="C#" Inherits="Stubs.FieldTemplateUserControl" %>
<asp:Literal ID="Literal1" runat="server" Text="<%# FieldValueString %>" />
