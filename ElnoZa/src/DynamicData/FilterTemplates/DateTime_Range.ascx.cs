using System;
using System.Web.UI.WebControls;
using Catalyst.Web.DynamicData;

namespace ElnoZa.DynamicData.FilterTemplates {
  public partial class DateTime_Range : RangeFilterUserControlBase {
    public override string MinValue {
      // With no date picked, the bound is empty. A setter value that fails to parse keeps the old
      // date.
      get { return cMin.SelectedDate == System.DateTime.MinValue ? "" : cMin.SelectedDate.ToString(); }
      set {
        System.DateTime dt;
        if (System.DateTime.TryParse(value, out dt)) {
          cMin.SelectedDate = dt;
        }
      }
    }

    public override string MaxValue {
      get { return cMax.SelectedDate == System.DateTime.MinValue ? "" : cMax.SelectedDate.ToString(); }
      set {
        System.DateTime dt;
        if (System.DateTime.TryParse(value, out dt)) {
          cMax.SelectedDate = dt;
        }
      }
    }

    public override System.TypeCode Type {
      get { return System.TypeCode.DateTime; }
    }
  }
}
