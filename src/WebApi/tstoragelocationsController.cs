/*
 * Handles create, read, update and delete of storage location records through one Entity Framework
 * context that the controller owns and disposes. Lookups by id answer NotFound when no row
 * matches, PUT and POST check model validation first, and POST answers with a location link built
 * from the DefaultApi route.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Entity;
using System.Data.Entity.Infrastructure;
using System.Linq;
using System.Net;
using System.Web.Http;
using System.Web.Http.Description;
using Warehouse.Models;

namespace Warehouse.WebApi
{
    public class tstoragelocationsController : ApiController
    {
        /// <summary>
        /// Web API creates a controller per request, so this context lives for one request and is
        /// released in Dispose.
        /// </summary>
        private whModel db = new whModel();

        // GET: api/tstoragelocations
        public IQueryable<tstoragelocation> Gettstoragelocations()
        {
            // Returns the query itself, so rows are read only when it is enumerated.
            return db.tstoragelocations;
        }

        // GET: api/tstoragelocations/5
        [ResponseType(typeof(tstoragelocation))]
        public IHttpActionResult Gettstoragelocation(int id)
        {
            tstoragelocation tstoragelocation = db.tstoragelocations.Find(id);
            if (tstoragelocation == null)
            {
                return NotFound();
            }

            return Ok(tstoragelocation);
        }

        // PUT: api/tstoragelocations/5
        [ResponseType(typeof(void))]
        public IHttpActionResult Puttstoragelocation(int id, tstoragelocation tstoragelocation)
        {
            if (!ModelState.IsValid)
            {
                return BadRequest(ModelState);
            }

            // The route id must equal the body's id, so a request cannot update a row other than
            // the one its URL names.
            if (id != tstoragelocation.id)
            {
                return BadRequest();
            }

            // Marking the entity Modified makes SaveChanges write every column from the posted
            // values, not only the changed ones.
            db.Entry(tstoragelocation).State = EntityState.Modified;

            try
            {
                db.SaveChanges();
            }
            catch (DbUpdateConcurrencyException)
            {
                // A concurrency failure for a row that no longer exists is answered as NotFound;
                // any other failure is rethrown.
                if (!tstoragelocationExists(id))
                {
                    return NotFound();
                }
                else
                {
                    throw;
                }
            }

            return StatusCode(HttpStatusCode.NoContent);
        }

        // POST: api/tstoragelocations
        [ResponseType(typeof(tstoragelocation))]
        public IHttpActionResult Posttstoragelocation(tstoragelocation tstoragelocation)
        {
            if (!ModelState.IsValid)
            {
                return BadRequest(ModelState);
            }

            db.tstoragelocations.Add(tstoragelocation);
            db.SaveChanges();

            return CreatedAtRoute("DefaultApi", new { id = tstoragelocation.id }, tstoragelocation);
        }

        // DELETE: api/tstoragelocations/5
        [ResponseType(typeof(tstoragelocation))]
        public IHttpActionResult Deletetstoragelocation(int id)
        {
            tstoragelocation tstoragelocation = db.tstoragelocations.Find(id);
            if (tstoragelocation == null)
            {
                return NotFound();
            }

            db.tstoragelocations.Remove(tstoragelocation);
            db.SaveChanges();

            return Ok(tstoragelocation);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                db.Dispose();
            }
            base.Dispose(disposing);
        }

        private bool tstoragelocationExists(int id)
        {
            return db.tstoragelocations.Count(e => e.id == id) > 0;
        }
    }
}
