/*
 * Reads stocks, storage locations and active location conditions from the warehouse context, looks
 * up pallets and products in the MES context, and writes stock-in logs, location conditions and
 * pallet status. Every method opens and disposes its own context, so separate calls share neither
 * tracked entities nor a transaction.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Warehouse.Models;
using Warehouse.Models.mesModel;
using Z.EntityFramework.Plus;

namespace Warehouse.DAL.StockIn
{
    public class StockInDal
    {
        /// <summary>
        /// Only stocks whose Type equals the fixed literal are returned; the list is empty when
        /// none match.
        /// </summary>
        public List<tstock> QueryStock()
        {
            using (whModel db = new whModel())
                return db.tstocks.Where(a => a.Type == "成品仓").ToList();
        }

        public List<tstoragelocation> QueryLocationByStock(int StockId)
        {
            using (whModel db = new whModel())
                return db.tstoragelocations.Where(a => a.stockid == StockId).ToList();
        }

        /// <summary>
        /// Returns the first row with status "Y" for this location, or null; with several such
        /// rows, which one comes back is left to the database because no order is given.
        /// </summary>
        public tlocationcondition QueryLocationCondiction(int LocationId)
        {
            using (whModel db = new whModel())
                return db.tlocationconditions.Where(a => a.status == "Y" && a.storagelocationid == LocationId).FirstOrDefault();
        }

        public pack_pallets QueryPallet(string Pallet)
        {
            using (mesModel mesDb = new mesModel())
                return mesDb.pack_pallets.Where(a => a.pallet_nbr == Pallet).FirstOrDefault();
        }

        public config_products QueryProduct(string product)
        {
            using (mesModel mesDb = new mesModel())
                return mesDb.config_products.Where(a => a.product_code == product).FirstOrDefault();
        }

        public int StockIn(tstockinlog Obj)
        {
            using (whModel db = new whModel())
            {
                db.tstockinlogs.Add(Obj);
                return db.SaveChanges();
            }
        }

        public int UpdatePalletStatus(int Status, string Pallet)
        {
            using (mesModel mesDb = new mesModel())
            {
                // Z.EntityFramework.Plus sends this as a single UPDATE that sets pallet_status to
                // 3 on every row with this pallet number, without loading those rows.
                mesDb.pack_pallets
                    .Where(a => a.pallet_nbr == Pallet)
                    .Update(x => new pack_pallets
                    {
                        pallet_status = 3
                    });

                return Status;
            }
        }

        public tlocationcondition AddLocationCondiction(tlocationcondition Obj)
        {
            using (whModel db = new whModel())
            {
                db.tlocationconditions.Add(Obj);
                // Obj is returned after SaveChanges so the caller sees any key values the store
                // generated for it.
                db.SaveChanges();
                return Obj;
            }
        }
    }
}
