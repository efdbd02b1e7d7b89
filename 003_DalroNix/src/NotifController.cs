/*
 * Exposes notifications through Web API. The read actions reload them through the DAL first, and
 * the create and mark actions hand their query-string values straight to the DAL.
 */
using NorsaLia;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Net.NetworkInformation;
using System.Web.Http;

namespace DalroNix
{
    public class NotifController : ApiController
    {
        public IEnumerable<Notif> GetAll()
        {
            // Reloading before every read means each call reflects the current store, not a
            // startup snapshot.
            Global.objDAL.LoadNotif();
            return CalviRel.clsGlobal.NotifArray;
        }

        public IEnumerable<Notif> GetByUserId(int id)
        {
            Global.objDAL.LoadNotif();
            // Where is deferred, so the filter runs when the response is serialized, against
            // whatever NotifArray holds by then. An unknown user gives an empty list.
            return CalviRel.clsGlobal.NotifArray.Where(p => p.id_user.Equals(id));
        }

        /// <summary>
        /// Example: api/notif?id_user=3&amp;message=hi binds to this action, and the DAL's UserAuth
        /// result is returned as it is.
        /// </summary>
        public UserAuth GetNewNotif(int id_user, string message)
        {
            return Global.objDAL.NewNotif(id_user, message);
        }

        public UserAuth GetMarkNotif(int id_notif, int received)
        {
            return Global.objDAL.MarkNotif(id_notif, received);
        }

    }
}
