/*
 * Each holder's properties are get-only and assigned once by its constructor, so a wrapper cannot
 * be repointed after construction. A mutable T, such as a list, can still change.
 */
namespace Warehouse.WebApi
{
    // Response shapes the API actions serialize to JSON: each constructor takes one value per type
    // argument, in the order of the properties.

    public class aj<T>
    {
        /// <summary>
        /// aj, ap, ca and RespData all expose a single value under the key data. DataItem and
        /// RespResult differ only in using the keys list and result instead.
        /// </summary>
        public T data { get; }
        public aj(T data) { this.data = data; }
    }

    public class ap<T>
    {
        public T data { get; }
        public ap(T data) { this.data = data; }
    }

    public class ca<T>
    {
        public T data { get; }
        public ca(T data) { this.data = data; }
    }

    public class ah<T1, T2>
    {
        public T1 type { get; }
        public T2 msg { get; }
        public ah(T1 type, T2 msg) { this.type = type; this.msg = msg; }
    }

    public class bd<T1, T2>
    {
        public T1 res { get; }
        public T2 msg { get; }
        public bd(T1 res, T2 msg) { this.res = res; this.msg = msg; }
    }

    public class au<T1, T2>
    {
        public T1 name { get; }
        public T2 data { get; }
        public au(T1 name, T2 data) { this.name = name; this.data = data; }
    }

    /// <summary>
    /// GetLCLData returns this type, with the display rows as datalist and the "|"-joined pallet
    /// messages as errejection.
    /// </summary>
    public class bi<T1, T2>
    {
        public T1 datalist { get; }
        public T2 errejection { get; }
        public bi(T1 datalist, T2 errejection) { this.datalist = datalist; this.errejection = errejection; }
    }

    /// <summary>
    /// Pairs a day value with a night value under the keys dayResult and nightResult.
    /// </summary>
    public class bo<T1, T2>
    {
        public T1 dayResult { get; }
        public T2 nightResult { get; }
        public bo(T1 dayResult, T2 nightResult) { this.dayResult = dayResult; this.nightResult = nightResult; }
    }

    /// <summary>
    /// Constructor arguments follow the property order: wks_id, shift_type, then query. If two type
    /// arguments are the same, swapped arguments still compile.
    /// </summary>
    public class bz<T1, T2, T3>
    {
        public T1 wks_id { get; }
        public T2 shift_type { get; }
        public T3 query { get; }
        public bz(T1 wks_id, T2 shift_type, T3 query) { this.wks_id = wks_id; this.shift_type = shift_type; this.query = query; }
    }

    public class bx<T1, T2, T3, T4>
    {
        public T1 wks_visit_date { get; }
        public T2 Wks_Nbr { get; }
        public T3 Wks_Bad_Nbr { get; }
        public T4 CPL { get; }
        /// <summary>
        /// Takes the four values in the same order as the properties: wks_visit_date, Wks_Nbr,
        /// Wks_Bad_Nbr, then CPL.
        /// </summary>
        public bx(T1 wks_visit_date, T2 Wks_Nbr, T3 Wks_Bad_Nbr, T4 CPL)
        {
            this.wks_visit_date = wks_visit_date;
            this.Wks_Nbr = Wks_Nbr;
            this.Wks_Bad_Nbr = Wks_Bad_Nbr;
            this.CPL = CPL;
        }
    }

    public class DataItem<T>
    {
        public T list { get; }
        public DataItem(T list) { this.list = list; }
    }

    public class RespData<T>
    {
        public T data { get; }
        public RespData(T data) { this.data = data; }
    }

    public class RespResult<T>
    {
        public T result { get; }
        public RespResult(T result) { this.result = result; }
    }
}
