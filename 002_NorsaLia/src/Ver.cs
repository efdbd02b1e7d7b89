/*
 * Wraps a single version string in the public field v.
 */
namespace NorsaLia
{
    public class Ver
    {
        public string v;
    }
}
