/*
 * Drives the warehouse site's Web API end to end. Each test seeds rows directly in the databases,
 * calls routes in memory through the site's own route setup, and checks both the JSON answers and
 * the rows left behind. The static constructor runs first: it repairs the configuration and
 * provider state, builds two in-memory clients (one whose requests carry a signed-in userid
 * cookie, one without), and seeds a product and a work order that every pallet reuses. Helpers
 * build locations, pallets and containers with names from Key, so each run's data stays apart from
 * earlier runs in the same databases. The tests rely on running one at a time, because they share
 * the static counter and, in the MySQL test, the site's DBType.
 */
using System;
using System.Configuration;
using System.Data.Common;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Reflection;
using System.Text;
using System.Web;
using System.Web.Http;
using System.Web.Http.Controllers;
using System.Web.Http.Filters;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Warehouse.Code;
using Xunit;

// The tests of this assembly share the configuration and providers set up below, and the site's DBType.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Warehouse.Tests
{
    /// <summary>
    /// The warehouse jobs through the site's Web API routes, served in memory, against the database
    /// servers that web/db/servers.sh starts (PostgreSQL behind the SQL Server stand-in, MariaDB).
    /// Every test enters its own pallets, locations and names, unique to the run.
    /// </summary>
    public class WarehouseJobTests
    {
        /// <summary>
        /// Client runs every request through the SignedIn filter, so actions see user id 7. Routes
        /// has no filter and serves RouteAnswer, for routes that need no signed-in user.
        /// </summary>
        internal static readonly HttpClient Client, Routes;
        /// <summary>
        /// Day, hour, minute, second and millisecond of the run's start, 11 digits: day 15 at
        /// 09:30:12.345 gives "15093012345". Every key and seeded name carries it.
        /// </summary>
        private static readonly string Run = DateTime.Now.ToString("ddHHmmssfff");
        /// <summary>
        /// Seeded once in the static constructor. Every pallet from Pallet points at Product and
        /// Workorder, and W07 reads BarType back as the location's bar type.
        /// </summary>
        private static readonly string Product = "PR" + Run, Workorder = "WO" + Run, BarType = "mono" + Run;
        /// <summary>
        /// Counter behind Key. It is incremented without locking, which holds only because the
        /// assembly attribute runs the tests one at a time.
        /// </summary>
        private static int seq;

        static WarehouseJobTests()
        {
            // Once System.Web has started, Mono reads the configuration as a hosted site's (and fails while
            // HttpContext.Current is set, as no site is hosted here): the test's own configuration system
            // is put back, and the providers of system.data are read again from it.
            new HttpCookie("init");
            // The nonpublic static fields are reached by reflection. The names must match the
            // runtime's own fields; otherwise GetField returns null, SetValue throws, and every
            // test in the class fails.
            const BindingFlags Private = BindingFlags.Static | BindingFlags.NonPublic;
            // The client configuration system is built through its nonpublic constructor and put
            // in place of the one System.Web installed. ConfigurationManager then reads this test
            // assembly's configuration, including the mesConn and whConn connection strings used
            // below.
            typeof(ConfigurationManager).GetField("configSystem", Private).SetValue(null,
                Activator.CreateInstance(typeof(ConfigurationManager).Assembly.GetType("System.Configuration.ClientConfigurationSystem"), true));
            // Setting the factories' init state back to Closed makes DbProviderFactories read its
            // provider list again on the next GetFactory, this time from the configuration just
            // put back.
            typeof(DbProviderFactories).GetField("_initState", Private).SetValue(null, System.Data.ConnectionState.Closed);
            SqlServer.Registration.Register();
            // Both clients are built only after the configuration repair, since the routes and the
            // SQL below read connection strings through ConfigurationManager.
            Client = Serve(new SignedIn());
            Routes = Serve();
            // The bar-type source row comes first because its generated id, returned by the
            // returning clause, becomes the product's crys_type_id.
            object source = Sql("insert into mes_main.dbo.df_source(source_group_name,source_desc) values ('CRYS_TYPE',@p0) returning source_id", BarType);
            // cell_qty 60 is what W25 reads back as the product's cellqty.
            Sql("insert into mes_main.dbo.config_products(product_code,cell_qty,crys_type_id,mod_spec_id) values (@p0,60,@p1,2)", Product, source);
            // The work order is tied to the product, so pallets and modules entered with Workorder
            // resolve to this run's product.
            Sql("insert into mes_main.dbo.wo_mfg(workorder,product_code,customer) values (@p0,@p1,'C1')", Workorder, Product);
        }

        // The site's Web API routes as Global.Register sets them up (with filters of the test's own),
        // served in memory.
        internal static HttpClient Serve(params IFilter[] filters)
        {
            // A fresh configuration is built per call, so each client gets its own filter list;
            // Client and Routes differ only in the SignedIn filter.
            var config = new HttpConfiguration();
            Global.Register(config);
            // Error answers carry full exception detail, which RouteAnswer and the assertions
            // print when a route fails.
            config.IncludeErrorDetailPolicy = IncludeErrorDetailPolicy.Always;
            // The filters are added after Global.Register, so they run alongside whatever the site
            // registers rather than in place of it.
            config.Filters.AddRange(filters);
            // Finishes the configuration here, once, rather than on the first request.
            config.EnsureInitialized();
            // HttpServer is the message handler, so requests go straight into the Web API pipeline
            // with no network. The base address lets callers pass relative routes such as
            // "api/LCL/GetData".
            return new HttpClient(new HttpServer(config)) { BaseAddress = new Uri("http://localhost/") };
        }

        // A route's answer to the report tests, with no user signed in; an error status fails the test.
        internal static JToken RouteAnswer(string route, object body)
        {
            // The body is serialized as JSON with a JSON content type so that the route's model
            // binding reads it.
            var content = new StringContent(JsonConvert.SerializeObject(body), Encoding.UTF8, "application/json");
            // Blocks until the in-memory pipeline answers.
            HttpResponseMessage response = Routes.PostAsync("api/" + route, content).Result;
            string text = response.Content.ReadAsStringAsync().Result;
            // The body text is the failure message, so an error status shows the detail that
            // Serve's error policy puts in the answer.
            Assert.True(response.IsSuccessStatusCode, text);
            // Parsing throws if the answer is not JSON, which also fails the test.
            return JToken.Parse(text);
        }

        /// <summary>
        /// Builds a name unique to the run and to the call: with the run above, the third call
        /// Key("P") gives "P15093012345_3". It is used for pallets, containers, locations and every
        /// other seeded name.
        /// </summary>
        private static string Key(string prefix) { return prefix + Run + "_" + (++seq); }

        // The actions read the signed-in user's userid cookie through HttpContext.Current, which the
        // host sets for a request; here it is set on the thread that runs the action.
        private class SignedIn : ActionFilterAttribute
        {
            /// <summary>
            /// Runs before each action served by Client and gives it a fresh HttpContext whose
            /// request carries the cookie userid=7. That is the user W22 finds as createuser.
            /// </summary>
            public override void OnActionExecuting(HttpActionContext actionContext)
            {
                HttpContext.Current = null;
                var cookie = new HttpCookie("userid", "7");
                // The request is built on the action's own URI, with an empty file name and query
                // string.
                HttpContext.Current = new HttpContext(new HttpRequest("", actionContext.Request.RequestUri.ToString(), ""), new HttpResponse(new StringWriter()));
                // The cookie is added after the context is set, into the cookie collection of that
                // context's request.
                HttpContext.Current.Request.Cookies.Add(cookie);
            }
        }

        /// <summary>
        /// Sends through the signed-in Client and returns the raw response, so callers can check
        /// status codes. With no body the request has no content, which W21 uses for GET and
        /// DELETE.
        /// </summary>
        private static HttpResponseMessage Send(HttpMethod method, string route, object body = null)
        {
            var request = new HttpRequestMessage(method, route);
            if (body != null) request.Content = new StringContent(JsonConvert.SerializeObject(body), Encoding.UTF8, "application/json");
            return Client.SendAsync(request).Result;
        }

        private static JToken Post(string route, object body = null)
        {
            // An empty object is posted when no body is given. The status is not checked: the
            // answer body is parsed whatever its status, and tests assert on its fields.
            return JToken.Parse(Send(HttpMethod.Post, "api/" + route, body ?? new { }).Content.ReadAsStringAsync().Result);
        }

        // SQL on the SQL Server databases, through the provider the site uses; values go as @p0, @p1...
        internal static object Sql(string sql, params object[] values)
        {
            // The factory is looked up by the SqlClient invariant name, so it is whichever
            // provider the configuration, reread in the static constructor, maps to that name.
            using (DbConnection connection = DbProviderFactories.GetFactory("System.Data.SqlClient").CreateConnection())
            {
                // mesConn is used even for wh.dbo tables, because each statement names the
                // database, as in mes_main.dbo.pack_pallets or wh.dbo.tstock.
                connection.ConnectionString = ConfigurationManager.ConnectionStrings["mesConn"].ConnectionString;
                connection.Open();
                DbCommand command = connection.CreateCommand();
                command.CommandText = sql;
                for (int i = 0; i < values.Length; i++)
                {
                    DbParameter p = command.CreateParameter();
                    // Parameter names follow the order of the values: values[0] is @p0, values[1]
                    // is @p1, so the SQL text must use exactly that numbering.
                    p.ParameterName = "@p" + i;
                    // A null value is sent as DBNull, as happens with Pallet's missing check
                    // number.
                    p.Value = values[i] ?? DBNull.Value;
                    command.Parameters.Add(p);
                }
                // Returns the first column of the first row, or null when there is none. That is
                // the new id for an insert with returning, the count for count(*) (which the tests
                // compare with long literals such as 2L), and null after a delete, as W03_to_W06
                // checks.
                return command.ExecuteScalar();
            }
        }

        private static object MySql(string sql, params object[] values)
        {
            // Goes directly to the MySQL database of whConn, with unqualified table names, for the
            // tests of the site's MySQL path.
            using (var connection = new MySqlConnection(ConfigurationManager.ConnectionStrings["whConn"].ConnectionString))
            {
                connection.Open();
                var command = new MySqlCommand(sql, connection);
                // Uses the same @p0, @p1 naming as Sql; the values are passed as given.
                for (int i = 0; i < values.Length; i++) command.Parameters.AddWithValue("@p" + i, values[i]);
                // With "insert ...; select last_insert_id()" the insert yields no rows, so the
                // scalar is the new id from the select.
                return command.ExecuteScalar();
            }
        }

        // A finished-goods warehouse with its locations.
        private static int[] Locations(int count)
        {
            // Each call adds a new warehouse with a unique name, so its locations belong to no
            // other test.
            object stock = Sql("insert into wh.dbo.tstock(name,type) values (@p0,'成品仓') returning id", Key("S"));
            // Inserts count locations, one per element, each with its own Key name under that
            // warehouse. ToArray forces every insert now, and the ids come back in insert order;
            // Locations(2) gives two ids, the first of which W07 stocks.
            return Enumerable.Range(0, count).Select(i => Convert.ToInt32(
                Sql("insert into wh.dbo.tstoragelocation(locationname,stockid) values (@p0,@p1) returning id", Key("L"), stock))).ToArray();
        }

        // A packed pallet waiting for stock-in.
        private static string Pallet(int power = 330, string checkNbr = null)
        {
            // Pallet numbers come from Key, so each call makes a new pallet.
            string pallet = Key("P");
            // Every pallet shares the product, work order, grades A and I1, color and quantity 30,
            // and differs only in power and check number. Status 1 is the state stock-in accepts,
            // and W12 sees a returned pallet go back to it. Pallet(335) is the usual pallet that a
            // location or container holding 330 refuses.
            Sql("insert into mes_main.dbo.pack_pallets(pallet_nbr,product_code,workorder,power_grade,final_grade,current_grade,mod_color,pallet_status,pallet_qty,check_nbr) " +
                "values (@p0,@p1,@p2,@p3,'A','I1','blue',1,30,@p4)", pallet, Product, Workorder, power, checkNbr);
            return pallet;
        }

        private static JToken StockIn(string pallet, int location)
        {
            // The location's condition is built from the flagged properties: power grade, current
            // grade, cell count, bar type, module spec and final grade, but not color. The field
            // names are spelled as the route binds them.
            return Post("StockIn/StockIn", new { palletno = pallet, locationid = location, selectcondiction = new { powergrade = true, igrade = true, color = false, cellqty = true, bartype = true, modulespec = true, finalgrade = true } });
        }

        private static JToken Load(string container, int full, params string[] pallets)
        {
            // Pallets go as one newline-separated string, so two pallets give "P..._1\nP..._2",
            // and full is the container's capacity. Only the answer's Data part is returned,
            // holding datalist with the accepted pallets and errejection with the refusal text.
            return Post("LCL/GetData", new { ContainerNum = container, PalletNum = string.Join("\n", pallets), FullNum = full, SelectKg = new[] { "功率", "电流" } })["Data"];
        }

        private static object StockStatus(string pallet)
        {
            // Reads the latest stock-in log row by id. The tests read 2 after stock-in, 4 after
            // inspection shipment, 3 after shipment, and -1 after a return or removal from a
            // container.
            return Sql("select status from wh.dbo.tstockinlog where palletno = @p0 order by id desc limit 1", pallet);
        }

        /// <summary>
        /// Shared shipment body. W10 shows that a later shipment body with only CustomerNo replaces
        /// the stored customer.
        /// </summary>
        private static readonly object ShipmentInfo = new { CustomerNo = "CU1", DriveNo = "D1", Driver = "Li", DriverPhone = "139", DriveType = "truck", MaterialCompany = "MC", Shipmentuser = "u7", PlateNo = "SU-A1", BillLading = "BL1", ShipmentCarton = "SC1" };

        // A full container of two pallets, loaded and stocked in at a location of its own.
        private static string StockedContainer(out string[] pallets, out int location)
        {
            // Capacity 2 and two pallets of equal power fill the container, which W08 shows turns
            // it complete, as ContainerStockIn needs. The location comes from a fresh warehouse,
            // so nothing else is stocked there.
            string container = Key("C");
            pallets = new[] { Pallet(), Pallet() };
            location = Locations(1)[0];
            Load(container, 2, pallets);
            Assert.Equal("success", (string)Post("StockIn/ContainerStockIn", new { container, location })["res"]);
            return container;
        }

        [Fact]
        public void W07_stock_in_of_a_pallet_records_it_at_the_location_under_the_pallets_condition()
        {
            // locations[1] stays empty for the check at the end.
            int[] locations = Locations(2);
            string pallet = Pallet();

            JToken answer = StockIn(pallet, locations[0]);

            Assert.Equal("success", (string)answer["status"]);
            // Status 2 in the stock-in log and pallet status 3 in the pallet table both mark the
            // pallet stocked.
            Assert.Equal(2, Convert.ToInt32(StockStatus(pallet)));
            Assert.Equal(3, Convert.ToInt32(Sql("select pallet_status from mes_main.dbo.pack_pallets where pallet_nbr = @p0", pallet)));
            // The location now carries the pallet's condition: power 330, this run's bar type, and
            // one pallet.
            JToken condition = Post("StockIn/QueryLocationCondiction", new { locationid = locations[0] });
            Assert.Equal("330", (string)condition["powergrade"]);
            Assert.Equal(BarType, (string)condition["bartypevalue"]);
            Assert.Equal(1, (int)condition["locationqty"]);
            // A 335 pallet may not go where 330 pallets are, but may go to the empty location.
            JToken usable = Post("StockIn/QueryLocationPalletCanUsed", new { palletno = Pallet(335) });
            Assert.DoesNotContain(usable, l => (int)l["id"] == locations[0]);
            Assert.Contains(usable, l => (int)l["id"] == locations[1]);
        }

        [Fact]
        public void Stock_in_refuses_a_pallet_stocked_in_loaded_unknown_or_unlike_the_location()
        {
            int location = Locations(1)[0];
            string pallet = Pallet(), loaded = Pallet();
            // The first stock-in succeeds so that the repeat below is refused. loaded goes into a
            // container of capacity 3, which one pallet leaves open, so the pallet is loaded but
            // not stocked in.
            StockIn(pallet, location);
            Load(Key("C"), 3, loaded);

            // Each refusal is read from message, and each uses its own pallet, so the order of the
            // checks does not matter.
            Assert.Contains("已经入库", (string)StockIn(pallet, location)["message"]);
            Assert.Equal("托盘电压和库位条件不一致", (string)StockIn(Pallet(335), location)["message"]);
            Assert.Equal("托盘号不存在", (string)StockIn(Key("NONE"), location)["message"]);
            Assert.Contains("已经拼柜未入库", (string)StockIn(loaded, location)["message"]);
        }

        [Fact]
        public void W08_W09_loading_fills_the_container_and_its_stock_in_records_every_pallet()
        {
            // odd has power 335 and is listed between the two 330 pallets.
            string container = Key("C"), odd = Pallet(335);
            string[] pallets = { Pallet(), Pallet() };
            int location = Locations(1)[0];

            // The first accepted pallet sets the container's power, so odd is refused and the
            // other two fill capacity 2.
            JToken loading = Load(container, 2, pallets[0], odd, pallets[1]);
            JToken stockIn = Post("StockIn/ContainerStockIn", new { container, location });

            // datalist keeps the accepted pallets in the order given, without odd.
            Assert.Equal(pallets, loading["datalist"].Select(r => (string)r["palletno"]));
            Assert.Contains("托盘的功率和柜号不一致", (string)loading["errejection"]);
            Assert.Equal("complete", (string)Sql("select state from wh.dbo.tcontainer where containerno = @p0", container));
            Assert.Equal("success", (string)stockIn["res"]);
            Assert.Equal(2, stockIn["inJsonArray"].Count());
            Assert.All(pallets, p => Assert.Equal(2, Convert.ToInt32(StockStatus(p))));
            // LCL/test lists the container's two pallets.
            Assert.Equal(2, Post("LCL/test", new { container })["data"].Count());
            // A second stock-in of the same container is refused in msg, not res.
            Assert.Contains("已经入库", (string)Post("StockIn/ContainerStockIn", new { container, location })["msg"]);
        }

        [Fact]
        public void Loading_refuses_pallets_loaded_held_or_bound_for_a_detained_or_full_container()
        {
            // full gets capacity 1 and one pallet. detained gets capacity 3 with one pallet, so it
            // is open, and is then held. held is a pallet detained before any loading.
            string full = Key("C"), detained = Key("C"), held = Pallet(), loaded = Pallet();
            Load(full, 1, loaded);
            Load(detained, 3, Pallet());
            Post("OBAspotCheck/DetainContainerno", new { containerno = detained });
            Post("OBAspotCheck/DetainPallet", new { palletLots = new[] { held }, detainReason = "check" });

            // loaded is already in full. Each line checks a different refusal reason in
            // errejection.
            Assert.Contains("已经拼柜", (string)Load(Key("C"), 2, loaded)["errejection"]);
            Assert.Contains("已经满柜", (string)Load(full, 2, Pallet())["errejection"]);
            Assert.Contains("为扣留状态", (string)Load(detained, 3, Pallet())["errejection"]);
            Assert.Contains("因被扣留禁止拼柜", (string)Load(Key("C"), 2, held)["errejection"]);
        }

        [Fact]
        public void W10_W11_supervised_loading_then_shipment_ship_the_container()
        {
            string[] pallets;
            int location;
            string container = StockedContainer(out pallets, out location);

            // Shipment before inspection is refused while the container is only stocked in.
            Assert.Contains("是入库状态", (string)Post("Shipment/Shipment", new { container, shipmentinfo = ShipmentInfo })["msg"]);
            // InspectionShipment moves the pallets to status 4, the state Shipment then accepts.
            Assert.Equal("success", (string)Post("InspectionShipment/InspectionShipment", new { container, shipmentinfo = ShipmentInfo })["status"]);
            Assert.Equal(4, Convert.ToInt32(StockStatus(pallets[0])));
            // A body with only CustomerNo is enough, and its customer replaces the one stored at
            // inspection.
            Assert.Equal("success", (string)Post("Shipment/Shipment", new { container, shipmentinfo = new { CustomerNo = "CU2" } })["result"]);

            Assert.All(pallets, p => Assert.Equal(3, Convert.ToInt32(StockStatus(p))));
            // One stock-out row of type 1 is written per shipped pallet.
            Assert.Equal(2L, Sql("select count(*) from wh.dbo.tstockoutlog where palletno in (@p0,@p1) and stockouttype = 1", pallets[0], pallets[1]));
            Assert.Equal("CU2", (string)Sql("select customno from wh.dbo.tcontainer where containerno = @p0", container));
            // The location's condition is N once the container leaves, which frees the location.
            Assert.Equal("N", (string)Sql("select status from wh.dbo.tlocationcondition where storagelocationid = @p0", location));
            // A second shipment of the same container is refused.
            Assert.Contains("已经出货", (string)Post("Shipment/Shipment", new { container, shipmentinfo = ShipmentInfo })["msg"]);
        }

        [Fact]
        public void Shipment_refuses_a_container_still_loading_or_not_stocked_in()
        {
            string loading = Key("C"), unstocked = Key("C");
            // loading fills one of its two places, so it is still loading. unstocked is full at
            // capacity 1 but never stocked in.
            Load(loading, 2, Pallet());
            Load(unstocked, 1, Pallet());

            // InspectionShipment answers refusals in info, Shipment in msg.
            Assert.Contains("正在拼柜", (string)Post("InspectionShipment/InspectionShipment", new { container = loading, shipmentinfo = ShipmentInfo })["info"]);
            Assert.Contains("未入库", (string)Post("InspectionShipment/InspectionShipment", new { container = unstocked, shipmentinfo = ShipmentInfo })["info"]);
            Assert.Contains("未入库", (string)Post("Shipment/Shipment", new { container = unstocked, shipmentinfo = ShipmentInfo })["msg"]);
        }

        [Fact]
        public void W12_return_to_stock_frees_the_pallet_and_its_location()
        {
            int location = Locations(1)[0];
            string pallet = Pallet();
            StockIn(pallet, location);

            // Success is reported in type.
            Assert.Equal("success", (string)Post("ReturnStock/ReturnStockPallet", new { pallets = new[] { pallet } })["type"]);

            // The return gives -1 in the stock-in log, puts pallet status back to 1 so the pallet
            // can be stocked in again, sets the condition to N, and writes one return row of type
            // 2.
            Assert.Equal(-1, Convert.ToInt32(StockStatus(pallet)));
            Assert.Equal(1, Convert.ToInt32(Sql("select pallet_status from mes_main.dbo.pack_pallets where pallet_nbr = @p0", pallet)));
            Assert.Equal("N", (string)Sql("select status from wh.dbo.tlocationcondition where storagelocationid = @p0", location));
            Assert.Equal(1L, Sql("select count(*) from wh.dbo.tstockoutlog where palletno = @p0 and stockouttype = 2", pallet));
            // The freed location takes a new pallet.
            string next = Pallet();
            StockIn(next, location);
            // next is listed before the pallet already returned. The refusal names the second
            // pallet, yet next still gets its single return row, so pallets listed before the
            // refused one are returned.
            Assert.Contains("不是入库状态", (string)Post("ReturnStock/ReturnStockPallet", new { pallets = new[] { next, pallet } })["msg"]);
            Assert.Equal(1L, Sql("select count(*) from wh.dbo.tstockoutlog where palletno = @p0 and stockouttype = 2", next));
        }

        [Fact]
        public void W13_moving_a_pallet_and_a_container_restocks_them_at_the_new_location()
        {
            // locations[0] and [2] take 330 and 335 pallets, and [1] and [3] stay empty. from is
            // the container's own location, from StockedContainer.
            int[] locations = Locations(4);
            string pallet = Pallet(), other = Pallet(335);
            StockIn(pallet, locations[0]);
            StockIn(other, locations[2]);
            string[] pallets;
            int from;
            string container = StockedContainer(out pallets, out from);
            // Gives the id of the active (Y) condition at a location. It is read at each move
            // call, so the second move finds the condition still active after the refused first
            // one.
            Func<int, long> condition = l => Convert.ToInt64(Sql("select id from wh.dbo.tlocationcondition where storagelocationid = @p0 and status = 'Y'", l));
            Func<int, object> move = to => new { newlocation = to, oldcondictions = new[] { new { storagelocationconditionid = condition(locations[0]), palletno = pallet } } };

            // locations[2] holds the 335 pallet, so moving the 330 pallet there is refused.
            Assert.Contains("功率不一致", (string)Post("ReturnStock/MoveStockPallet", move(locations[2]))["msg"]);
            Assert.Equal("success", (string)Post("ReturnStock/MoveStockPallet", move(locations[1]))["type"]);
            Assert.Equal("success", (string)Post("ReturnStock/MoveStockContainer", new { newlocation = locations[3], oldcondictions = new[] { new { storagelocationconditionid = condition(from), container } } })["type"]);

            // locations[1] now holds only the moved pallet, locations[3] holds the container's
            // two, and the condition at locations[0] is N.
            Assert.Equal(new[] { pallet }, Post("ReturnStock/QueryLocationInfo", new { stocklocation = locations[1] }).Select(r => (string)r["palletno"]));
            Assert.Equal(2, Post("ReturnStock/QueryLocationInfo", new { stocklocation = locations[3] }).Count());
            Assert.Equal(locations[3], Convert.ToInt32(Sql("select newstoragelocationid from wh.dbo.tmovestocklog where pallet = @p0", pallets[1])));
            Assert.Equal("N", (string)Sql("select status from wh.dbo.tlocationcondition where storagelocationid = @p0", locations[0]));
        }

        [Fact]
        public void W14_removing_a_pallet_from_a_container_reopens_it_and_returns_the_pallet()
        {
            string[] pallets;
            int location;
            string container = StockedContainer(out pallets, out location);

            // Success comes back under the key success.
            Assert.Equal("success", (string)Post("DelContainer/DelPallet", new { pallets = new[] { pallets[0] } })["success"]);

            // Only pallets[1] stays. The container reopens as doing, the removed pallet's status
            // is -1, and a removal log row names the container.
            JToken left = Post("DelContainer/QueryContainer", new { lottype = "container", lot = container });
            Assert.Equal(new[] { pallets[1] }, left.Select(r => (string)r["palletno"]));
            Assert.Equal("doing", (string)Sql("select state from wh.dbo.tcontainer where containerno = @p0", container));
            Assert.Equal(-1, Convert.ToInt32(StockStatus(pallets[0])));
            Assert.Equal(container, (string)Sql("select container from wh.dbo.tdelcontainerlog where pallet = @p0", pallets[0]));
        }

        [Fact]
        public void W15_a_loaded_pallet_is_swapped_for_a_like_one_only()
        {
            string container = Key("C"), old = Pallet(), unlike = Pallet(), like = Pallet();
            // Only the current grade differs: I2 against the I1 of old and like.
            Sql("update mes_main.dbo.pack_pallets set current_grade = 'I2' where pallet_nbr = @p0", unlike);
            Load(container, 2, old);

            // The swap is refused for unlike and accepted for like, which then takes old's place
            // in the container.
            Assert.Equal("旧托盘与新托盘的柜号电流不一致", (string)Post("PalletChange/Change", new { oldlot = old, newlot = unlike })["message"]);
            Assert.Equal("success", (string)Post("PalletChange/Change", new { oldlot = old, newlot = like })["result"]);

            Assert.Equal(new[] { like }, Post("PalletChange/QueryLot", new { lot = like }).Select(r => (string)r["palletno"]));
            Assert.Equal(container, (string)Sql("select containerno from wh.dbo.tcontainerpallet where palletno = @p0", like));
        }

        [Fact]
        public void W16_OBA_spot_check_holds_and_releases_a_pallet()
        {
            string container = Key("C"), pallet = Pallet();
            Load(container, 2, pallet);

            // Before detention, data[0] reports the pallet's spot-check state as a fixed text.
            // After detention, the same query answers with a refusal in msg.
            Assert.Equal("正常托盘", (string)Post("OBAspotCheck/PallerDetain", new { palletLot = pallet, container = "" })["data"][0]["obaSpotCheck"]);
            Assert.Equal("success", (string)Post("OBAspotCheck/DetainPallet", new { palletLots = new[] { pallet }, detainReason = "scratch" })["status"]);
            Assert.Contains("已经被扣留", (string)Post("OBAspotCheck/PallerDetain", new { palletLot = pallet, container = "" })["msg"]);
            // HoldPallet lists the held pallets with their reasons.
            Assert.Contains(Post("OBAspotCheck/HoldPallet")["data"], r => (string)r["palletNbr"] == pallet && (string)r["detainReason"] == "scratch");
            // Release takes pallet and container pairs.
            Assert.Equal("success", (string)Post("OBAspotCheck/ReleasePallet", new { palletLots = new[] { new { pallet, container } } })["status"]);
            // A detain call with an empty pallet number. Its answer is not checked, and the
            // assertions below show that the released pallet still reads G.
            Post("OBAspotCheck/DetainPallet", new { palletLots = new[] { "" }, detainReason = "scratch" });

            // After release, the pallet and its container both read G, and one release row is
            // logged.
            Assert.Equal("G", (string)Sql("select oba_spot_check from mes_main.dbo.pack_pallets where pallet_nbr = @p0", pallet));
            Assert.Equal(1L, Sql("select count(*) from wh.dbo.oba_releasepallet where palletno = @p0", pallet));
            Assert.Equal("G", (string)Sql("select oba_status from wh.dbo.tcontainer where containerno = @p0", container));
        }

        [Fact]
        public void W17_a_module_is_held_by_QC_and_its_defect_recorded()
        {
            string module = Key("SN");
            // A module with serial status G and grade A, in this run's work order.
            Sql("insert into mes_main.dbo.assembly_status(serial_nbr,workorder,serial_status,final_grade) values (@p0,@p1,'G','A')", module, Workorder);
            // A defect group and a type in it, with ids from returning clauses, for the search and
            // the defect record below.
            object group = Sql("insert into mes_main.dbo.config_defect_group(defect_group_desc) values (@p0) returning defect_group_id", Key("G"));
            object type = Sql("insert into mes_main.dbo.config_defect_type(defect_group_id,defect_type_desc) values (@p0,'划伤') returning defect_type_id", group);

            // descriptions is read before and after the hold, and the hold then shows in qc_visit
            // as visit type H.
            Assert.Equal("合格", (string)Post("ModuleInfo/ModuleInfo", new { module })[0]["descriptions"]);
            Post("holds/holds", new { holdInfo = new { module, workorder = Workorder } });
            Assert.Equal("扣留", (string)Post("ModuleInfo/ModuleInfo", new { module })[0]["descriptions"]);
            Assert.Equal(Workorder, (string)Post("ModuleInfoTwo/ModuleInfoTwo", new { module })[0]["工单号"]);
            Assert.Equal("H", (string)Sql("select visit_type from mes_main.dbo.qc_visit where serial_nbr = @p0", module));
            // searchSmallBad takes the group id as a string and lists the types in that group.
            Assert.Equal("划伤", (string)Post("searchSmallBad/searchSmallBad", new { BigBad = group.ToString() })[0]["text"]);
            // The defect is posted with the type id as a string, and the stored defect_type_id
            // must equal the id returned by the insert.
            Post("addBadnesss/addBadnesss", new { defectInfo = new { module, wks_id = "QC", create_time = "2026-01-02 03:04:05", defect_type_id = type.ToString(), remark = "", position = "A1", accordstd = "Y", operators = "7", process_code = "M10", process_code_desc = "", defect_cell_qty = "1" } });
            Assert.Equal(type, Sql("select defect_type_id from mes_main.dbo.defects where serial_nbr = @p0", module));
        }

        [Fact]
        public void W18_warehouse_logs_list_the_returns_moves_and_removals()
        {
            int[] locations = Locations(2);
            string returned = Pallet(), moved = Pallet();
            StockIn(returned, locations[0]);
            StockIn(moved, locations[0]);
            Post("ReturnStock/ReturnStockPallet", new { pallets = new[] { returned } });
            // The condition id is read from the stock-in log rather than from the condition table.
            long condition = Convert.ToInt64(Sql("select storagelocationconditionid from wh.dbo.tstockinlog where palletno = @p0", moved));
            Post("ReturnStock/MoveStockPallet", new { newlocation = locations[1], oldcondictions = new[] { new { storagelocationconditionid = condition, palletno = moved } } });
            // A window from yesterday to two days ahead covers rows written today at any hour.
            var period = new { StartDateTime = DateTime.Today.AddDays(-1).ToString("yyyy-MM-dd"), EndDateTime = DateTime.Today.AddDays(2).ToString("yyyy-MM-dd") };

            // The return log takes several pallets separated by a space.
            JToken returns = Post("LCLreport/returnstocklog", new { period.StartDateTime, period.EndDateTime, pallet = returned + " " + moved });
            JToken moves = Post("LCLreport/tmovestocklog", new { period.StartDateTime, period.EndDateTime, workorder = "", oldstoragelocationid = "", newstoragelocationid = "", pallet = moved });
            // Tospellark lists pallets waiting to be loaded in the work order. The returned
            // pallet, back at status 1, is the single one matched by pallet_nbr.
            JToken waiting = Post("LCLreport/Tospellark", new { period.StartDateTime, period.EndDateTime, workorder = Workorder, power_grade = "", pallet_nbr = returned, product_code = "", final_grade = "", current_grade = "" });

            // OrderBy(p => p == moved) sorts false before true, so returned comes first whatever
            // order the route answers in.
            Assert.Equal(new[] { returned, moved }, returns.Select(r => (string)r["pallet"]).OrderBy(p => p == moved));
            Assert.Equal(moved, (string)moves.Single()["pallet"]);
            // The old and new location names are read from the table, since the Key names are not
            // kept.
            Assert.Equal(Sql("select locationname from wh.dbo.tstoragelocation where id = @p0", locations[0]), (string)moves.Single()["oldlocationname"]);
            Assert.Equal(Sql("select locationname from wh.dbo.tstoragelocation where id = @p0", locations[1]), (string)moves.Single()["locationname"]);
            Assert.Equal(returned, (string)waiting.Single()["pallet_nbr"]);
        }

        [Fact]
        public void W19_the_QC_gate_lets_in_only_pallets_that_passed_their_OQC_check()
        {
            int location = Locations(1)[0];
            // Two check numbers, one with status N and one with G; plain has none.
            string failed = Key("CK"), passed = Key("CK");
            Sql("insert into mes_main.dbo.pallets_check(check_nbr,check_status) values (@p0,'N'),(@p1,'G')", failed, passed);
            string plain = Pallet(), bad = Pallet(330, failed), good = Pallet(330, passed);
            // The gate is a site-wide setting, so finally turns it off again even if an assertion
            // fails, leaving it off for the other tests.
            try
            {
                Assert.Equal("success", (string)Post("QCConfig/SetConfig", new { setValue = "Y" })["res"]);
                Assert.Equal("Y", (string)Post("QCConfig/QueryConfig")["isenable"]);

                // With the gate on, stock-in of a pallet without a check, stock-in of a pallet
                // with a failed check (the message ends with its check number), and loading of an
                // unchecked pallet are all refused; only the passed pallet goes in.
                Assert.Equal("托盘未完成OQC报检", (string)StockIn(plain, location)["message"]);
                Assert.Equal("托盘OQC报检不合格，报检单号为" + failed, (string)StockIn(bad, location)["message"]);
                Assert.Contains("未完成OQC报检", (string)Load(Key("C"), 2, plain)["errejection"]);
                Assert.Equal("success", (string)StockIn(good, location)["status"]);
            }
            finally
            {
                Post("QCConfig/SetConfig", new { setValue = "N" });
            }
            // With the gate off, the plain pallet goes in at the same location, since its
            // properties match good's.
            Assert.Equal("success", (string)StockIn(plain, location)["status"]);
        }

        [Fact]
        public void W20_condition_keys_saved_for_loading_and_stock_in_are_read_back()
        {
            // Counts the saved loading-condition rows for the category; each UpdateLCLInfoNew call
            // adds one, as before + 1 shows.
            Func<long> loadingRows = () => Convert.ToInt64(Sql("select count(*) from wh.dbo.closeconditions where category = @p0", "拼柜"));
            long before = loadingRows();
            Assert.Equal("更新成功", (string)Post("CloseCondition/UpdateLCLInfoNew", new { SelectKg = new[] { "功率", "颜色" } })["Data"]);
            Assert.Equal(before + 1, loadingRows());
            // Only currentGrade is non-empty, so afterwards only one key of the stock-in condition
            // reads true.
            Post("CloseCondition/UpdatePUTInfo", new { PUTcondition = new { powerGrade = "", currentGrade = "cbxIpmP", color = "", finalGrade = "", cellQty = "", barType = "", moduleSpec = "" } });

            JToken loading = Post("CloseCondition/SearchConsolidationInfo")["Data"]["data"], stockIn = Post("CloseCondition/SearchStorageInfo")["Data"]["data"];
            // The keys whose value is true match what was saved, in the same order.
            Assert.Equal(new[] { "功率", "颜色" }, loading.Where(k => (bool)k["value"]).Select(k => (string)k["key"]));
            Assert.Equal(new[] { "电流" }, stockIn.Where(k => (bool)k["value"]).Select(k => (string)k["key"]));
            // SearchInfo's dataP returns the stored text for the current grade.
            Assert.Equal("cbxIpmP", (string)Post("CloseCondition/SearchInfo")["dataP"][0]["current_grade"]);
        }

        [Fact]
        public void W21_locations_are_added_changed_and_removed_on_MySQL()
        {
            string name = Key("M");
            // Send is used rather than Post because the statuses are asserted. The test expects
            // Created with the new row's id, BadRequest when the body's id differs from the
            // route's, NoContent on a matching update, OK on delete, and NotFound afterwards.
            var created = Send(HttpMethod.Post, "api/tstoragelocations", new { locationname = name, stockid = 1 });
            Assert.Equal(HttpStatusCode.Created, created.StatusCode);
            int id = (int)JToken.Parse(created.Content.ReadAsStringAsync().Result)["id"];

            Assert.Equal(name, (string)JToken.Parse(Send(HttpMethod.Get, "api/tstoragelocations/" + id).Content.ReadAsStringAsync().Result)["locationname"]);
            Assert.Equal(HttpStatusCode.BadRequest, Send(HttpMethod.Put, "api/tstoragelocations/" + id, new { id = id + 1, locationname = "x", stockid = 1 }).StatusCode);
            Assert.Equal(HttpStatusCode.NoContent, Send(HttpMethod.Put, "api/tstoragelocations/" + id, new { id, locationname = name + "b", stockid = 2, SLArea = 3 }).StatusCode);
            // The update is checked directly in MySQL, including SLArea, which the create body
            // left out.
            Assert.Equal(name + "b", (string)MySql("select locationname from tstoragelocation where id = @p0 and SLArea = 3", id));
            Assert.Contains(JToken.Parse(Send(HttpMethod.Get, "api/tstoragelocations").Content.ReadAsStringAsync().Result), l => (int)l["id"] == id);
            Assert.Equal(HttpStatusCode.OK, Send(HttpMethod.Delete, "api/tstoragelocations/" + id).StatusCode);
            Assert.Equal(HttpStatusCode.NotFound, Send(HttpMethod.Get, "api/tstoragelocations/" + id).StatusCode);
            Assert.Null(MySql("select id from tstoragelocation where id = @p0", id));
        }

        [Fact]
        public void W22_the_monthly_production_plan_of_day_and_night_shifts_is_saved_and_read()
        {
            string workshop = Key("W"), other = Key("W");
            // A plan array is workshop, year, month and shift, then 31 day values counting up from
            // start. From 100 the 31st value is "130"; from 50 the first is "50".
            Func<string, string, int, string[]> plan = (shop, shift, start) => new[] { shop, "2026", "12", shift }.Concat(Enumerable.Range(start, 31).Select(n => n.ToString())).ToArray();
            Post("ProductionPlan/DayProductionPlan", new { dayMonth = plan(workshop, "day", 100) });
            Post("ProductionPlan/NightProductionPlan", new { nightMonth = plan(workshop, "night", 50) });
            // A second workshop's plans go in, so the search must pick by workshop.
            Post("ProductionPlan/DayProductionPlan", new { dayMonth = plan(other, "day", 10) });
            Post("ProductionPlan/NightProductionPlan", new { nightMonth = plan(other, "night", 70) });

            JToken found = Post("ProductionPlan/SearchMonthPlan", new { dayInfo = new { workshop, year = "2026", month = "12" } });
            Assert.Equal("130", (string)found["dayResult"].Single()["month31"]);
            Assert.Equal("50", (string)found["nightResult"].Single()["month1"]);
            // With nightInfo naming the other workshop, the night result comes from that workshop,
            // whose first day is 70.
            Assert.Equal("70", (string)Post("ProductionPlan/SearchMonthPlan", new { dayInfo = new { workshop, year = "2026", month = "12" }, nightInfo = new { workshop = other, year = "2026", month = "12" } })["nightResult"].Single()["month1"]);
            // createuser is 7, the userid cookie that SignedIn sets.
            Assert.Equal("7", (string)Sql("select createuser from wh.dbo.ProductionPlan where workshop = @p0 and class = 'day'", workshop));
        }

        [Fact]
        public void W23_the_station_standard_capacity_of_a_line_is_saved_and_read()
        {
            string workshop = Key("W");
            // One line in the new workshop, so SearchLine returns exactly one.
            Sql("insert into mes_main.dbo.df_lines(line_id,descriptions,area_code) values (@p0,'line',@p1)", Key("LN"), workshop);
            // Before saving, the line's weld capacity reads 0.
            Assert.Equal(0, (int)Post("SiteCapacityStand/SiteCapacityStand", new { workshop, line = "L1" })["data"][0]["weld"]);

            // The array is workshop, line and nine capacities; the fourth capacity, 70, is read
            // back as laminatedInspection.
            Assert.Equal("success", (string)Post("Orders/SiteCapacityStand", new { stand = new[] { workshop, "L1", "100", "90", "80", "70", "60", "50", "40", "30", "20" } })["result"]);

            Assert.Equal(70, (int)Post("SiteCapacityStand/SiteCapacityStand", new { workshop, line = "L1" })["data"][0]["laminatedInspection"]);
            Assert.Single(Post("Orders/SearchLine", new { workshop }));
        }

        [Fact]
        public void W24_a_work_orders_grades_are_bound_to_a_power_group()
        {
            string workorder = Key("WO");
            // A power group named after the work order, with one grade, 330, between 327.5 and
            // 332.5; lower_power reads back as 327.5.
            object group = Sql("insert into mes_main.dbo.config_power_group(descriptions) values (@p0) returning power_grade_group_id", workorder);
            Sql("insert into mes_main.dbo.config_power(power_grade_group_id,power_grade,lower_power,upper_power) values (@p0,330,327.5,332.5)", group);

            Assert.Equal(327.5m, (decimal)Post("WorkorderSetting/QueryPowerGroup", new { powerGroup = group.ToString() })["powerInfo"][0]["lower_power"]);
            // Two saves are made; the second replaces the first's grades, leaving only B.
            Post("WorkorderSetting/InsertGradePower", new { workorder, dataInfo = new[] { new { workorder, finalgrade = "A", powergrade = group.ToString() }, new { workorder, finalgrade = "其他", powergrade = group.ToString() } } });
            Post("WorkorderSetting/InsertGradePower", new { workorder, dataInfo = new[] { new { workorder, finalgrade = "B", powergrade = group.ToString() } } });
            // A batch with the group "x" fails as a whole, and B remains.
            Assert.Equal("fail", (string)Post("WorkorderSetting/InsertGradePower", new { workorder, dataInfo = new[] { new { workorder, finalgrade = "C", powergrade = group.ToString() }, new { workorder, finalgrade = "D", powergrade = "x" } } })["StateCode"]);

            JToken bound = Post("WorkorderSetting/WorkSetInfo", new { workorder })["currentInfo"];
            Assert.Equal("B", (string)bound.Single()["finalgrade"]);
            // descriptions is the group's name, here the work order's key.
            Assert.Equal(workorder, (string)bound.Single()["descriptions"]);
        }

        [Fact]
        public void W25_the_product_list_shows_each_product_with_its_description()
        {
            // on conflict do nothing keeps the insert from failing if the part already exists.
            Sql("insert into mes_level4_iface.dbo.master_part(bom_part_nbr,descriptions) values (@p0,'Module 60') on conflict do nothing", Product);

            // Single picks this run's product from the full list and fails if it is missing or
            // repeated.
            JToken product = Post("ProductsInfo/ProductsInfo").Single(p => (string)p["productcode"] == Product);

            Assert.Equal("Module 60", (string)product["descriptions"]);
            Assert.Equal(60, (int)product["cellqty"]);
        }

        [Fact]
        public void W03_to_W06_users_roles_and_passwords_are_managed()
        {
            string role = Key("R"), user = Key("U");
            // A permission row, whose id from returning is given to the new role.
            object permission = Sql("insert into wh.dbo.tpermission(permissionname,remark) values (@p0,'StockIn') returning permissionid", Key("PM"));
            Assert.Equal("success", (string)Post("Permission/AddRole", new { rolename = role, permissionids = new[] { permission } })["status"]);
            // GetRoleInfo with a null id and an empty name lists all roles; the new role is found
            // by name.
            int roleId = (int)Post("Permission/GetRoleInfo", new { roleid = (int?)null, rolename = "" }).Single(r => (string)r["roleName"] == role)["roleId"];
            Assert.Equal("success", (string)Post("Permission/AddUser", new { username = user, displayname = "Li", workshop = "M1", password = "pw1", roleids = new[] { roleId } })["status"]);
            int userId = (int)Post("Permission/GetInfo", new { userid = (int?)null, username = "" }).Single(u => (string)u["Username"] == user)["UserId"];
            // The edit changes the display name and workshop; afterwards the user's Password field
            // reads empty in GetInfo.
            Post("Permission/EditUser", new { userid = userId, username = user, displayname = "Li Wei", workshop = "M2", password = "pw1", roleids = new[] { roleId } });
            Assert.Equal("", (string)Post("Permission/GetInfo", new { userid = userId, username = user })["row"]["Password"]);

            Assert.Equal("Li Wei", (string)Post("Account/GetUserName", new { userid = userId })["data"]);
            Assert.Equal(user, (string)Post("Account/SearchUserName", new { userId })["username"]);
            // The permission name returned by Account/Permissions maps back to the permission row
            // created above.
            Assert.Equal(permission, Sql("select permissionid from wh.dbo.tpermission where permissionname = @p0", (string)Post("Account/Permissions", new { userid = userId.ToString() }).Single()["PermissionName"]));
            Assert.Equal(roleId, (int)Post("Permission/QueryRole", new { userid = userId })["roles"].Single()["roleId"]);
            // A wrong password fails. The change from pw1 to pw2 needs the old password and a
            // matching confirmation, and pw2 is then accepted.
            Assert.Equal("fail", (string)Post("LCL/AffirmInfo", new { Email = user, Password = "bad" })["type"]);
            Assert.Equal("success", (string)Post("LCL/SubmitInfo", new { Email = user, oldPassword = "pw1", newPassword = "pw2", affirmPassword = "pw2" })["type"]);
            Assert.Equal("success", (string)Post("LCL/AffirmInfo", new { Email = user, Password = "pw2" })["type"]);

            Post("Permission/DelUser", new { userids = new[] { userId } });
            Post("Permission/DelRole", new { roleids = new[] { roleId } });
            // After deletion, neither the user nor the role is found by name.
            Assert.Null(Sql("select userid from wh.dbo.tusers where username = @p0", user));
            Assert.Null(Sql("select roleid from wh.dbo.troles where rolename = @p0", role));
        }

        [Fact]
        public void DBType1_stock_in_shipment_and_users_run_on_MySQL()
        {
            // The stock and location are made in MySQL and their ids read with last_insert_id; the
            // pallets stay in the SQL Server tables.
            object stock = MySql("insert into tstock(Name,Type) values (@p0,'成品仓'); select last_insert_id()", Key("S"));
            object location = MySql("insert into tstoragelocation(locationname,stockid) values (@p0,@p1); select last_insert_id()", Key("L"), stock);
            string pallet = Pallet(), unlike = Pallet(335), container = Key("C"), user = Key("U");
            // The site's DBType is static and shared, and the finally puts it back to 0 even when
            // an assertion fails, so the other tests keep the default.
            Common.DBType = 1;
            try
            {
                // The stock list starts with a placeholder entry, skipped by its text; the new
                // stock must be among the rest.
                Assert.Contains(Post("StockIn/GetAllStock")["Data"]["list"], s => (string)s["text"] != "选择仓库" && (int)s["value"] == Convert.ToInt32(stock));
                Assert.Equal("success", (string)StockIn(pallet, Convert.ToInt32(location))["status"]);
                // The MySQL path refuses a repeat with its own message, different from the one in
                // the refusal test.
                Assert.Equal("托盘号不是待入库状态", (string)StockIn(pallet, Convert.ToInt32(location))["message"]);
                Assert.Equal("托盘电压和库位条件不一致", (string)StockIn(unlike, Convert.ToInt32(location))["message"]);
                Assert.Equal(2, Convert.ToInt32(MySql("select status from tstockinlog where palletno = @p0", pallet)));

                // The container and its pallet are written straight into MySQL as complete, so
                // Shipment ships them without any loading.
                MySql("insert into tcontainer(ContainerNo,State,count) values (@p0,'complete',1); insert into tcontainerpallet(ContainerNo,palletno,status) values (@p0,@p1,'complete')", container, pallet);
                Assert.Equal("success", (string)Post("Shipment/Shipment", new { container, shipmentinfo = ShipmentInfo })["result"]);
                Assert.Equal(3, Convert.ToInt32(MySql("select status from tstockinlog where palletno = @p0", pallet)));
                // The driver and phone from ShipmentInfo are stored on the container.
                Assert.Equal("Li 139", (string)MySql("select concat(Driver, ' ', DriverPhone) from tcontainer where ContainerNo = @p0", container));

                Assert.Equal("success", (string)Post("Permission/AddUser", new { username = user, displayname = "Wang", workshop = "M1", password = "pw", roleids = new int[0] })["status"]);
                int userId = Convert.ToInt32(MySql("select UserId from tusers where Username = @p0", user));
                Assert.Equal("Wang", (string)Post("Account/GetUserName", new { userid = userId })["data"]);
                Assert.Equal("", (string)Post("Permission/GetInfo", new { userid = userId, username = user })["row"]["Password"]);
                Post("Permission/DelUser", new { userids = new[] { userId } });
                object role = MySql("insert into troles(RoleName) values (@p0); select last_insert_id()", Key("R"));
                object permission = MySql("insert into tpermission(PermissionName) values (@p0); select last_insert_id()", Key("P"));
                // The role-permission link takes the role id, then the permission id, in column
                // order.
                MySql("insert into trolepermissions values (@p0,@p1)", role, permission);
                Assert.Equal(Convert.ToInt32(permission), (int)Post("Permission/QueryPermission", new { roleid = role })["roles"].Single()["permissionId"]);
                // The user deleted above is gone from MySQL.
                Assert.Null(MySql("select UserId from tusers where Username = @p0", user));
            }
            finally
            {
                Common.DBType = 0;
            }
        }
    }
}
