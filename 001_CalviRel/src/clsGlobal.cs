/*
 * Process-wide static state shared by the data server's classes. objDB is the single connection
 * through which clsBL and the tests run every query. The arrays are null until filled, and the two
 * lists start empty. clsBL reads DateService for every row's date, Magasin as the shop, and
 * ProductsArray for line positions.
 */
using System.Collections.Generic;
using NorsaLia;

namespace CalviRel
{
    /// <summary>
    /// Shared in-memory lists and values that the DAL fills and the data server returns.
    /// </summary>
    public static class clsGlobal
    {
        public static DBConnection objDB = new DBConnection();
        public static IDName Clavier = new IDName();

        public static Category[] CategoriesArray;
        public static Product[] ProductsArray;
        public static IDName[] PlansArray;
        public static IDName[] SalesAreaArray;
        public static Notif[] NotifArray;
        public static Level[] LevelsArray;
        public static Caisse[] CaissesArray;
        public static Table[] TablesArray;
        public static IDName[] UsersArray;
        public static List<Message> MessagesList = new List<Message>();
        public static RegulationType[] RegulationsArray;
        public static ZalnefenCurrency[] CurrenciesArray;
        public static List<IDName> ParametersList = new List<IDName>();
        public static Order[] OrdersArray;
        public static OpenOrder[] OpenOrdersArray;

        /// <summary>Service date, yyyy-MM-dd, from tbl_paragen 12.</summary>
        public static string DateService = "";
        /// <summary>
        /// 0 means not set; clsBL then uses shop 1.
        /// </summary>
        public static int Magasin;
        public static bool Avec_Plan_de_Salle;
    }
}
