/*
 * Configures the application at startup: reads the database type setting, registers Web API
 * routes, adds a global MVC authorization filter, then maps MVC routes.
 */
using System;
using System.Web;
using System.Web.Configuration;
using System.Web.Http;
using System.Web.Mvc;
using System.Web.Routing;
using Warehouse.Code;

namespace Warehouse
{
    public class Global : HttpApplication
    {
        protected void Application_Start()
        {
            // A missing DBType setting falls back to 0, and a non-numeric value makes
            // Convert.ToInt32 throw during startup.
            Common.DBType = Convert.ToInt32(WebConfigurationManager.AppSettings["DBType"] ?? "0");
            GlobalConfiguration.Configure(Register);
            // Checks every MVC action; Login, Signout and NoPermission opt out with IsCheck = false.
            GlobalFilters.Filters.Add(new CustomAuthorizeAttribute { IsCheck = true });
            // Attribute routes are mapped before the Default route, so they match first.
            RouteTable.Routes.MapMvcAttributeRoutes();
            RouteTable.Routes.MapRoute("Default", "{controller}/{action}/{id}",
                new { controller = "Home", action = "Index01", id = UrlParameter.Optional });
        }

        public static void Register(HttpConfiguration config)
        {
            config.MapHttpAttributeRoutes();
            // For example, "api/orders/5" is routed to the orders controller with id 5, and the id
            // may be left off.
            config.Routes.MapHttpRoute("DefaultApi", "api/{controller}/{id}", new { id = RouteParameter.Optional });
        }
    }
}
