/*
 * Web API entry point for orders. Every read reloads orders through the DAL before filtering the
 * in-memory arrays. Post receives an order from a client and sends it to a DAL operation chosen by
 * its ActionCode. Errors are logged rather than returned, and the caller sees null or false
 * instead.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Web.Http;
using NorsaLia;

namespace DalroNix
{
    public class OrdersController : ApiController
    {
        /// <summary>
        /// Returns OpenOrdersArray, which is a different collection from the OrdersArray that the
        /// filtered reads use.
        /// </summary>
        public IEnumerable<OpenOrder> GetAll()
        {
            Global.objDAL.LoadOrders();
            return CalviRel.clsGlobal.OpenOrdersArray;
        }

        /// <summary>
        /// Example: api/orders?table=12 reloads orders and returns every order whose Table equals
        /// 12. The result may be empty.
        /// </summary>
        public IEnumerable<Order> GetByTable(int table)
        {
            try
            {
                Global.objDAL.LoadOrders();
                Global.objDAL.AddLog("OrdersController.GetByTable " + table.ToString());
                // The Where is deferred, so it runs during serialization, after this try has
                // exited. Only errors from LoadOrders and AddLog reach the catch.
                return CalviRel.clsGlobal.OrdersArray.Where(p => p.Table.Equals(table));
            }
            catch (Exception ex)
            {
                Global.objDAL.AddLog("*** ERROR DalroNix.OrdersController.GetByTable *** " + ex.ToString());
                return null;
            }
        }

        /// <summary>
        /// Returns a sequence rather than a single order, so an unknown Id gives an empty list
        /// instead of a 404.
        /// </summary>
        public IEnumerable<Order> GetById(int Id)
        {
            try
            {
                Global.objDAL.LoadOrders();
                Global.objDAL.AddLog("OrdersController.GetById " + Id.ToString());
                return CalviRel.clsGlobal.OrdersArray.Where(p => p.Id.Equals(Id));
            }
            catch (Exception ex)
            {
                Global.objDAL.AddLog("*** ERROR DalroNix.OrdersController.GetById *** " + ex.ToString());
                return null;
            }
        }

        /// <summary>
        /// Returns true whenever no exception occurs, including for ActionCode values that no case
        /// handles, so true does not mean that any DAL call ran.
        /// </summary>
        public bool Post(Order order)
        {
            try
            {
                // A body that is missing or fails to bind arrives as null. It is logged and
                // rejected before any field is read.
                if (order == null)
                {
                    Console.WriteLine("POST OrderReceived NULL");
                    Global.objDAL.AddLog("--------> POST OrderReceived NULL <--------");
                    return false;
                }
                else
                    Console.WriteLine("POST OrderReceived Waiter=" + order.Waiter + " Article Number=" + order.OrderItems.Count);

                // Each handled code first logs the order as indented JSON, then a blank line, then
                // calls the DAL.
                switch (order.ActionCode)
                {
                    case 20:
                        Global.objDAL.AddLog("EnvoiCuisine " + Newtonsoft.Json.JsonConvert.SerializeObject(order, Newtonsoft.Json.Formatting.Indented));
                        Global.objDAL.AddLog("");
                        // The false argument is the only difference from case 35's EnvoiCuisine
                        // call.
                        Global.objDAL.EnvoiCuisine(order, false);
                        break;
                    case 50:
                        Global.objDAL.AddLog("EditionNote " + Newtonsoft.Json.JsonConvert.SerializeObject(order, Newtonsoft.Json.Formatting.Indented));
                        Global.objDAL.AddLog("");
                        Global.objDAL.EditionNote(order);
                        break;
                    case 65:
                        Global.objDAL.AddLog("PayOrder " + Newtonsoft.Json.JsonConvert.SerializeObject(order, Newtonsoft.Json.Formatting.Indented));
                        Global.objDAL.AddLog("");
                        Global.objDAL.PayOrder(order);
                        break;
                    // Same EnvoiCuisine call as code 20 but with true, then DemanderSuite for the
                    // order's table, which is passed as a string.
                    case 35:
                        Global.objDAL.AddLog("EnvoiCuisine " + Newtonsoft.Json.JsonConvert.SerializeObject(order, Newtonsoft.Json.Formatting.Indented));
                        Global.objDAL.AddLog("");
                        Global.objDAL.EnvoiCuisine(order, true);
                        Global.objDAL.AddLog("DemanderSuite pour la table " + order.Table.ToString());
                        Global.objDAL.DemanderSuite(order.Table.ToString());
                        break;
                }


                return true;
            }
            catch (Exception ex)
            {
                Global.objDAL.AddLog("*** ERROR DalroNix.OrdersController.Post *** " + ex.ToString());
                // Any exception, including one from reading OrderItems on the log line, is logged,
                // and the caller gets false.
                return false;
            }
        }
    }
}
