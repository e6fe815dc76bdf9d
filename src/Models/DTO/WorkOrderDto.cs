/*
 * Holds transfer shapes for work orders and grade ranges, plus AutoMapper value resolvers.
 * PowerRangeResolver returns a config_power's power_grade as the short value of a PowerRangeDto
 * member. CustomResolver returns the sum of Source.Value1 and Value2 as an int for Destination.
 * Neither resolver reads its destination or member arguments, so only the source decides the
 * result.
 */
using AutoMapper;
using Warehouse.Models.mesLevel4;
using Warehouse.Models.mesModel;
using System;
using System.Web;

namespace Warehouse.Models.DTO
{
    /// <summary>
    /// Pairs a power grade and a current grade string with a decimal lower and upper bound.
    /// </summary>
    public class CurrentRangeDto
    {
        public short powergrade { get; set; }
        public string currentgrade { get; set; }
        public decimal lower { get; set; }
        public decimal upper { get; set; }
    }

    /// <summary>
    /// startDate must always hold a value, while endDate and powerRule are nullable and may be left
    /// empty.
    /// </summary>
    public class WorkOrderDto
    {
        /// <summary>
        /// 工单编号
        /// </summary>
        public string workorder { get; set; }/// <summary>
        /// 产品车间
        /// </summary>
        public string workshop { get; set; }/// <summary>
        /// 产品型号
        /// </summary>
        public string products { get; set; }/// <summary>
        /// 工单计划数量
        /// </summary>
        public int planQty { get; set; }/// <summary>
        /// 预警数量
        /// </summary>
        public int warnningQty { get; set; }/// <summary>
        /// 组件数量
        /// </summary>
        public int workorderQty { get; set; }/// <summary>
        /// 晶硅类型
        /// </summary>
        public string crystalType { get; set; }/// <summary>
        /// 国内/出口
        /// </summary>
        public string saleType { get; set; }/// <summary>
        /// 组件类型
        /// </summary>
        public string moduleType { get; set; }/// <summary>
        /// 电池片类型
        /// </summary>
        public string cellType { get; set; }/// <summary>
        /// 工单类型
        /// </summary>
        public string workorderType { get; set; }/// <summary>
        /// 销售单编号
        /// </summary>
        public string sale { get; set; }/// <summary>
        /// OEM客户
        /// </summary>
        public string oemCustomer { get; set; }/// <summary>
        /// 客户
        /// </summary>
        public string customer { get; set; }/// <summary>
        /// 功率规则
        /// </summary>
        public short? powerRule { get; set; }/// <summary>
        /// 电池片规格
        /// </summary>
        public string cellQty { get; set; }/// <summary>
        /// 组件颜色
        /// </summary>
        public string moduleColor { get; set; }
        /// <summary>
        /// 栅线类型
        /// </summary>
        public string gridLineType { get; set; }
        /// <summary>
        /// 工单下达时间
        /// </summary>
        public DateTime startDate { get; set; }
        /// <summary>
        /// 工单关闭时间
        /// </summary>
        public DateTime? endDate { get; set; }

    }

    /// <summary>
    /// AutoMapper calls Resolve for each mapped member. The result comes only from
    /// source.power_grade; the temporary PowerRangeDto just passes that value through.
    /// </summary>
    public class PowerRangeResolver : IValueResolver<config_power, PowerRangeDto, short>
    {
        public short Resolve(config_power source, PowerRangeDto destination, short menber, ResolutionContext context)
        {
            var temp = new PowerRangeDto();
            temp.powergrade = source.power_grade;
            return temp.powergrade;
        }
    }

    /// <summary>
    /// Input shape for CustomResolver, whose two ints are added to form Destination.Total.
    /// </summary>
    public class Source
    {
        public int Value1 { get; set; }
        public int Value2 { get; set; }
    }

    public class Destination
    {
        public int Total { get; set; }
    }

    /// <summary>
    /// Example: Value1 = 3 and Value2 = 4 resolve to 7. C# integer addition is unchecked by
    /// default, so a sum above int.MaxValue wraps to a negative number.
    /// </summary>
    public class CustomResolver : IValueResolver<Source, Destination, int>
    {
        public int Resolve(Source source, Destination destination, int member, ResolutionContext context)
        {
            var destination2 = new Destination();
            destination2.Total = source.Value1 + source.Value2;
            return destination2.Total;
        }
    }
}
