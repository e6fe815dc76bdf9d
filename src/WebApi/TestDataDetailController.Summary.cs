namespace Warehouse.WebApi
{
    /// <summary>
    /// 委外管理 物料检测
    /// </summary>
    public partial class TestDataDetailController : BaseController
    {
    }
}
