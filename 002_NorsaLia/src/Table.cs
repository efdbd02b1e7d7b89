/*
 * Declares Level, holding a table number, level, Delivered value and label, and Table, whose name,
 * state and plan serialize under "n", "s" and "p".
 */
using Newtonsoft.Json;

namespace NorsaLia
{
    public class Level
    {
        /// <summary>
        /// Level has no JSON attributes, so its properties keep their C# names when serialized.
        /// </summary>
        public int Table { get; set; }
        public int mLevel { get; set; }
        public int Delivered { get; set; }
        public string Label { get; set; }

    }
    public class Table
    {
        [JsonProperty(PropertyName = "n")]
        public string Name { get; set; }

        [JsonProperty(PropertyName = "s")]
        public string State { get; set; }

        [JsonProperty(PropertyName = "p")]
        public int Plan { get; set; }
    }
}
