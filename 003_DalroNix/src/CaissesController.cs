/*
 * Serves the cash-register list already held in memory in CalviRel.clsGlobal through Web API:
 * either the whole list, or the single entry whose Id matches.
 */
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Web.Http;
using NorsaLia;
using System;

namespace DalroNix
{
    public class CaissesController : ApiController
    {
        public IEnumerable<Caisse> GetAll()
        {
            return CalviRel.clsGlobal.CaissesArray;
        }
        public Caisse GetById(int id)
        {
            Caisse item;
            try
            {
                // FirstOrDefault runs the query right here, inside the try, so an error while
                // scanning the list is caught and logged below.
                item = CalviRel.clsGlobal.CaissesArray.Where(p => p.Id.Equals(id)).FirstOrDefault();
                if (item == null)
                {
                    // The catch filter does not catch this exception, so Web API turns it into a
                    // 404 response and nothing is logged.
                    throw new HttpResponseException(HttpStatusCode.NotFound);
                }
                return item;
            }
            catch (Exception ex) when (!(ex is HttpResponseException))
            {
                Global.objDAL.AddLog("*** ERROR DalroNix.CaissesController.GetById *** " + ex.ToString());
                return null;
            }
        }
    }
}
