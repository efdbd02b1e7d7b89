/*
 * Full order exchanged as JSON: header fields under short keys, then the ordered items under "oi"
 * and the payments under "pi".
 */
using System.Collections.Generic;
using Newtonsoft.Json;

namespace NorsaLia
{
    public class Order
    {
        public int Id;

        [JsonProperty(PropertyName = "wk")]
        public int Workstation;

        [JsonProperty(PropertyName = "wa")]
        public int Waiter;

        [JsonProperty(PropertyName = "ta")]
        public int Table;

        [JsonProperty(PropertyName = "nc")]
        public int NumCommande;

        [JsonProperty(PropertyName = "sn")]
        public int SeatNumber;

        [JsonProperty(PropertyName = "sa")]
        public int SaleArea;

        [JsonProperty(PropertyName = "p")]
        public int Printer;

        /// <summary>
        /// Plain int; Constants declares CS_ActionCode_ values 20, 35, 50 and 65 of the same type.
        /// </summary>
        [JsonProperty(PropertyName = "ac")]
        public int ActionCode;               

        /// <summary>
        /// Both lists start empty, so code can add items or payments without first checking for
        /// null.
        /// </summary>
        [JsonProperty(PropertyName = "oi")]
        public List<OrderItem> OrderItems = new List<OrderItem>();

        [JsonProperty(PropertyName = "pi")]
        public List<PaymentItem> PaymentItems = new List<PaymentItem>();
    }
}
