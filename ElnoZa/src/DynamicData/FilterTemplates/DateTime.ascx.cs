using System;
using Catalyst.Web.DynamicData;

namespace ElnoZa.DynamicData.FilterTemplates {
  public partial class DateTime : EqualsFilterUserControlBase {
    public override string Value {
      // With no date picked, this is empty, so it filters nothing. Unparsable input keeps the
      // old date.
      get { return Calendar1.SelectedDate == System.DateTime.MinValue ? "" : Calendar1.SelectedDate.ToString(); }
      set {
        System.DateTime dt;
        if (System.DateTime.TryParse(value, out dt)) {
          Calendar1.SelectedDate = dt;
        }
      }
    }

    public override System.TypeCode ValueType {
      get { return Column.TypeCode; }
    }
  }
}
