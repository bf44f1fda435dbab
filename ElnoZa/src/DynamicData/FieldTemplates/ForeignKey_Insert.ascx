<%@ Control Language="C#" Inherits="Stubs.FieldTemplateUserControl" %>
<script runat="server">
  protected override void OnLoad(EventArgs e) {
    base.OnLoad(e);
    if (DropDownList1.Items.Count == 0) {
      if (!Column.IsRequired) {
        DropDownList1.Items.Add(new ListItem("[Not Set]", ""));
      }
      PopulateListControl(DropDownList1);
    }
  }

  protected override void ExtractValues(System.Collections.Specialized.IOrderedDictionary dictionary) {
    ExtractForeignKey(dictionary, DropDownList1.SelectedValue);
  }
</script>
<asp:DropDownList ID="DropDownList1" runat="server" />
