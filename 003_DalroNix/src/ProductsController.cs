/*
 * Serves products from the in-memory array in CalviRel.clsGlobal: all of them, or one by Id, with
 * 404 for an unknown Id.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Web.Http;
using NorsaLia;

namespace DalroNix
{
    public class ProductsController : ApiController
    {
        public IEnumerable<Product> GetAll()
        {
            return CalviRel.clsGlobal.ProductsArray;
        }
        public Product GetById(int id)
        {
            Product item;
            try
            {
                // The query runs inside the try because FirstOrDefault enumerates immediately, so
                // errors here are logged and null is returned.
                item = CalviRel.clsGlobal.ProductsArray.Where(p => p.Id.Equals(id)).FirstOrDefault();
                if (item == null)
                {
                    // Not caught by the filtered catch, so the client receives 404 instead of a
                    // logged null.
                    throw new HttpResponseException(HttpStatusCode.NotFound);
                }
                return item;
            }
            catch (Exception ex) when (!(ex is HttpResponseException))
            {
                Global.objDAL.AddLog("*** ERROR DalroNix.ProductsController.GetById *** " + ex.ToString());
                return null;
            }
        }
    }
}
