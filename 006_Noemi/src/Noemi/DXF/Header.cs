/*
 * HEADER section whose elements are Variable objects, read by position or looked up by name.
 */
namespace Noemi.DXF
{
    public class Header : Section
    {
        internal Header() : base("HEADER") { }

        public int VariableCount()
        {
            return elements.Count;
        }

        public Variable getVariable(int index)
        {
            return (Variable)elements[index];
        }

        /// <summary>
        /// Exact, case-sensitive match; the first match wins and null means not found.
        /// </summary>
        public object valueOf(string varName)
        {
            foreach (Variable v in elements)
            {
                if (v.VarName == varName) return v.Value;
            }
            return null;
        }

        public void addVariable(Variable v)
        {
            elements.Add(v);
        }
    }
}
