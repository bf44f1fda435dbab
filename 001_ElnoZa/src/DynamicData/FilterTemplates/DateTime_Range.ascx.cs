using System;
using System.Web.UI.WebControls;
using Catalyst.Web.DynamicData;

namespace ElnoZa.DynamicData.FilterTemplates {
  public partial class DateTime_Range : RangeFilterUserControlBase {
    public override string MinValue {
      // With no date picked, this returns DateTime.MinValue as text. A setter value that fails to
      // parse keeps the old date.
      get { return cMin.SelectedDate.ToString(); }
      set {
        System.DateTime dt;
        if (System.DateTime.TryParse(value, out dt)) {
          cMin.SelectedDate = dt;
        }
      }
    }

    public override string MaxValue {
      get { return cMax.SelectedDate.ToString(); }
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
