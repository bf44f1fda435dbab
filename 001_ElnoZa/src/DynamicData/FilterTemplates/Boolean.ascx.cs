using System;
using System.Web.UI.WebControls;
using Catalyst.Web.DynamicData;

namespace ElnoZa.DynamicData.FilterTemplates {
  public partial class Boolean : EqualsFilterUserControlBase {
    public override string Value {
      // An unchecked box gives "False", so the value is never empty.
      get { return CheckBox1.Checked.ToString(); }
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
