/*
 * Returns the sales areas held in memory by CalviRel.clsGlobal, without reloading them.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using NorsaLia;

namespace DalroNix
{
    public class SalesAreaController : ApiController
    {
        public IEnumerable<IDName> GetAll()
        {
            return CalviRel.clsGlobal.SalesAreaArray;
        }
    }
}
