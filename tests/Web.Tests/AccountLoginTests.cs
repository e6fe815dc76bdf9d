using System.Net.Http;
using System.Threading.Tasks;
using System.Text;
using System.Web.Http;
using Newtonsoft.Json.Linq;
using Xunit;

namespace Warehouse.Tests
{
    public class AccountLoginTests
    {
        // The site's own Web API registration, as Application_Start runs it, served in memory.
        private static HttpClient Client()
        {
            var config = new HttpConfiguration();
            Global.Register(config);
            config.EnsureInitialized();
            return new HttpClient(new HttpServer(config)) { BaseAddress = new System.Uri("http://localhost/") };
        }

        [Fact]
        public async Task Login_without_a_licence_key_is_refused()
        {
            using (var client = Client())
            {
                var body = new StringContent("{\"username\":\"admin\",\"password\":\"admin\"}", Encoding.UTF8, "application/json");
                var response = await client.PostAsync("api/Account/Login", body);
                var json = JObject.Parse(await response.Content.ReadAsStringAsync());

                Assert.Equal("fail", (string)json["msg"]);
                Assert.Equal("您无权打开报表平台", (string)json["data"]);
            }
        }
    }
}
