/*
 * One payment entry: regulation type, float amount, currency with its rate, and a fromServer flag.
 */
namespace NorsaLia
{
    public class PaymentItem
    {
        public int RegulationTypeId;
        public string RegulationName;
        public float Amount;
        public int CurrencyId;
        public string CurrencyName;
        public float Rate;
        public bool fromServer;
    }
}
