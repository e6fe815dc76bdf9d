namespace Warehouse.DAL.Sitecapacity
{
    /// <summary>
    /// 站点产能页的 QC 信息（QueryQCInfo、QueryStatus）：即 QC 扣留报表。
    /// </summary>
    public class Sitecapacity : QC.QC
    {
    }
}
