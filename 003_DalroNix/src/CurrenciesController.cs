/*
 * Returns the currency list held in memory by CalviRel.clsGlobal, without reloading it.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using NorsaLia;

namespace DalroNix
{
    public class CurrenciesController : ApiController
    {
        public IEnumerable<ZalnefenCurrency> GetAll()
        {
            return CalviRel.clsGlobal.CurrenciesArray;
        }
    }
}
