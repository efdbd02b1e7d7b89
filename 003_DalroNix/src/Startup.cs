/*
 * Configures the self-hosted Web API that WebApp.Start loads in Program.Main.
 */
using Owin;
using System.Web.Http;
using System;
using System.Net.Http.Headers;

namespace DalroNix
{
    public class Startup
    {
        public void Configuration(IAppBuilder appBuilder)
        {
            try
            {
                // Configure Web API for self-host.
                HttpConfiguration config = new HttpConfiguration();

                // Example: api/orders/5 selects OrdersController with id 5. Other parameters come
                // from the query string, as in api/users?username=a&password=b&WS=1&CaisseID=2.
                config.Routes.MapHttpRoute(
                    name: "DefaultApi",
                    routeTemplate: "api/{controller}/{id}",
                    defaults: new { id = RouteParameter.Optional });

                // Browsers send Accept: text/html, so this makes them receive JSON instead of XML.
                config.Formatters.JsonFormatter.SupportedMediaTypes.Add(new MediaTypeHeaderValue("text/html"));

                appBuilder.UseWebApi(config);
            }
            catch (Exception ex)
            {
                // Configuration errors are only logged, and startup continues.
                Global.objDAL.AddLog("*** ERROR DalroNix.Startup.Configuration *** " + ex.ToString());
            }
        }
    }         
}
