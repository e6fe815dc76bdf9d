/*
 * Exposes a POST search endpoint for final power test records. It turns a newline-separated list
 * of serial numbers into a quoted, escaped list and passes it with the other filters from the
 * search model to db.QueryData. Each returned row is flattened into an anonymous object of
 * strings, with "-" for null columns, and the list is returned under a data key via Success. Any
 * exception thrown along the way produces the Failure response instead.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Web.Http;
using Warehouse.WebApi.Model;
using System.Data.Common;
using System.Data.Entity;
using MySql.Data.MySqlClient;
using System.Data;
namespace Warehouse.WebApi
{
    public partial class TestDataDetailController : BaseController
    {
        /// <summary>
        /// 查询
        /// </summary>
        /// <param name="model"></param>
        /// <returns></returns>
        [HttpPost, Route("QueryDataNew")]
        public IHttpActionResult QueryDataNew(FinalPowerTestReportSearchModel model)
        {
            try
            {
                // Stays empty when the model has no serial numbers, and is passed to QueryData as
                // the empty string in that case.
                string serialnum = "";
                if (!string.IsNullOrEmpty(model.SerialNum))
                {
                    // Splits on both CRLF and LF so lists with either line ending are accepted,
                    // and drops blank lines.
                    var sns = model.SerialNum.Split(new string[] { "\r\n", "\n" }, System.StringSplitOptions.RemoveEmptyEntries).ToList();
                    // Trims, removes duplicates, then drops entries left empty by trimming. For
                    // example "A1\r\n A1 \n B2" gives ["A1"," A1 "," B2"], then ["A1","A1","B2"],
                    // then ["A1","B2"]. If every line is whitespace the list is empty and
                    // serialnum later becomes "''".
                    var tmp_sns = sns.Select(x => x.Trim()).Distinct().Where(s => !string.IsNullOrEmpty(s)).ToList();
                    serialnum = string.Join(@"','", tmp_sns.Select(s => MySqlHelper.EscapeString(s)));
                    serialnum = "'" + serialnum + "'";

                }
                //创建集合用于组织数据
                var datalist = db.QueryData(serialnum, model.WorkOrder,model.TestTimeBegin, model.TestTimeEnd,model.WorkShop,model.PalletNum,
                    model.OrderNum,model.ContainerNum,model.CheckNum);
                // Holds anonymous objects, hence the element type object.
                List<object> print = new List<object>();
                datalist.ForEach(x =>
                {

                    // Every field is converted to a string, with "-" for null. The property names
                    // on the left become the keys of each result item, and several differ from
                    // their source columns, as rxdateandtime does from wks_id.
                    print.Add(new
                    {
                        storageNum = ((x.container_nbr == null) ? "-" : x.container_nbr.ToString()),
                        palletnum = ((x.pallet_nbr == null) ? "-" : x.pallet_nbr.ToString()),
                        workid = ((x.pack_seq == null) ? "-" : x.pack_seq.ToString()),
                        taskno = ((x.workorder == null) ? "-" : x.workorder.ToString()),
                        ordernbr = ((x.sale_order == null) ? "-" : x.sale_order.ToString()),
                        serialnbr = ((x.serial_nbr == null) ? "-" : x.serial_nbr.ToString()),
                        rxtime = ((x.wks_visit_date == null) ? "-" : x.wks_visit_date.ToString()),
                        rxdateandtime = ((x.wks_id == null) ? "-" : x.wks_id.ToString()),
                        grade = ((x.power_grade == null) ? "-" : x.power_grade.ToString()),
                        finalresult = ((x.current_grade == null) ? "-" : x.current_grade.ToString()),  //最终结果
                        vocgrade = ((x.exterior_grade == null) ? "-" : x.exterior_grade.ToString()),
                        dctgrade = ((x.el_grade == null) ? "-" : x.el_grade.ToString()),
                        judgesection = ((x.final_grade == null) ? "-" : x.final_grade.ToString()),    //判定环节
                        pmpp = ((x.pmax == null) ? "-" : x.pmax.ToString()),
                        impp = ((x.isc == null) ? "-" : x.isc.ToString()),
                        vmpp = ((x.voc == null) ? "-" : x.voc.ToString()),
                        impppm = ((x.ipm == null) ? "-" : x.ipm.ToString()),
                        vmpppm = ((x.vpm == null) ? "-" : x.vpm.ToString()),
                        ff = ((x.ff == null) ? "-" : x.ff.ToString()),
                        rs = ((x.rs == null) ? "-" : x.rs.ToString()),
                        rsh = ((x.rsh == null) ? "-" : x.rsh.ToString()),
                        eff = ((x.eff == null) ? "-" : x.eff.ToString()),
                        tm = ((x.env_temp == null) ? "-" : x.env_temp.ToString()),
                        tmod = ((x.tmod == null) ? "-" : x.tmod.ToString()),
                        supplier = ((x.cell_supplier == null) ? "-" : x.cell_supplier.ToString()),  //电池厂商
                        cellUopA = ((x.cell_uop == null) ? "-" : x.cell_uop.ToString()),
                        cellColor = ((x.cell_color == null) ? "-" : x.cell_color.ToString()),
                        cellGrade = ((x.cell_grade == null) ? "-" : x.cell_grade.ToString()),
                        cellType = ((x.cell_type == null) ? "-" : x.cell_type.ToString()),
                        cellEff = ((x.cell_eff == null) ? "-" : x.cell_eff.ToString()),
                        chipPackingstatus = ((x.pallet_status_desc == null) ? "-" : x.pallet_status_desc.ToString()),
                        cellnum = ((x.cell_qty == null) ? "-" : x.cell_qty.ToString()),
                        edge = ((x.EDGL == null) ? "-" : x.EDGL.ToString()),
                        fff = ((x.fff == null) ? "-" : x.fff.ToString()),
                        crystalType = ((x.crys_type == null) ? "-" : x.crys_type.ToString()),
                        cellSize = ((x.cell_size == null) ? "-" : x.cell_size.ToString())
                        
                    });
                });
                // Returns from inside the try, so the Failure below runs only after an exception.
                return Success(new  {  data = print });
            }
            catch (Exception ex)
            {
            }
            // Reached only after the catch, and reports a generic query error message.
            return Failure("查询异常");
        }

      


    }
}
