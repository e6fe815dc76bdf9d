/*
 * Reads and sets the QC enable flag kept in tqcisenables: setting writes every row in one batch
 * update and returns the affected count, while reading takes whichever row comes first.
 */
using System.Linq;
using Warehouse.Models.whMS;
using Z.EntityFramework.Plus;

namespace Warehouse.DAL.SysConfig
{
    public class QCConfigMSDal
    {

        public int SetQCConfig(string setValue)
        {
            using (whMSModel MSDb = new whMSModel())
            {
                //修改全部数据为 ： isenable = setValue
                int UpdateRows = MSDb.tqcisenables
                    .Update(x => new tqcisenable { isenable = setValue });

                return UpdateRows;
            }
        }

        /// <summary>
        /// Null when the table has no rows.
        /// </summary>
        public tqcisenable QueryQCConfig()
        {
            using (whMSModel MSDb = new whMSModel())
                return MSDb.tqcisenables.FirstOrDefault();
        }
    }
}
