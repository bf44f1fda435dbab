<%@ Control Language="C#" Inherits="Stubs.FieldTemplateUserControl" %>
<asp:HyperLink ID="HyperLink1" runat="server"
  Text="<%# FormatFieldValue(FieldValue == null ? null : ForeignKeyColumn.ParentTable.GetDisplayString(FieldValue)) %>"
  NavigateUrl="<%# FieldValue == null ? null : ForeignKeyPath %>" />
