/*
 * Base for the named sections; the name reaches Element only through the two-argument constructor.
 */
namespace Noemi.DXF
{
    public class Section : Element
    {
        public Section(string s) { }
        public Section(string s, bool userDxfCode) : base(s) { }
    }
}
