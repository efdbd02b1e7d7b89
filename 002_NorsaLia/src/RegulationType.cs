/*
 * Describes a payment method: id, name, code, colour and the integers type_ca and rendu_monnaie.
 */
namespace NorsaLia
{
    public class RegulationType
    {
        public int Id { get; set; }
        public string Name { get; set; }
        public string Code { get; set; }
        public int Color { get; set; }
        public int type_ca { get; set; }
        public int rendu_monnaie { get; set; }        
    }
}
