/*
 * OBJECTS section; layouts are appended in call order with no duplicate check.
 */
namespace Noemi.DXF
{
    public class Objects : Section
    {
        public Objects() : base("OBJECTS") { }
        public void AddLayout(Layout L)
        {
            elements.Add(L);
        }

    }
}
