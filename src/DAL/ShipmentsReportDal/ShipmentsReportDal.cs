/*
 * Builds and runs the shipment report query through the MES context. The query joins pallets to
 * their module serials, IV test values, workshop area, container and shipment data, and sales
 * order. Optional filters are appended to the query as SQL text, and InList turns comma-separated
 * container or work-order lists into the quoted items of a SQL in list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;
using System.Data.SqlClient;
using Dapper;
using Warehouse.Models.whMS;
using System.Web;


namespace Warehouse.DAL.ShipmentsReportDal
{
    public class ShipmentsReportDal
    {
        /// <summary>
        /// Each non-empty argument appends one "and" condition after 1=1, and an argument of
        /// exactly '' for container or work order counts as empty. Single quotes in text values are
        /// doubled so each value stays inside its SQL literal. SQL Server converts the date
        /// strings, so they must be in a format it accepts.
        /// </summary>
        public List<dynamic> ShipmentsReport(string StartDateTime, string EndDateTime, string WorkShop, string product_code, string power_grade, string containerno, string workorder = null)
        {
            using (mesModel db = new mesModel())
            {
                string sql = string.Empty;
                string sqlcontainerno = string.Empty;
                if (!string.IsNullOrEmpty(StartDateTime))
                {
                    sqlcontainerno += " and g.shipmenttime >= '" + StartDateTime.Replace("'", "''") + "'  ";
                }
                if (!string.IsNullOrEmpty(EndDateTime))
                {
                    sqlcontainerno += " and g.shipmenttime <= '" + EndDateTime.Replace("'", "''") + "' ";
                }
                if (!string.IsNullOrEmpty(WorkShop))
                {
                    sqlcontainerno += " and c.area_code = '" + WorkShop.Replace("'", "''") + "'    ";
                }
                if (!string.IsNullOrEmpty(product_code))
                {
                    sqlcontainerno += " and a.product_code = '" + product_code.Replace("'", "''") + "'    ";
                }
                if (!string.IsNullOrEmpty(power_grade))
                {
                    sqlcontainerno += " and a.power_grade = '" + power_grade.Replace("'", "''") + "'    ";
                }
                if (!string.IsNullOrEmpty(containerno) && containerno != "''")
                {
                    sqlcontainerno += " and e.containerno in( " + InList(containerno) + " )   ";
                }
                if (!string.IsNullOrEmpty(workorder) && workorder != "''")
                {
                    sqlcontainerno += " and b.workorder in( " + InList(workorder) + " )   ";
                }
                // Every join is a left join from pack_pallets, so a pallet still appears without
                // serials, IV data or a container unless a filter on those columns drops it. The
                // report returns one row per pallet and serial, with times in style 120
                // (yyyy-mm-dd hh:mi:ss).
                sql = @"
SELECT CONVERT(varchar(100), g.shipmenttime, 120) as outtime,h.sale_order as orderid,f.descriptions as area_code,
a.product_code,a.power_grade,e.containerno,
g.materialcompany,g.billlading,g.plateno,g.shipmentcarton,
CONVERT(varchar(100), a.pack_date, 120) as pack_date,a.pallet_nbr,b.serial_nbr,d.voc,
d.isc,d.vpm,d.ipm,d.pmax,d.ff,a.current_grade
  FROM mes_main.dbo.pack_pallets a 
  left join mes_main.dbo.assembly_status b
  on a.pallet_nbr = b.pallet_nbr
  left join mes_main.dbo.config_workstation c
  on a.wks_id =c.wks_id
  left join mes_level2_iface.dbo.iv d
  on b.serial_nbr =d.serial_nbr
  left join wh.dbo.tcontainerpallet e 
  on a.pallet_nbr =e.palletno
  left join mes_main.dbo.df_areas f
  on c.area_code =f.area_code
  left join wh.dbo.tcontainer g
  on e.containerno =g.containerno
  left JOIN mes_main.dbo.wo_mfg h
  on h.workorder = b.workorder
  where 1=1 " + sqlcontainerno;
                var dynamicList = db.DynamicListFromSql(sql, null); return dynamicList.ToList();
            }
        }

        //A comma-separated list, its items quoted or not, as the quoted items of a SQL in list.
        private static string InList(string list)
        {
            // For example, "A1, 'B2'" splits into "A1" and " 'B2'". Trimming spaces and outer
            // quotes gives A1 and B2, and the result is "'A1','B2'". An empty item becomes ''.
            string[] items = list.Split(',');
            for (int i = 0; i < items.Length; i++)
            {
                items[i] = "'" + items[i].Trim().Trim('\'').Replace("'", "''") + "'";
            }
            return string.Join(",", items);
        }
    }
}
