/*
 * Returns the in-memory user list, or one user by Id with a 404, and passes login checks to the
 * DAL.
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
    public class UsersController : ApiController
    {
        public IEnumerable<IDName> GetAll()
        {
            Global.objDAL.AddLog(" UsersController ... GetAll");
            return CalviRel.clsGlobal.UsersArray;
        }
        public IDName GetById(int id)
        {
            IDName item;
            try
            {
                // FirstOrDefault runs the query inside the try, so errors are logged and the
                // caller gets null.
                item = CalviRel.clsGlobal.UsersArray.Where(p => p.Id.Equals(id)).FirstOrDefault();
                if (item == null)
                {
                    // The catch filter skips this exception, and Web API answers 404.
                    throw new HttpResponseException(HttpStatusCode.NotFound);
                }
                return item;
            }
            catch (Exception ex) when (!(ex is HttpResponseException))
            {
                Global.objDAL.AddLog("*** ERROR DalroNix.UsersController.GetById *** " + ex.ToString());
                return null;
            }
        }
        /// <summary>
        /// Example: api/users?username=a&amp;password=b&amp;WS=1&amp;CaisseID=2 binds here. The log
        /// line records the username and WS but not the password, and the DAL's UserAuth is
        /// returned unchanged.
        /// </summary>
        public UserAuth GetAuth(string username, string password, int WS, int CaisseID)
        {
            Global.objDAL.AddLog("GetAuth " + username + " on WS " + WS.ToString());
            return Global.objDAL.CheckLogin(username, password, WS, CaisseID);
        }
    }
}
