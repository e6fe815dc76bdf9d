/*
 * Runs module-related queries against the mesModel database. Each method opens its own short-lived
 * context, asks ModuleInfoCheckDal for the SQL text, runs it through DynamicListFromSql with a
 * parameter object, and returns the rows as a list of untyped objects. No state is kept between
 * calls, so the methods can be called in any order.
 */
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models.mesModel;

namespace Warehouse.DAL.AppDal
{
    public class ModuleInfoDal
    {
        public List<object> ModuleInfo(string serial)
        {
            using (var ctx = new mesModel())
            {
                var dalModuleCheckSql = new ModuleInfoCheckDal();
                string sql =  dalModuleCheckSql.SeachModuleSql(serial);
                // The anonymous object supplies serial's value under the property name serial as
                // the query's parameter.
                var data = ctx.DynamicListFromSql(sql, new { serial });
                // ToList runs inside the using block, so the rows are read before the context is
                // disposed.
                return data.ToList();
            }
               
        }

        public List<object> ModuleInfoTwo(string serial)
        {
            using (var ctx = new mesModel())
            {
                var dalModuleCheckSql = new ModuleInfoCheckDal();
                string sql = dalModuleCheckSql.SeachModuleTwoSql(serial);
                var data = ctx.DynamicListFromSql(sql, new { serial });
                return data.ToList();
            }

        }

        public List<object> holds(string serial,dynamic info)
        {
            using (var ctx = new mesModel())
            {
                var dalModuleCheckSql = new ModuleInfoCheckDal();
                string sql = dalModuleCheckSql.HoldsSql(serial);
                var data = ctx.DynamicListFromSql(sql, new { serial });
                // data is replaced here, so the returned list holds only this second query's rows.
                sql = dalModuleCheckSql.HoldsQcSql(info);
                // Casting the dynamic result to a dictionary makes the call statically bound, so
                // data keeps its list type; the dictionary's keys and values become the query's
                // parameters.
                data = ctx.DynamicListFromSql(sql, (Dictionary<string, object>)info.ToObject<Dictionary<string, object>>());
                return data.ToList();
            }

        }

        public List<object> searchBigBad()
        {
            using (var ctx = new mesModel())
            {
                var dalModuleCheckSql = new ModuleInfoCheckDal();
                string sql = dalModuleCheckSql.searchBigBadSql();
                // This query takes no parameters, so null is passed.
                var data = ctx.DynamicListFromSql(sql, null);
                return data.ToList();
            }

        }

        public List<object> searchSmallBad(string BigBad)
        {
            using (var ctx = new mesModel())
            {
                var dalModuleCheckSql = new ModuleInfoCheckDal();
                string sql = dalModuleCheckSql.searchSmallBadSql(BigBad);
                var data = ctx.DynamicListFromSql(sql, new { BigBad });
                return data.ToList();
            }

        }

        public List<object> addBadnesss(dynamic defectInfo)
        {
            using (var ctx = new mesModel())
            {
                var dalModuleCheckSql = new ModuleInfoCheckDal();
                string sql = dalModuleCheckSql.addBadnesssSql(defectInfo);
                var data = ctx.DynamicListFromSql(sql, (Dictionary<string, object>)defectInfo.ToObject<Dictionary<string, object>>());
                return data.ToList();
            }

        }
    }
}
