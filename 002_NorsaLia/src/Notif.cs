/*
 * Holds a notification's id, its user id and the message text.
 */
namespace NorsaLia
{
    public class Notif
    {
        public int id_notif { get; set; }
        public int id_user { get; set; }
        public string message { get; set; }
    }
}
