/*
 * Returns the in-memory plan list, or the plan with a given Id, replying 404 when no plan has that
 * Id.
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
    public class PlansController : ApiController
    {
        public IEnumerable<IDName> GetAll()
        {
            return CalviRel.clsGlobal.PlansArray;
        }
        public IDName GetById(int id)
        {
            IDName item;
            try
            {
                // FirstOrDefault runs the query here, so scan errors land in the catch below and
                // the caller gets null.
                item = CalviRel.clsGlobal.PlansArray.Where(p => p.Id.Equals(id)).FirstOrDefault();
                if (item == null)
                {
                    // The filter excludes HttpResponseException, so this escapes to Web API and
                    // becomes a 404.
                    throw new HttpResponseException(HttpStatusCode.NotFound);
                }
                return item;
            }
            catch (Exception ex) when (!(ex is HttpResponseException))
            {
                Global.objDAL.AddLog("*** ERROR DalroNix.PlansController.GetById *** " + ex.ToString());
                return null;
            }
        }
    }
}
