using Newtonsoft.Json;

namespace NorsaLia
{
    /// <summary>
    /// Short JSON keys "t" and "msg" keep payloads compact; both ends must use the same keys.
    /// </summary>
    public class OnlineNotif
    { 
        public int id; //Le serveur associe des numéros d'ordres uniques aux notif (Pour la suppréssion par exemple)
        [JsonProperty(PropertyName = "t")]
        public int Table; //Peut être -1 si pas de table associée
        [JsonProperty(PropertyName = "msg")]
        public string Message;
    }
}
