/*
 * Equality filter template that hands the text box contents on unchanged as the filter value,
 * typed by the column's own type code.
 */
using System;
using Catalyst.Web.DynamicData;

namespace ElnoZa.DynamicData.FilterTemplates {
  public partial class Decimal : EqualsFilterUserControlBase {
    public override string Value {
      get { return TextBox1.Text; }
      set { TextBox1.Text = value; }
    }

    public override System.TypeCode ValueType {
      get { return Column.TypeCode; }
    }
  }
}
