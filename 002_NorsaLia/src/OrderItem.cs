/*
 * One order line: quantity, product id and name, float total, status text, level, printer and menu
 * placement.
 */
namespace NorsaLia
{
    public class OrderItem
    {
        public int Id;
        public int qty;
        public int pId;
        public string pName;
        public float Total;
        public string Status;
        public int Level;
        public int Printer;
        public int Menu;
        public int MenuLevel;
    }
}
