/*
 * Keeps one sequence counter row per workshop and plan date. Query reads that row or returns null
 * if it is absent, Create inserts a new row, and Update overwrites its seq_nbr.
 */
using System.Linq;
using System.Web;
using Warehouse.Models.mesModel;
using Warehouse.Models.DTO;
using System.Data.Entity;
using Z.EntityFramework.Plus;
namespace Warehouse.DAL.Config.WorkOrderSequence
{
    public class WorkOrderSequence
    {
        public seq_ctrl_wo_zx Query(string Workshop,string PlanDate)
        {
            using (mesModel context = new mesModel())
            {
                return context.seq_ctrl_wo_zx.FirstOrDefault(a=>a.area_code == Workshop&&a.plan_date == PlanDate);
            }
        }

        public int Update(string Workshop,string PlanDate,int Qty)
        {
            using (mesModel context = new mesModel())
            {
                // Returns the count of rows changed, which is 0 when no row matches the pair. Qty
                // is cast to short without a check, so 40000 is stored as -25536.
                return context.seq_ctrl_wo_zx.Where(a=>a.area_code==Workshop && a.plan_date == PlanDate)
                    .Update(x=>new seq_ctrl_wo_zx {seq_nbr=(short)Qty });
            }
        }
        public int Create(seq_ctrl_wo_zx Sequence)
        {
            using (mesModel context = new mesModel())
            {
                context.seq_ctrl_wo_zx.Add(Sequence);
                return context.SaveChanges();
            }
        }
    }
}
