/*
 * Process-wide settings and the single data-access object: Program.Main fills them once at
 * startup, and controllers and the tray form read them afterward.
 */
namespace DalroNix
{
    static class Global
    {
        public static CalviRel.DAL objDAL;
        public static string port;
        public static string dbname;
        public static string ShopId;
        public static string NotifServer;
        public static string Hash;
    }
}
