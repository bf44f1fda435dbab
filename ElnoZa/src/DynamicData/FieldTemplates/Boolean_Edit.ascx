<%@ Control Language="C#" Inherits="Stubs.FieldTemplateUserControl" %>
<script runat="server">
  protected override void ExtractValues(System.Collections.Specialized.IOrderedDictionary dictionary) {
    dictionary[Column.Name] = CheckBox1.Checked;
  }
</script>
<asp:CheckBox ID="CheckBox1" runat="server" Checked="<%# FieldValue is bool && (bool)FieldValue %>" />
