/*
 * At application start, registers every table of the data context in a dynamic data model and
 * routes table/action pages to it.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.Routing;
using ElnoZa.BusinessObjects;
using System.Web.DynamicData;

namespace ElnoZa {
  public class Global : System.Web.HttpApplication {

    public static void RegisterRoutes(RouteCollection routes) {
      MetaModel model = new MetaModel();
      // With ScaffoldAllTables set, every table in the context is exposed without per-table
      // opt-in.
      Stubs.DynamicDataModel.RegisterContext(model, typeof(ElnoZaDataContext), new ContextConfiguration() { ScaffoldAllTables = true });

      // The constraint admits only four actions, so "Products/List.aspx" routes but
      // "Products/Delete.aspx" does not.
      routes.Add(new DynamicDataRoute("{table}/{action}.aspx") {
        Constraints = new RouteValueDictionary(new { action = "List|Details|Edit|Insert" }),
        Model = model
      });
    }
    
    void Application_Start(object sender, EventArgs e) {
      RegisterRoutes(RouteTable.Routes);
    }    
  }
}
