/*
 * Builds a monthly fragment-rate report for one workshop. It loads the month's rows from the
 * mesConn database and inserts a weekly summary row after each run of rows that fall in the same
 * week of the year. It then transposes the table, so each daily or weekly row becomes a column and
 * each metric becomes a row. Weekly rows sum most metrics, keep the last row's value for two
 * columns, and recompute per-thousand ratios from the summed columns.
 */
using SelvaNor.DAL;
using System;
using System.Configuration;
using System.Data;
using System.Globalization;
using System.Web.Http;

namespace Warehouse.WebApi.NewReport
{
    /// <summary>
    /// 碎片率报表
    /// </summary>
    public class FragmentRateReportController : ApiController
    {
        /// <summary>
        /// Calendar used to number the weeks that rows are grouped by.
        /// </summary>
        private GregorianCalendar gc = new GregorianCalendar();
        private ReportDal report = new ReportDal();
        /// <summary>
        /// Shared by all requests and built once when the type initializes, so a missing mesConn
        /// entry fails at type load rather than on a single request.
        /// </summary>
        private static DbUtility dbhelp = new DbUtility(ConfigurationManager.ConnectionStrings["mesConn"].ToString(), DbProviderType.SqlServer);

        [Route("api/FragmentRateReport/FragmentRateReport")]
        [HttpPost]
        public IHttpActionResult FragmentRateReport(dynamic para)
        {
            // The fields come from the posted JSON body; year and month are joined as text into a
            // date, so month may be sent as 3 or 03.
            string workshop = para.workshop;
            string year = para.year;
            string month = para.month;
            DateTime currentDate = DateTime.Parse(year + "-" + month + "-01");
            int weeknum = gc.GetWeekOfYear(currentDate, CalendarWeekRule.FirstDay, DayOfWeek.Saturday);
            //获取开始日期到结束日期
            string startAddress = currentDate.ToString();
            // The range runs from the first of the month to the first of the next month, and both
            // bounds are formatted by the server's current culture.
            string endAddress = currentDate.AddMonths(1).ToString();
            // Rows are read by position below: a YYMMDD date column plus metrics in columns 1 to
            // 13.
            DataTable dt1 = dbhelp.ExecuteDataTable(report.FragmentRateReportSql(startAddress, endAddress, workshop), report.DbParam());
            DataTable dt3 = new DataTable();
            // dt2 gets the same rows plus the inserted weekly summaries; dt3 gets the transposed
            // output.
            DataTable dt2 = dt1.Copy();
            //增加变量备用，结算周数
            DataRow dr1 = dt2.NewRow();
            //统计循环次数
            int num = 0;
            //增加变量，判断是第几周
            int myweeknum = 0;
            int myweeknum1 = weeknum;

            // A week ends only when a row's week differs from the previous row's, so rows of one
            // week must be contiguous or the week yields several summaries.
            for (int i = 0; i < dt1.Rows.Count; i++)
            {
                //获取行数的周数
                myweeknum1 = gc.GetWeekOfYear(DateTime.Parse(dt1.Rows[i]["YYMMDD"].ToString()), CalendarWeekRule.FirstDay, DayOfWeek.Sunday);
                //第一条数据星期
                if (i == 0)
                {
                    myweeknum = myweeknum1;
                }
                //判断是否在一周
                if (myweeknum == myweeknum1)
                {
                    // Columns fill in ascending order, so the ratio columns 5, 7, 12 and 13 divide
                    // running sums already updated for this row in the same pass.
                    for (int j = 1; j < 14; j++)
                    {
                        double D = 0;
                        dr1[0] = "第" + myweeknum1.ToString() + "周";
                        // A fresh row holds DBNull, whose text is empty, so each sum starts from
                        // zero.
                        if (!string.IsNullOrEmpty(dr1[j].ToString()))
                        {
                            D = Convert.ToDouble(dr1[j]);
                        }
                        //特殊地方单独相加不做除法
                        if (j == 4 || j == 6)     //测试单量  抛料率
                        {
                            // Columns 4 and 6 are overwritten by each row, so the summary keeps
                            // the week's last value.
                            D = Convert.ToDouble(dt1.Rows[i][j]);
                        }
                        else if (j == 5)     //片/每小时
                        {
                            // Example: summed column 2 = 50 and column 1 = 10000 give 50 / 10000 *
                            // 1000 = 5.
                            D = Convert.ToDouble(dr1[2]) / Convert.ToDouble(dr1[1]) * 1000;
                        }
                        else if (j == 7)     //单投
                        {
                            D = Convert.ToDouble(dr1[3]) / Convert.ToDouble(dr1[1]) * 1000;
                        }
                        else if (j == 12)     //分选抛片率
                        {
                            // A zero denominator yields 0 instead of dividing.
                            if (Convert.ToDouble(dr1[8]) == 0)
                            {
                                D = 0;
                            }
                            else
                            {
                                D = Convert.ToDouble(dr1[9]) / Convert.ToDouble(dr1[8]) * 1000;
                            }
                        }
                        else if (j == 13)     //贴片抛片率
                        {
                            if (Convert.ToDouble(dr1[10]) == 0)
                            {
                                D = 0;
                            }
                            else
                            {
                                D = Convert.ToDouble(dr1[11]) / Convert.ToDouble(dr1[10]) * 1000;
                            }
                        }
                        else
                        {
                            D = D + Convert.ToDouble(dt1.Rows[i][j]);
                        }
                        dr1[j] = D;
                    }
                    //当最后一个的时候处理
                    if (i == dt1.Rows.Count - 1)
                    {
                        // The last row closes the final week; dt1 row i sits at i + num in dt2, so
                        // i + num + 1 is the end of dt2.
                        dt2.Rows.InsertAt(dr1, i + num + 1);
                    }
                }
                else
                {
                    num++;
                    // The finished summary goes just before the current row. Example: rows 0 and 1
                    // in one week and row 2 in the next give num = 1 and index 2 - 1 + 1 = 2,
                    // between them.
                    dt2.Rows.InsertAt(dr1, i - 1 + num);
                    // The new summary is seeded only from the current row, which opens the next
                    // week.
                    dr1 = dt2.NewRow();
                    myweeknum = myweeknum1;
                    for (int j = 1; j < 14; j++)
                    {
                        double D = 0;
                        dr1[0] = "第" + myweeknum1.ToString() + "周";
                        if (!string.IsNullOrEmpty(dr1[j].ToString()))
                        {
                            D = Convert.ToDouble(dr1[j]);
                        }
                        if (j == 4 || j == 6)     //测试单量  抛料率
                        {
                            D = Convert.ToDouble(dt1.Rows[i][j]);
                        }
                        else if (j == 5)     //片/每小时
                        {
                            D = Convert.ToDouble(dr1[2]) / Convert.ToDouble(dr1[1]) * 1000;
                        }
                        else if (j == 7)     //单投
                        {
                            D = Convert.ToDouble(dr1[3]) / Convert.ToDouble(dr1[1]) * 1000;
                        }
                        else if (j == 12)     //分选抛片率
                        {
                            if (Convert.ToDouble(dr1[8]) == 0)
                            {
                                D = 0;
                            }
                            else
                            {
                                D = Convert.ToDouble(dr1[9]) / Convert.ToDouble(dr1[8]) * 1000;
                            }
                        }
                        else if (j == 13)     //贴片抛片率
                        {
                            if (Convert.ToDouble(dr1[10]) == 0)
                            {
                                D = 0;
                            }
                            else
                            {
                                D = Convert.ToDouble(dr1[11]) / Convert.ToDouble(dr1[10]) * 1000;
                            }
                        }
                        else
                        {
                            D = D + Convert.ToDouble(dt1.Rows[i][j]);
                        }
                        dr1[j] = D;
                    }
                    //当最后一个的时候处理
                    if (i == dt1.Rows.Count - 1)
                    {
                        dt2.Rows.InsertAt(dr1, i + num + 1);
                    }
                }
            }

            //行列转换
            for (int j = 0; j < dt2.Rows.Count; j++)
            {
                // Each dt2 row, daily or summary, becomes a column named by its YYMMDD value;
                // DataTable rejects duplicate column names.
                dt3.Columns.Add(dt2.Rows[j]["YYMMDD"].ToString());

            }
            // Each of dt2's first 14 columns becomes one row of dt3.
            for (int j = 0; j < 14; j++)
            {

                DataRow drr = dt3.NewRow();
                for (int i = 0; i < dt2.Rows.Count; i++)
                {
                    drr[i] = dt2.Rows[i][j];

                }
                dt3.Rows.Add(drr);
            }
            // Drops the row built from dt2's column 0, leaving the metric rows; with no data, dt3
            // has no columns and 13 empty rows remain.
            dt3.Rows.RemoveAt(0);

            return Json(dt3);

        }
    }
}
