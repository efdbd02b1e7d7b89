using System;
using System.Collections.Generic;

namespace NorsaLia
{
    /// <summary>
    /// Used when an ID and a Name are required, replacing KeyValuePair
    /// </summary>
    public class IDName
    {
        public int Id { get; set; }
        public String Name { get; set; }

        /// <summary>
        /// Leaves Id at 0 and Name null until set.
        /// </summary>
        public IDName()
        {
        }
        /// <summary>
        /// Stores both values as given; a null name is not checked.
        /// </summary>
        public IDName(int i, string s)
        {
            Id = i;
            Name = s;
        }
    }
}
