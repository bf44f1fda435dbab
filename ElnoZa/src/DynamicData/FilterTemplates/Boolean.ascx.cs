using System;
using System.Web.UI.WebControls;
using Catalyst.Web.DynamicData;

namespace ElnoZa.DynamicData.FilterTemplates {
  public partial class Boolean : EqualsFilterUserControlBase {
    public override string Value {
      // An unchecked box is empty, so the list shows every row until the box is checked.
      get { return CheckBox1.Checked ? bool.TrueString : ""; }
      set {
        bool val;
        // Text that is not "True" or "False" leaves the box as it was.
        if (bool.TryParse(value, out val)) {
          CheckBox1.Checked = val;
        }
      }
    }

    public override System.TypeCode ValueType {
      get { return System.TypeCode.Boolean; }
    }
  }
}
