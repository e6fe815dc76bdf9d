using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.IO;
using System.Web;
using System.Web.Mvc;
using System.Web.Mvc.Razor;
using System.Web.Razor;
using System.Web.Routing;
using System.Web.WebPages;
using Microsoft.CSharp;
using Warehouse.Code;
using Warehouse.Controllers;
using Xunit;

namespace Warehouse.Tests
{
    public class PageAccessTests
    {
        // The site's root (web/), found upward from the test's output folder.
        private static string Site()
        {
            var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!Directory.Exists(Path.Combine(dir.FullName, "web", "Views"))) dir = dir.Parent;
            return Path.Combine(dir.FullName, "web");
        }

        private class Request : HttpRequestWrapper
        {
            public Request(string url) : base(new HttpRequest("", url, "")) { }
            public override bool IsAuthenticated { get { return false; } }
            public override bool IsLocal { get { return false; } }
        }

        // A request with no forms ticket.
        private class Context : HttpContextBase
        {
            private readonly HttpRequestBase request;
            private readonly HttpResponseBase response;
            private readonly IDictionary<object, object> items = new Dictionary<object, object>();
            public Context(string url, StringWriter output)
            {
                request = new Request(url);
                response = new HttpResponseWrapper(new HttpResponse(output));
            }
            public override HttpRequestBase Request { get { return request; } }
            public override HttpResponseBase Response { get { return response; } }
            public override System.Collections.IDictionary Items { get { return (System.Collections.IDictionary)items; } }
        }

        private class NoView : IView { public void Render(ViewContext c, TextWriter w) { } }

        // Compiles a view of the site as MVC's Razor host does and renders its body.
        private static string Render(string virtualPath, ControllerContext controllerContext)
        {
            string file = Path.Combine(Site(), virtualPath.Substring(2));
            var host = new MvcWebPageRazorHost(virtualPath, file) { DefaultNamespace = "ASP", DefaultClassName = "Page" };
            host.NamespaceImports.Add("System.Web.Mvc.Html");
            GeneratorResults code;
            using (var reader = File.OpenText(file)) code = new RazorTemplateEngine(host).GenerateCode(reader);
            Assert.True(code.Success);

            var options = new CompilerParameters { GenerateInMemory = true };
            foreach (var t in new[] { typeof(object), typeof(Uri), typeof(System.Linq.Enumerable), typeof(HttpContext), typeof(WebViewPage),
                                      typeof(WebPage), typeof(Microsoft.CSharp.RuntimeBinder.Binder) })
                options.ReferencedAssemblies.Add(t.Assembly.Location);
            CompilerResults built = new CSharpCodeProvider().CompileAssemblyFromDom(options, code.GeneratedCode);
            Assert.False(built.Errors.HasErrors);

            var page = (WebViewPage)Activator.CreateInstance(built.CompiledAssembly.GetType("ASP.Page"));
            var output = new StringWriter();
            page.VirtualPath = virtualPath;
            page.ViewContext = new ViewContext(controllerContext, new NoView(), new ViewDataDictionary(), new TempDataDictionary(), output);
            page.ViewData = page.ViewContext.ViewData;
            page.InitHelpers();
            page.ExecutePageHierarchy(new WebPageContext(controllerContext.HttpContext, page, null), output, null);
            return output.ToString();
        }

        // The filter as Application_Start registers it, deciding on WarehouseController.StockIn.
        private static ActionResult Filter(ControllerContext controllerContext)
        {
            var controller = new ReflectedControllerDescriptor(typeof(WarehouseController));
            var action = controller.FindAction(controllerContext, "StockIn");
            var executing = new ActionExecutingContext(controllerContext, action, new Dictionary<string, object>());
            new CustomAuthorizeAttribute { IsCheck = true }.OnActionExecuting(executing);
            return executing.Result;
        }

        [Fact]
        public void Stock_in_page_shows_its_inputs_and_sends_a_user_without_permission_away()
        {
            var http = new Context("http://localhost/Warehouse/StockIn", new StringWriter());
            var controllerContext = new ControllerContext(new RequestContext(http, new RouteData()), new WarehouseController());

            var redirect = Assert.IsType<RedirectToRouteResult>(Filter(controllerContext));
            Assert.Equal("Error", redirect.RouteValues["controller"]);
            Assert.Equal("NoPermission", redirect.RouteValues["action"]);

            string html = Render("~/Views/Warehouse/StockIn.cshtml", controllerContext);
            Assert.Contains("name=\"palletno\"", html);
            Assert.Contains("name=\"locationid\"", html);
            Assert.Contains("q(this,'api/StockIn/StockIn')", html);
        }
    }
}
