
/*
 * Static holder for one origin-place string that any code can reassign.
 */
namespace Warehouse.Code
{
     public static class ContainerContent
     {
          public static string OriginPlace = "ZX";
     }
}
