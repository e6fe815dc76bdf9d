/*
 * Business-layer class holding a private LCL data-access instance and exposing no members.
 */
using Warehouse.DAL.LCL;
using Warehouse.Code;

namespace Warehouse.BLL.LCL
{
     public class LCLBLL
     {
          #region 变量
          private LCLDal LCLDalobj = new LCLDal();
        
          #endregion
     }
}
