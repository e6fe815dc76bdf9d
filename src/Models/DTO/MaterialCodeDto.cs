using System.Web;

namespace Warehouse.Models.DTO
{
    public class MaterialCodeDto
    {
        /// <summary>
        /// 件号
        /// </summary>
        public string partnumber { get; set; }
        /// <summary>
        /// 料号类型
        /// </summary>
        public string parttype { get; set; }
        /// <summary>
        /// 描述
        /// </summary>
        public string description { get; set; }
        /// <summary>
        /// 有效性
        /// </summary>
        public bool flag { get; set; }
    }

    public class PartTypeDto {
        /// <summary>
        /// 料号类型
        /// </summary>
        public string parttype { get; set; }
        /// <summary>
        /// 描述
        /// </summary>
        public string description { get; set; }
        /// <summary>
        /// 有效性
        /// </summary>
        public byte flag { get; set; }
    }
}
