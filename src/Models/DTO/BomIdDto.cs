using System.Web;

namespace Warehouse.Models.DTO
{
    public class BomIdDto
    {
        /// <summary>
        /// bomId
        /// </summary>
        public string bomId { get; set; }/// <summary>
       /// 描述
       /// </summary>
        public string description { get; set; }
    }
}
