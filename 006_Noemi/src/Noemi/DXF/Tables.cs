/*
 * TABLES section; each added Table becomes one element, in call order.
 */
namespace Noemi.DXF
{
    public class Tables : Section
    {
        public Tables() : base("TABLES") { }
        
        public void addTable(Table t)
        {
            AddElement(t);
        }
    }
}
