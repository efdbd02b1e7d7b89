/*
 * Carries a category's id and name plus its display font settings: font name, decimal size, colour
 * as an int and a style string.
 */
namespace NorsaLia
{
    public class Category
    {
        public int Id { get; set; }
        public string Name { get; set; }
        public string FontName { get; set; }
        public decimal FontSize { get; set; }
        public int FontColor { get; set; }
        public string Style { get; set; }

    }
}
