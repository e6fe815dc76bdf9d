/*
 * Returns the locations a pallet may use: any location whose status is not "Y" is returned as is,
 * while a "Y" location is kept only if every attribute column it fills matches the pallet's value.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using Warehouse.DAL.LCL;
using Newtonsoft.Json;

namespace Warehouse.WebApi
{
    public partial class stockinController : BaseController
    {
        #region 验证托盘是否可以使用
        /// <summary>
        /// 验证托盘是否可以使用
        /// </summary>
        /// <param name="Pallet"></param>
        /// <returns></returns>
        public List<dynamic> LocationPalletCanUsed(string Pallet)
        {
            //先查询出所有的库位信息
            var allLocationList = StockInMSdal.QueryAllLocationCondction();
            // Only the first row returned for the pallet serves as the reference values.
            var info = new LCLMSDal().QueryPalletAndProduct(Pallet).FirstOrDefault();
            List<dynamic> dy = new List<dynamic>();
            //循环所有库位信息
            foreach (dynamic item in allLocationList)
            {
                // Locations with any other status skip the checks and are added unchanged by the
                // else branch.
                if (Convert.ToString(item.status) == "Y")
                {
                    //库位信息不符合以下条件的不能进行操作
                    bool canUse = true;
                    // A DBNull column places no limit, so a location with only color set is kept
                    // for any pallet of that color; numeric columns are converted to int before
                    // comparing.
                    if (!Convert.IsDBNull(item.powergrade) && info.powergrade.ToString() != item.powergrade) { canUse = false; }
                    if (!Convert.IsDBNull(item.igrade) && info.igrade != item.igrade) { canUse = false; }
                    if (!Convert.IsDBNull(item.finalgrade) && info.finalgrade != item.finalgrade) { canUse = false; }
                    if (!Convert.IsDBNull(item.color) && info.color != item.color) { canUse = false; }
                    if (!Convert.IsDBNull(item.cellqty) && info.cellqty != Convert.ToInt32(item.cellqty)) { canUse = false; }
                    if (!Convert.IsDBNull(item.bartype) && info.bartype != Convert.ToInt32(item.bartype)) { canUse = false; }
                    if (!Convert.IsDBNull(item.modulespec) && info.modulespec != Convert.ToInt32(item.modulespec)) { canUse = false; }
                    if (canUse)
                    {
                        dy.Add(item);
                    }
                }
                else { dy.Add(item); }
            }


            return dy;
        }
        #endregion
    }
}
