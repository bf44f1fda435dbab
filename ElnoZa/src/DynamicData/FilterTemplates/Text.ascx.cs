/*
 * Equality filter template that passes the text box contents through unchanged, typed by the
 * column's own type code.
 */
using System;
using Catalyst.Web.DynamicData;

namespace ElnoZa.DynamicData.FilterTemplates {
  public partial class Text : EqualsFilterUserControlBase {
    public override string Value {
      get { return TextBox1.Text; }
      set { TextBox1.Text = value; }
    }

    public override System.TypeCode ValueType
    {
      get { return Column.TypeCode; }
    }
  }
}
