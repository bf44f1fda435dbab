/*
 * Search page that ties its grid to the dynamic data manager and writes the total row count of
 * each query into the response.
 */
using System;
using System.Data.Linq.Mapping;
using System.Web.DynamicData;
using System.Web.UI;
using System.Web.UI.WebControls;
using Catalyst.Web.DynamicData;

namespace ElnoZa.Products {
  public partial class Search : System.Web.UI.Page {
    protected void Page_Init(object sender, EventArgs e) {
      // The grid is registered at init so the manager can set it up before data binding.
      DynamicDataManager1.RegisterControl(GridView1);
    }

    protected void GridDataSource_Selected(object sender, LinqDataSourceStatusEventArgs e) {
      Response.Write(e.TotalRowCount.ToString());
    }

    protected void GridDataSource_Selecting(object sender, LinqDataSourceSelectEventArgs e) {
      // Asking for the total count here makes TotalRowCount available to the Selected handler.
      e.Arguments.RetrieveTotalRowCount = true;
    }
  }
}
