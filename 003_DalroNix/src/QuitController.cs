/*
 * Releases a workstation's hold on a cash register through the DAL and always answers a fixed
 * success UserAuth.
 */
using NorsaLia;
using System.Net.Http;
using System.Net.NetworkInformation;
using System.Web.Http;

namespace DalroNix
{
    public class QuitController : ApiController
    {
        public UserAuth Get(int WS, int CaisseID)
        {
            // The arguments go to WSQuit in the order CaisseID, WS, which is the reverse of the
            // action's parameter order.
            Global.objDAL.WSQuit(CaisseID, WS);
            UserAuth u = new UserAuth(1, "OK", "");
            return u;
        }

    }
}
