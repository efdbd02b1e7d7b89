/*
 * Summary of an open order, serialized by Json.NET with the same short keys as Order (wk, wa, ta,
 * nc, sn) plus "to" for the float total.
 */
using Newtonsoft.Json;

namespace NorsaLia
{
    public class OpenOrder
    {
        /// <summary>
        /// This field has no attribute, so Json.NET writes it as "Id".
        /// </summary>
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

        [JsonProperty(PropertyName = "to")]
        public float Total;
    }
}
