<%@ Control Language="C#" Inherits="Stubs.FieldTemplateUserControl" %>
<script runat="server">
  protected override void ExtractValues(System.Collections.Specialized.IOrderedDictionary dictionary) {
    dictionary[Column.Name] = ConvertEditedValue(TextBox1.Text);
  }
</script>
<asp:TextBox ID="TextBox1" runat="server" Text="<%# FieldValueEditString %>" />
