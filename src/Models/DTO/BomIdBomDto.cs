using Warehouse.Models.mesLevel4;
using System.Web;

namespace Warehouse.Models.DTO
{
    public class BomIdBomDto
    {
       
        /// <summary>
        /// BOmID
        /// </summary>
        public string bomId { get; set; }/// <summary>
       /// 件号
       /// </summary>
        public string partnumber { get; set; }/// <summary>
       /// 主件号标志
       /// </summary>
        public byte isPrimary { get; set; }/// <summary>
       /// 备选料号
       /// </summary>
        public string alternativePartNumber { get; set; }/// <summary>
       /// 使用数量
       /// </summary>
        public decimal unitConsumption { get; set; }/// <summary>
       /// 单位
       /// </summary>
        public string unit { get; set; }/// <summary>
       /// 料号类型
       /// </summary>
        public string parttye { get; set; }/// <summary>
       /// 包装类型描述
       /// </summary>
        public string partnumberDescription { get; set; }/// <summary>
       /// 损耗率
       /// </summary>
        public decimal? lossRate { get; set; }
        
        
    }
}
