/*
 * Returns levels after reloading them through the DAL, and forwards a table's DemanderSuite
 * request, wrapping the DAL's integer result.
 */
using NorsaLia;
using System.Collections.Generic;
using System.Net.Http;
using System.Net.NetworkInformation;
using System.Web.Http;

namespace DalroNix
{
    public class SuiteController : ApiController
    {
        public IEnumerable<Level> GetAll()
        {
            Global.objDAL.LoadLevels();
            return CalviRel.clsGlobal.LevelsArray;
        }

        public UserAuth GetDemanderSuite(string TableNumber)
        {
            Global.objDAL.AddLog("DemanderSuite " + TableNumber);
            // Here the table number comes from the query string, while OrdersController passes
            // order.Table converted to a string.
            int Result = Global.objDAL.DemanderSuite(TableNumber);
            // The DAL's integer result becomes the UserAuth's first argument, and the two strings
            // are left empty.
            UserAuth u = new UserAuth(Result, "", "");
            return u;
        }

    }
}
