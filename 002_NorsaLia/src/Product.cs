/*
 * Product button data exchanged as JSON under short keys, covering position, category, three
 * prices, button colour, font, chaining, level and default keypad, plus a list of ints under
 * "msg". Every member carries a JsonProperty attribute, so none of the C# names appear in the JSON
 * itself.
 */
using System.Collections.Generic;
using Newtonsoft.Json;

namespace NorsaLia
{
    public class Product
    {
        [JsonProperty(PropertyName = "pos")]
        public int Position { get; set; }

        [JsonProperty(PropertyName = "id")]
        public int Id { get; set; }

        [JsonProperty(PropertyName = "n")]
        public string Name { get; set; }

        [JsonProperty(PropertyName = "c")]
        public int Category { get; set; }

        /// <summary>
        /// Three prices are kept side by side under p, p2 and p3; nothing in this class chooses
        /// which one applies.
        /// </summary>
        [JsonProperty(PropertyName = "p")]
        public decimal Price { get; set; }

        [JsonProperty(PropertyName = "p2")]
        public decimal Price2 { get; set; }

        [JsonProperty(PropertyName = "p3")]
        public decimal Price3 { get; set; }

        [JsonProperty(PropertyName = "bc")]
        public int ButtonColor { get; set; }

        [JsonProperty(PropertyName = "fn")]
        public string FontName { get; set; }

        [JsonProperty(PropertyName = "fs")]
        public decimal FontSize { get; set; }

        [JsonProperty(PropertyName = "fc")]
        public int FontColor { get; set; }

        [JsonProperty(PropertyName = "st")]
        public string Style { get; set; }

        [JsonProperty(PropertyName = "ch")]
        public int Chainage { get; set; }

        [JsonProperty(PropertyName = "l")]
        public int Level { get; set; }

        [JsonProperty(PropertyName = "d")]
        public int DefaultClavier { get; set; }

        /// <summary>
        /// Unlike the other members this is a public field, not a property; Json.NET still maps it
        /// to "msg", and it starts empty so a new Product never has a null list.
        /// </summary>
        [JsonProperty(PropertyName= "msg")]
        public List<int> Messages = new List<int>();
    }
}
