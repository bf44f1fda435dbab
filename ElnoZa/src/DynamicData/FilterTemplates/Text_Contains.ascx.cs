/*
 * Like-filter template that matches rows whose column contains the text box contents.
 */
using Catalyst.Web.DynamicData;

namespace ElnoZa.DynamicData.FilterTemplates {
  public partial class Text_Contains : LikeFilterUserControlBase {
    public override string Value {
      get { return TextBox1.Text; }
      set { TextBox1.Text = value; }
    }

    public override LikeExpressionParameter.LikeType Like {
      get { return LikeExpressionParameter.LikeType.Contains; }
      // The setter ignores assignments, so the match type always stays Contains.
      set { }
    }
  }
}
