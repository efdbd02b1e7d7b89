/*
 * Generic parameter row keyed by Ref, with two date strings and several numeric and text slots.
 */
namespace NorsaLia
{
    public class Parameter
    {
        public string Ref;
        public string dt1;
        public string dt2;
        public double ent1;
        public float simple;
        public string cara1;
        public string chaine1;
        public string chaine2;
    }
}
