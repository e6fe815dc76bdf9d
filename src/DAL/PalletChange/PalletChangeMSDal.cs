/*
 * Looks up and reassigns pallets in container assignments in the whMS database. QueryLot finds the
 * container that a pallet is assigned to and passes that container number to LCLMSDal for pallet
 * and stock details. Change moves an assignment from an old pallet to a new one. It runs a chain
 * of checks, and each check returns a message string on failure. Only when every check passes does
 * it rewrite the pallet number and return "success". Each call opens its own context and disposes
 * it before returning.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.DAL.LCL;
using Warehouse.Models.whMS;
using Z.EntityFramework.Plus;

namespace Warehouse.DAL.PalletChange
{
    public class PalletChangeMSDal
    {

        /// <summary>
        /// Returns null when the pallet has no container row. Otherwise it uses the container
        /// number of the first matching row.
        /// </summary>
        public List<Object> QueryLot(string Pallet)
        {
            using (var context = new whMSModel())
            {
                List<tcontainerpallet> tcontainerpallets = context.tcontainerpallets.Where(b => b.palletno == Pallet).ToList();
                if(tcontainerpallets.Count==0)
                {
                    return null;
                }
                return new LCLMSDal().QueryPalletinfoAndStockInfo(tcontainerpallets.FirstOrDefault().containerno);
            }
            
        }

        public  string  Change(string Old,string New)
        {
            var context = new whMSModel();
            try
            {
                // Left-joins Old's container rows to their stock-in logs and keeps only the log
                // with the highest id, or the row with no log. When no log exists, status comes
                // back null.
                var query = from a in context.tcontainerpallets
                            from b in context.tstockinlogs.Where(s => s.palletno == a.palletno).DefaultIfEmpty()
                            where a.palletno == Old && (b == null || b.id == context.tstockinlogs.Where(c => c.palletno == Old).Max(d => d.id))
                            select new
                            {
                                containerno = a.containerno,
                                status = b.status
                            };
                var pcr = query.FirstOrDefault();
                if(pcr==null){
                    return "托盘:"+Old+"没有拼柜";
                }

                // A latest status of 2 or 3 blocks the change. Any other status, or no log at all,
                // lets it continue.
                if (pcr.status != null && Convert.ToInt16(pcr.status) == 2)
                {
                    return "托盘:" + Old + "已经入库";
                }

                if (pcr.status != null && Convert.ToInt16(pcr.status) == 3)
                {
                    return "托盘:" + Old + "已经出货";
                }

                // The new pallet must not already be assigned to any container.
                bool isxin = context.tcontainerpallets.Any(a => a.palletno == New);
                if (isxin)
                {
                    return "托盘:" + New + "已经拼柜";
                }

                

                // Only New's latest stock-in log, the one with the highest id, is checked. When
                // none is found, both status checks are skipped.
                var stockinlog = context.tstockinlogs.Where(a => a.id == context.tstockinlogs.Where(c => c.palletno == New).Max(b => b.id)).FirstOrDefault();
                if (stockinlog != null)
                {
                    if (stockinlog.status == 2)
                    {
                        return "托盘:" + New + "已经入库";
                    }
                    if (stockinlog.status == 3)
                    {
                        return "托盘:" + New + "已经出货";
                    }
                }


                // Reads the container Old belongs to. Its attributes are the ones New must match.
                var container = context.tcontainers.Where(a => a.containerno == context.tcontainerpallets.Where(b => b.palletno == Old).FirstOrDefault().containerno).FirstOrDefault();

                dynamic pinfo = new LCLMSDal().QueryPalletAndProduct(New).FirstOrDefault();
                if (pinfo == null)
                {
                    return "新托盘" + New + "不存在";
                }

                // Each attribute is compared only when the container has a value for it, so a null
                // container value accepts anything. Values from pinfo are compared as strings: for
                // example, a container powergrade of "400" matches a pinfo powergrade of 400.
                if (container.powergrade != null && container.powergrade != pinfo.powergrade.ToString())
                {
                    return "旧托盘与新托盘的柜号功率不一致";
                }

                if (container.igrade != null && container.igrade != pinfo.igrade.ToString())
                {
                    return "旧托盘与新托盘的柜号电流不一致";
                }


                if (container.color != null && container.color != pinfo.color.ToString())
                {
                    return "旧托盘与新托盘的柜号颜色不一致";
                }

                if (container.finalgrade != null && container.finalgrade != pinfo.finalgrade.ToString())
                {
                    return "旧托盘与新托盘的柜号最终等级不一致";
                }

                if (container.cellqty != null && container.cellqty != pinfo.cellqty.ToString())
                {
                    return "旧托盘与新托盘的柜号电池数量不一致";
                }

                if (container.bartype != null && container.bartype != pinfo.bartype.ToString())
                {
                    return "旧托盘与新托盘的柜号晶体类型不一致";
                }


                if (container.modulespec != null && container.modulespec != pinfo.modulespec.ToString())
                {
                    return "旧托盘与新托盘的柜号组件规格不一致";
                }
                // This is a Z.EntityFramework.Plus batch update that runs directly in the database
                // without SaveChanges. It renames every row holding Old.
                context.tcontainerpallets.Where(a => a.palletno == Old).Update(x => new tcontainerpallet { palletno = New });
                return "success";
            }
            finally
            {
                // Disposes the context on every return path, including the early failure messages.
                if (context != null)
                {
                    ((IDisposable)context).Dispose();
                }
            }

            
        }




    }
}
