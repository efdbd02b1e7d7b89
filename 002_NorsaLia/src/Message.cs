/*
 * Describes a message with its number of choices, its suite level and a list of product ids sent
 * under the JSON key "pId".
 */
using System.Collections.Generic;
using Newtonsoft.Json;

namespace NorsaLia
{
    public class Message
    {
        public int Id { get; set; }
        public string Name { get; set; }
        public int nbChoices { get; set; }
        public int nivSuite { get; set; }

        /// <summary>
        /// The list starts empty, so a new Message never has a null product list.
        /// </summary>
        [JsonProperty(PropertyName = "pId")]
        public List<int> ProductsId = new List<int>();
    }
}
