/*
 * Loads the rows behind drop-down lists, with L6 methods querying through mymesModel and L8
 * methods through mesModel. Each method opens its own context, runs one fixed query with no
 * parameters through DynamicListFromSql, and returns the rows as a list of objects. No state is
 * shared between calls.
 */
using Dapper;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Warehouse.Models.mesMysqlModel;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.DropDownListDal
{
    public class DropDownListDal
    {
        public List<Object> worksiteL6()
        {
            using (mymesModel _mesModel = new mymesModel())
            {
                string sql = "SELECT * FROM js_mes.df_worksite_list ";
                var list = _mesModel.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        public List<Object> worksiteL8()
        {
            using (mesModel _mesModel = new mesModel())
            {
                string sql = @"SELECT *
  FROM [mes_main].[dbo].[df_processes]";
                var list = _mesModel.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        public List<Object> WorkShopL6()
        {
            using (mymesModel _mesModel = new mymesModel())
            {
                // Only rows whose link description is 'workshop' and whose State is 'Y' are
                // returned.
                string sql = @"SELECT * FROM js_mes.df_config_condition_linkage
where LINKDESCRIPTION ='workshop' and State = 'Y'";
                var list = _mesModel.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
        public List<Object> WorkShopL8()
        {
            using (mesModel _mesModel = new mesModel())
            {
                // Only the area code and description of areas with active_flag 1 are returned.
                string sql = @"SELECT area_code,descriptions
  FROM mes_main.dbo.df_areas
  where active_flag = 1";
                var list = _mesModel.DynamicListFromSql(sql, null);
                return list.ToList();
            }
        }
    }
}
