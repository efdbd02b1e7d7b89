/*
 * Returns the regulation types held in memory by CalviRel.clsGlobal, without reloading them.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using NorsaLia;

namespace DalroNix
{
    public class RegulationsController : ApiController
    {
        public IEnumerable<RegulationType> GetAll()
        {
            return CalviRel.clsGlobal.RegulationsArray;
        }
    }
}
