/*
 * Returns the message list held in memory by CalviRel.clsGlobal, without reloading it.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using NorsaLia;

namespace DalroNix
{
    public class MessagesController : ApiController
    {
        public IEnumerable<Message> GetAll()
        {
            return CalviRel.clsGlobal.MessagesList;
        }
    }
}
