/*
 * Home pages: Index01 renders a view given by its full path, while About, Contact and test render
 * the view named after their action, the first two after setting ViewBag.Message.
 */
using System.Web;
using System.Web.Mvc;

using Warehouse.Models.mesModel;//数据模型类

namespace Warehouse.Controllers
{
    public class tstclass
    {
        public int intProp { set; get; }
        public int Add() { return 1; }
    }
    public class HomeController : Controller
    {
        public ActionResult Index01()
        {
            tstclass tst01 = new tstclass();
            tst01.Add();
            tst01.intProp = 6;
            // This reads a fresh instance, so it gets int's default 0, not the 6 set on tst01.
            int intProp = new tstclass().intProp;
            return View("~/Views/Home/Index01.cshtml");
        }

        public ActionResult About()
        {
            ViewBag.Message = "Your application description page.";

            return View();
        }

        public ActionResult Contact()
        {
            ViewBag.Message = "Your contact page.";
            return View();
        }

        public ActionResult test()
        {
            return View();
        }
    }
}
