/*
 * Returns the in-memory category list from CalviRel.clsGlobal, or the one category with a given
 * Id, answering 404 when no category has that Id.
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
    public class CategoriesController : ApiController
    {
        public IEnumerable<Category> GetAll()
        {
            return CalviRel.clsGlobal.CategoriesArray;
        }
        public Category GetById(int id)
        {
            Category item;
            try
            {
                // FirstOrDefault runs the query inside the try, so an error while enumerating is
                // logged and the method returns null.
                item = CalviRel.clsGlobal.CategoriesArray.Where(p => p.Id.Equals(id)).FirstOrDefault();
                if (item == null)
                {
                    // The exception filter lets this through uncaught, so the client gets a 404
                    // rather than a null body.
                    throw new HttpResponseException(HttpStatusCode.NotFound);
                }
                return item;
            }
            catch (Exception ex) when (!(ex is HttpResponseException))
            {
                Global.objDAL.AddLog("*** ERROR DalroNix.CategoriesController.GetById *** " + ex.ToString());
                return null;
            }
        }
    }
}
