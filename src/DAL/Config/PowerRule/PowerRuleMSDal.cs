/*
 * Reads the power grading configuration: a rule group by its id, and the power and current bands
 * that belong to that group. Each query filters on the same power_grade_group_id, so one id links
 * a group to its bands. An unknown id gives an empty list or null.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Warehouse.Models.mesModel;
using Warehouse.Models.DTO;
using System.Data.Entity;
namespace Warehouse.DAL.Config.PowerRule
{
   public class PowerRuleMSDal
    {
        public List<PowerRangeDto> QueryPowerRange(short Id)
        {
            using (mesModel context = new mesModel())
            {
              return  context.config_power.Where(a => a.power_grade_group_id == Id)
                    .Select(a => new PowerRangeDto { powergrade =a.power_grade,lower=a.lower_power,upper=a.upper_power }).ToList();
            }
        }


        /// <summary>
        /// 查询电流范围
        /// </summary>
        /// <param name="Id"></param>
        /// <returns></returns>
        public List<CurrentRangeDto> QueryCurrentRange(short Id)
        {
            using (mesModel context = new mesModel())
            {
                // Each band carries its current grade and the power grade it belongs under,
                // together with lower and upper current bounds.
                return context.config_power_current.Where(a => a.power_grade_group_id == Id)
                      .Select(a => new CurrentRangeDto { currentgrade=a.current_grade,powergrade = a.power_grade, lower = a.lower_current, upper = a.upper_current }).ToList();
            }
        }

        public config_power_group QueryPowerRule(short Id)
        {
            using (mesModel context = new mesModel())
            {
                return context.config_power_group.Find(Id);
            }
        }
    }
}
