/*
 * Serves warehouse and production order data as HTTP POST endpoints under api/Orders. Each action
 * reads its inputs from a JSON body, bound either as dynamic or as a model class, and passes them
 * straight to one shared data-access object. Results come back in three shapes: a bare JSON list,
 * a list wrapped in RespData, or a key/value option list passed to Success for drop-downs. The two
 * Twohours actions regroup one query's rows into nine per-stage series. SiteCapacityStand appends
 * the caller's cookie user id and the current time to the posted record before handing it on.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Web;
using System.Web.Http;
using Warehouse.WebApi.Model;



namespace Warehouse.WebApi
{
    public class OrdersController : BaseController
    {

        /// <summary>
        /// Data-access instance created along with the controller and shared by every action below;
        /// the actions keep no other state of their own between calls.
        /// </summary>
        global::Warehouse.DAL.Order.Order order = new global::Warehouse.DAL.Order.Order();


        [HttpPost]
        [Route("api/Orders/ORDER")]
        public IHttpActionResult ORDERS(dynamic para)
        {
            string orderid = para.orderid;
            IEnumerable<dynamic> la = order.GETorder(orderid);
            IEnumerable<dynamic> lab = order.Getworkorder(orderid);
            double a = 0;
            double b = 0;
            foreach (dynamic item in la)
            {
                a = la.First().count;
            }
            for (int i = 0; i < lab.Count(); i++)
            {
                b += lab.ElementAt(i).plan_qyt;
            }
            double c = a / b * 100;
            string c2 = c.ToString("0.00");
            // Both queries are keyed by the same orderid, and the response is the order rows
            // followed by the work-order rows in one flat JSON array, so clients must tell the two
            // kinds of row apart by their fields.
            IEnumerable<dynamic> total = la.Concat(lab);
            return Json(total);
        }

        [HttpPost]
        [Route("api/Orders/ORDERs")]
        public IHttpActionResult qbdd(dynamic para)
        {
            // The workshop value from the body is the lookup key, and the list is returned
            // unwrapped, unlike the RespData responses further down.
            string id = para.workshop;
            List<dynamic> detailerps = order.QueryStockInfoByPallet(id);
            return Json(detailerps);
        }

        [HttpPost]
        [Route("api/Orders/ORDERsL6")]
        public IHttpActionResult Qbdd()
        {
            List<dynamic> detailerps = order.QueryStockInfoByPalletL6();
            return Json(detailerps);
        }

        [HttpPost]
        [Route("api/Orders/QueryWorkshop")]
        public IHttpActionResult QueryWorkshop()
        {
            // Wrapped in RespData, so clients read the list from that wrapper rather than from a
            // bare array as in the actions above.
            return Json(new RespData<List<dynamic>>(order.QueryWorkshop()));
        }

        [HttpPost]
        [Route("api/Orders/QueryWorkorder")]
        public IHttpActionResult QueryWorkorder(dynamic para)
        {
            string id = para.workshop;
            List<dynamic> detailerps = order.QueryWorkorder(id);
            return Json(new RespData<List<dynamic>>(detailerps));
        }

        //FinalGrade
        [HttpPost]
        [Route("api/Orders/QueryFinalGrade")]
        public IHttpActionResult QueryFinalGrade(dynamic para)
        {
            string workorder = para.workorder;
            List<dynamic> detailerps = order.QueryFinalGrade(workorder);
            return Json(new RespData<List<dynamic>>(detailerps));
        }

        //QueryPowerGrade
        [HttpPost]
        [Route("api/Orders/QueryPowerGrade")]
        public IHttpActionResult QueryPowerGrade()
        {
            List<dynamic> detailerps = order.QueryPowerGrade();
            return Json(new RespData<List<dynamic>>(detailerps));
        }


        [HttpPost]
        [Route("api/Orders/QueryWorkshopNew")]
        public IHttpActionResult QueryWorkshopNew()
        {
            var resultList = order.QueryWorkshop();
            var keyList = new List<dynamic>();
            // The first option has an empty value and serves as the drop-down's no-selection
            // prompt; real workshops follow in query order, with descriptions as label and
            // area_code as value.
            keyList.Add(new { key = "选择车间", value = "" });
            resultList.ForEach((dynamic x) =>
            {
                keyList.Add(new { key = x.descriptions, value = x.area_code });
            });
            return Success(new { data = keyList });
        }

        //QueryMachine
        [HttpPost]
        [Route("api/Orders/QueryMachine")]
        public IHttpActionResult QueryMachine(dynamic para)
        {
            // areacode stays dynamic, so the QueryMachine call is bound at run time from the JSON
            // value's actual type, and the result is wrapped as dynamic rather than as a typed
            // list.
            var workShop = para.areacode;
            return Json(new RespData<dynamic>(order.QueryMachine(workShop)));
        }

        [HttpPost]
        [Route("api/Orders/QueryWorkTime")]
        public IHttpActionResult QueryWorkTime()
        {
            return Json(new RespData<List<dynamic>>(order.QueryWorkTime()));
        }

        [HttpPost]
        [Route("api/Orders/QueryMachineByStatus")]
        public IHttpActionResult QueryMachineByStatus(dynamic para)
        {
            string processcode = para.processcode;
            string station = para.areacode;
            var list= order.QueryMachineByStatus(processcode, station);
            return Json(new RespData<List<dynamic>>(list));
        }

        [HttpPost]
        [Route("api/Orders/QueryMachineByStatusNew")]
        public IHttpActionResult QueryMachineByStatusNew(QueryMachineByStatusModel model)
        {
            // Station fills the first argument and WorkShop the second, the same positions that
            // QueryMachineByStatus above fills with processcode and areacode.
            var resultList = order.QueryMachineByStatus(model.Station, model.WorkShop);
            var keyList = new List<dynamic>();
            // Same placeholder pattern as QueryWorkshopNew: an empty-valued prompt first, then one
            // entry per machine with wks_desc as label and wks_id as value.
            keyList.Add(new { key = "选择机台", value = "" });
            resultList.ForEach((dynamic x) =>
            {
                keyList.Add(new { key = x.wks_desc, value = x.wks_id });
            });
            return Success(new { data = keyList });
        }

        [HttpPost]
        [Route("api/Orders/QueryMachineNew")]
        public IHttpActionResult QueryMachineNew(QueryMachineModel model)
        {
            var resultList = order.QueryMachine(model.WorkShop);
            var keyList = new List<dynamic>();
            // Builds the same option list as QueryMachineByStatusNew, but from the workshop-only
            // machine query, so no process code narrows the machines.
            keyList.Add(new { key = "选择机台", value = "" });
            resultList.ForEach((dynamic x) =>
            {
                keyList.Add(new { key = x.wks_desc, value = x.wks_id });
            });
            return Success(new { data = keyList });
        }

        [HttpPost]
        [Route("api/Orders/StationInfos")]
        public IHttpActionResult StationInfos(dynamic para)
        {
            string bt = para.bt;
            string et = para.et;
            string workshop = para.workshop;
            string line = para.line;
            string station = para.station;
            // bt and et are passed through as strings without parsing, so their format is whatever
            // the data layer expects; station goes first here, while the three test actions below
            // take only the time range, workshop and line.
            List<dynamic> result = order.StationInfos(station, bt, et, workshop, line);
            return Json(new RespData<List<dynamic>>(result));
        }

        [HttpPost]
        [Route("api/Orders/IVtest")]
        public IHttpActionResult IVtest(dynamic para)
        {
            string bt = para.bt;
            string et = para.et;
            string workshop = para.workshop;
            string line = para.line;
            List<dynamic> result = order.IVtest(bt, et, workshop, line);
            return Json(new RespData<List<dynamic>>(result));
        }


        [HttpPost]
        [Route("api/Orders/ELtest")]
        public IHttpActionResult ELtest(dynamic para)
        {
            string bt = para.bt;
            string et = para.et;
            string workshop = para.workshop;
            string line = para.line;
            List<dynamic> result = order.ELtest(bt, et, workshop, line);
            return Json(new RespData<List<dynamic>>(result));
        }


        [HttpPost]
        [Route("api/Orders/Inspection")]
        public IHttpActionResult Inspection(dynamic para)
        {
            string bt = para.bt;
            string et = para.et;
            string workshop = para.workshop;
            string line = para.line;
            List<dynamic> result = order.Inspection(bt, et, workshop, line);
            return Json(new RespData<List<dynamic>>(result));
        }


        [HttpPost]
        [Route("api/Orders/SiteCapacityStand")]
        public IHttpActionResult SiteCapacityStand(dynamic para)
        {
            // stand is dynamic, so Add is bound at run time and the body must send a list-like
            // value; the two appended items land at its end in order, user id first and then time.
            var record = para.stand;

            var time = DateTime.Now;

            // The request must carry a userid cookie, because reading Value on a missing cookie
            // throws before anything is saved.
            var userid = System.Web.HttpContext.Current.Request.Cookies["userid"].Value;
            record.Add(userid);

            // DateTime.Now.ToString() gives server local time in the current culture's format, so
            // the stored text depends on server settings.
            record.Add(time.ToString());

            order.SiteCapacityStand(record);

            return Json(new RespResult<string>("success"));
        }

        [HttpPost]
        [Route("api/Orders/SearchLine")]
        public IHttpActionResult SearchLine(dynamic para)
        {
            string workshop = para.workshop;
            List<dynamic> result = order.SearchLine(workshop);
            return Json(result);
        }

        [HttpPost]
        [Route("api/Orders/Twohours")]
        public IHttpActionResult Twohours(dynamic para)
        {
            // Convert.ToString accepts the workshop value whatever JSON type it arrived as; for
            // example, a numeric 3 becomes "3".
            string workshop = Convert.ToString(para.workshop);
            List<dynamic> result = order.TwohoursHJ(workshop);
            List<dynamic> resultWeld = new List<dynamic>();
            List<dynamic> resultLamination = new List<dynamic>();
            List<dynamic> resultLayup = new List<dynamic>();
            List<dynamic> resultInspectionAfterLayup = new List<dynamic>();
            List<dynamic> resultFrame = new List<dynamic>();
            List<dynamic> resultClean = new List<dynamic>();
            List<dynamic> resultFullInspection = new List<dynamic>();
            List<dynamic> resultIV = new List<dynamic>();
            List<dynamic> resultEL = new List<dynamic>();
            // Each result row becomes one point in all nine series, with a stage column as Name
            // and the row's times column as Count. Every series therefore has one point per row,
            // aligned by index; for example, 6 rows give nine lists of 6 points each.
            foreach (dynamic rt in result)
            {
                resultWeld.Add(new { Name = rt.焊接, Count = rt.times });
                resultLamination.Add(new { Name = rt.叠层, Count = rt.times });
                resultLayup.Add(new { Name = rt.层压, Count = rt.times });
                resultInspectionAfterLayup.Add(new { Name = rt.层压后检验, Count = rt.times });
                resultFrame.Add(new { Name = rt.装框, Count = rt.times });
                resultClean.Add(new { Name = rt.清洗, Count = rt.times });
                resultFullInspection.Add(new { Name = rt.全检, Count = rt.times });
                resultEL.Add(new { Name = rt.el, Count = rt.times });
                resultIV.Add(new { Name = rt.iv, Count = rt.times });
            }
            // Series are emitted in a fixed order under type strings that clients look up; an
            // empty query still returns all nine entries, each with an empty data list.
            List<dynamic> topicData = new List<dynamic>();
            topicData.Add(new { type = "weld", data = resultWeld });
            topicData.Add(new { type = "lamination", data = resultLamination });
            topicData.Add(new { type = "layup", data = resultLayup });
            topicData.Add(new { type = "inspectionafterlayup", data = resultInspectionAfterLayup });
            topicData.Add(new { type = "frame", data = resultFrame });
            topicData.Add(new { type = "clean", data = resultClean });
            topicData.Add(new { type = "fullinspection", data = resultFullInspection });
            topicData.Add(new { type = "IV", data = resultIV });
            topicData.Add(new { type = "EL", data = resultEL });
            return Json(topicData);
        }

        [HttpPost]
        [Route("api/Orders/TwohoursLine")]
        public IHttpActionResult TwohoursLine(dynamic para)
        {
            string workshop = Convert.ToString(para.workshop);
            string line = Convert.ToString(para.line);
            // Same regrouping as Twohours but also filtered by line; a change to one loop's series
            // layout has to be mirrored in the other to keep both endpoints returning the same
            // shape.
            List<dynamic> result = order.TwohoursLine(workshop, line);
            List<dynamic> resultWeld = new List<dynamic>();
            List<dynamic> resultLamination = new List<dynamic>();
            List<dynamic> resultLayup = new List<dynamic>();
            List<dynamic> resultInspectionAfterLayup = new List<dynamic>();
            List<dynamic> resultFrame = new List<dynamic>();
            List<dynamic> resultClean = new List<dynamic>();
            List<dynamic> resultFullInspection = new List<dynamic>();
            List<dynamic> resultIV = new List<dynamic>();
            List<dynamic> resultEL = new List<dynamic>();
            foreach (dynamic rt in result)
            {
                resultWeld.Add(new { Name = rt.焊接, Count = rt.times });
                resultLamination.Add(new { Name = rt.叠层, Count = rt.times });
                resultLayup.Add(new { Name = rt.层压, Count = rt.times });
                resultInspectionAfterLayup.Add(new { Name = rt.层压后检验, Count = rt.times });
                resultFrame.Add(new { Name = rt.装框, Count = rt.times });
                resultClean.Add(new { Name = rt.清洗, Count = rt.times });
                resultFullInspection.Add(new { Name = rt.全检, Count = rt.times });
                resultEL.Add(new { Name = rt.el, Count = rt.times });
                resultIV.Add(new { Name = rt.iv, Count = rt.times });
            }
            List<dynamic> topicData = new List<dynamic>();
            topicData.Add(new { type = "weld", data = resultWeld });
            topicData.Add(new { type = "lamination", data = resultLamination });
            topicData.Add(new { type = "layup", data = resultLayup });
            topicData.Add(new { type = "inspectionafterlayup", data = resultInspectionAfterLayup });
            topicData.Add(new { type = "frame", data = resultFrame });
            topicData.Add(new { type = "clean", data = resultClean });
            topicData.Add(new { type = "fullinspection", data = resultFullInspection });
            topicData.Add(new { type = "IV", data = resultIV });
            topicData.Add(new { type = "EL", data = resultEL });
            return Json(topicData);
        }

        [HttpPost]
        [Route("api/Orders/FoursHours")]
        public IHttpActionResult FourHours(dynamic para)
        {
            // The route spells FoursHours, so clients post to that path rather than the method
            // name. Three body keys differ from the variable names: lamin becomes laminate and
            // laminationQC becomes laminateQc, while lamination stays lamination. All eleven
            // values go to FourHours by position, so their order matters.
            string workShop = para.workshop;
            string weld = para.weld;
            string laminate = para.lamin;
            string lamination = para.lamination;
            string laminateQc = para.laminationQC;
            string frame = para.frame;
            string clean = para.clean;
            string iv = para.iv;
            string el = para.el;
            string complete = para.complete;
            string pack = para.pack;

            List<dynamic> result = order.FourHours(workShop, weld, laminate, lamination, laminateQc, frame, clean, iv, el, complete, pack);
            return Json(result);
        }

        [HttpPost]
        [Route("api/Orders/QueryProvider")]
        public IHttpActionResult QueryProvider()
        {
            // Takes no body and returns the provider list wrapped in RespData, like the other
            // lookup lists.
            return Json(new RespData<List<dynamic>>(order.QueryProvider()));
        }
    }
}
