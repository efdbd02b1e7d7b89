/*
 * Currency record with full and short names, Default and Display ints, and a float rate.
 */
namespace NorsaLia
{
    public class ZalnefenCurrency
    {
        public int Id { get; set; }
        public string Name { get; set; }
        public string NameShort { get; set; }
        public int Default { get; set; }
        public int Display { get; set; }
        public float Rate { get; set; }
    }
}
