// Stand-in for the step of Mono's DynamicDataRouteHandler that never happens: it does not record the
// request's table, so DynamicDataRouteHandler.GetRequestMetaTable returns null on the page templates.
// This module (joined in Web.config) records it from the route data, as the handler does on .NET.
using System;
using System.Web;
using System.Web.DynamicData;
using System.Web.Routing;

namespace Stubs
{
    public class DynamicDataRequestTable : IHttpModule
    {
        public void Init(HttpApplication application)
        {
            application.PostResolveRequestCache += (sender, e) =>
            {
                var context = ((HttpApplication)sender).Context;
                var routeData = RouteTable.Routes.GetRouteData(new HttpContextWrapper(context));
                var route = routeData == null ? null : routeData.Route as DynamicDataRoute;
                if (route != null)
                {
                    DynamicDataRouteHandler.SetRequestMetaTable(context, route.GetTableFromRouteData(routeData));
                }
            };
        }

        public void Dispose()
        {
        }
    }
}
