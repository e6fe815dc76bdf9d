/*
 * Runs close-condition SQL for two condition kinds, LCL and PUT, against the mes database and
 * returns the rows as dynamic objects. Every method follows the same path: open a fresh mesModel
 * context, ask CloseConditionSqlDal for the SQL text, run it through Extend.DynamicListFromSql,
 * and copy the rows into a list before the context is disposed. No state is shared between calls.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Warehouse.Models;
using Warehouse.Models.mesModel;
using System.Web.Mvc;

namespace Warehouse.DAL.CloseCondition
{
    public class CloseConditionDal

    {

        /// <summary>
        /// Despite its name, this method gets its SQL from InsertLCLConditionSql and passes back
        /// whatever rows that statement returns.
        /// </summary>
        public List<dynamic> UpdateLCLCondition(dynamic LCLCondition)

        {

            using (var db = new mesModel())

            {
                CloseConditionSqlDal res2 = new CloseConditionSqlDal();

                string sql = res2.InsertLCLConditionSql(LCLCondition);

                IEnumerable<dynamic> list = Extend.DynamicListFromSql(db, sql);

                return list.ToList();
            }
        }

        public List<dynamic> UpdatePUTCondition(dynamic PUTCondition)

        {

            using (var db = new mesModel())

            {
                CloseConditionSqlDal res2 = new CloseConditionSqlDal();

                string sql = res2.InsertPUTConditionSql(PUTCondition);

                IEnumerable<dynamic> list = Extend.DynamicListFromSql(db, sql);

                return list.ToList();
            }
        }

        /// <summary>
        /// Takes no filter, so the SQL builder alone decides which LCL rows come back.
        /// </summary>
        public List<dynamic> SearchLCLInfo()
        {
            using (var db = new mesModel())
            {
                CloseConditionSqlDal res2 = new CloseConditionSqlDal();

                string sql = res2.SearchLCLInfoSql();

                IEnumerable<dynamic> list = Extend.DynamicListFromSql(db, sql);

                return list.ToList();
            }
        }

        public List<dynamic> SearchPUTInfo()
        {
            using (var db = new mesModel())
            {
                CloseConditionSqlDal res2 = new CloseConditionSqlDal();

                string sql = res2.SearchPUTInfoSql();

                IEnumerable<dynamic> list = Extend.DynamicListFromSql(db, sql);

                return list.ToList();
            }
        }
    } 



}
