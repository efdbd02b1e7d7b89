/*
 * Tells the DAL to rebuild its in-memory lists on demand and returns true once that call
 * completes.
 */
using NorsaLia;
using System.Web.Http;

namespace DalroNix
{
    public class RefreshController : ApiController
    {
        public bool GetRefresh()
        {
            Global.objDAL.AddLog(" RefreshController ... GetRefresh");
            Global.objDAL.RefreshMemoryLists();
            return true;
        }
    }
}
