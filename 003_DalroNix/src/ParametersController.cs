/*
 * Reloads the parameters through the DAL and then returns the refreshed list, so clients always
 * see current values.
 */
using NorsaLia;
using System.Collections.Generic;
using System.Net.Http;
using System.Net.NetworkInformation;
using System.Web.Http;

namespace DalroNix
{
    public class ParametersController : ApiController
    {
        public IEnumerable<IDName> GetAll()
        {
            Global.objDAL.LoadParameters();
            return CalviRel.clsGlobal.ParametersList;
        }
    }
}
