/*
 * Plain data holder for a till record: an id, a name and a price level number.
 */
namespace NorsaLia
{
    public class Caisse
    {
        public int Id { get; set; }
        public string Name { get; set; }
        public int PriceLevel { get; set; }


    }
}
