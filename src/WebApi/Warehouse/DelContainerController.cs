/*
 * Serves two POST endpoints over a DelContainer data-access object. QueryContainer looks up stock
 * details for a lot, keyed by either container or pallet, and DelPallet deletes a batch of pallets
 * one at a time. Both read their input from a dynamic JSON body.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Http;

namespace Warehouse.WebApi.Warehouse
{
    /// <summary>
    /// 删除箱子或者托盘
    /// </summary>
    public class DelContainerController : ApiController
    {
        private DAL.DelContainer.DelContainerMSDal MSDalObj = new DAL.DelContainer.DelContainerMSDal();


        /// <summary>
        ///根据托盘/箱号查询详细信息
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/DelContainer/QueryContainer")]
        [HttpPost]
        public IHttpActionResult QueryContainer(dynamic para)
        {
            string mach = Convert.ToString(para.lottype).ToString();
            string lot = Convert.ToString(para.lot).ToString();
            IEnumerable<dynamic> list = null;
            // The lottype must be exactly "container" or "pallet". Any other value leaves list
            // null, so Json(null) is returned instead of an error.
            if (mach == "container")
            { list = MSDalObj.QueryStockInfoByContainer(lot);  }
            if (mach == "pallet")
            { list = MSDalObj.QueryStockInfoByPallet(lot); }
            return Json(list);
        }


        /// <summary>
        /// 删除托盘序列好
        /// </summary>
        /// <param name="para"></param>
        /// <returns></returns>
        [Route("api/DelContainer/DelPallet")]
        [HttpPost]
        public IHttpActionResult DelPallet(dynamic para)
        {
            try
            {
                // The pallets field must be a JSON array of strings. If it is missing or has the
                // wrong shape, the conversion throws and the catch below reports fail.
                string[] pallets = para.pallets.ToObject<string[]>();
                foreach (var item in pallets)
                {
                    // Deletes run one by one with no rollback here. For ["A","B","C"] with B
                    // throwing, A has already been passed to DelPallet, C is never attempted, and
                    // the reply is fail.
                    MSDalObj.DelPallet(item);
                }
                return Json(new { success = "success" });
            }
            catch(Exception err)
            {
                return Json(new { success = "fail" ,message=err.Message});
            }
           
        }
    }
}
