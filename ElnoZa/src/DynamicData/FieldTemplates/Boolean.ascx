<%@ Control Language="C#" Inherits="Stubs.FieldTemplateUserControl" %>
<asp:CheckBox ID="CheckBox1" runat="server" Enabled="false" Checked="<%# FieldValue is bool && (bool)FieldValue %>" />
