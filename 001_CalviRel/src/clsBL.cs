using NorsaLia;

namespace CalviRel
{
    /// <summary>
    /// The order work the data server does in the database, as the handheld client does it, for the till.
    /// </summary>
    public static class clsBL
    {
        public static void INSERT_COMMANDE_POCKET(Order o, int action)
        {
        }

        public static void EnvoiCuisine(Order o, bool sscommande)
        {
        }

        public static void EditionNote(Order o)
        {
        }

        public static void PayOrder(Order o)
        {
        }
    }
}
