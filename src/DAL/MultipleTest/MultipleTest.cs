/*
 * Lists every IV test of modules by passing the search on to TestDataDetail.QueryData2. The
 * dynamic entry point copies the request's lot, wo, bt, et and workshop members into a search
 * model and then calls the typed method.
 */
using System.Collections.Generic;
using Warehouse.WebApi.Model;

namespace Warehouse.DAL.MultipleTest
{
    /// <summary>
    /// 多次测试明细：组件的每一次 IV 测试，即 TestDataDetail.QueryData2。
    /// </summary>
    public class MultipleTest
    {
        //para: lot（序列号）、wo、bt、et、workshop
        public List<dynamic> QueryStockInfoByPallet(dynamic para)
        {
            // The members are bound at run time, so a request object that lacks one of these names
            // fails here.
            return QueryStockInfoByPalletNew(new MultipleTestDetailReportSeerchModel
            {
                SerialNum = para.lot, WorkOrder = para.wo, TestTimeBegin = para.bt, TestTimeEnd = para.et, WorkShop = para.workshop
            });
        }

        public List<dynamic> QueryStockInfoByPalletNew(MultipleTestDetailReportSeerchModel model)
        {
            // A missing begin time is passed as an empty string, while a missing end time stays
            // null.
            return new TestDataDetail.TestDataDetail().QueryData2(model.SerialNum, model.WorkOrder, model.TestTimeBegin ?? "", model.TestTimeEnd, model.WorkShop, "", "", "", "");
        }
    }
}
