/*
 * Carries one power grade with the lower and upper decimal bounds of its range.
 */
using System.Web;

namespace Warehouse.Models.DTO
{
    public class PowerRangeDto
    {
        public short powergrade { get; set; }
        public decimal lower { get; set; }
        public decimal upper { get; set; }
    }
}
