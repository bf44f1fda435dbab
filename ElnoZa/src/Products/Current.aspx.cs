/*
 * The load handler is empty, so the page's behaviour comes entirely from its declared controls.
 */
using System;
using System.Web;
using System.Web.DynamicData;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace ElnoZa.Products {
  public partial class Current : System.Web.UI.Page {
    protected void Page_Load(object sender, EventArgs e) {

    }
  }
}
