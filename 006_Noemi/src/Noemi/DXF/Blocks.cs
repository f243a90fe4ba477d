/*
 * Holds block definitions for the BLOCKS section and keeps NomBlocs, an upper-cased name index, in
 * step with the element list so each block name is stored once.
 */
using System.Collections.Generic;

namespace Noemi.DXF
{
    public class Blocks : Section
    {
        internal List<string> NomBlocs = new List<string>();
        public Blocks() : base("BLOCKS") { }
        public Blocks(string s) : base(s, true) { }

        public void addBlock(Block block)
        {
            // Group code 2 holds the name; upper-casing makes "Door" and "DOOR" one entry.
            string nombloc = block.GetDataFor(2).value.ToString().ToUpper();
            if (!NomBlocs.Contains(nombloc))
            {
                elements.Add(block);
                NomBlocs.Add(nombloc);
            }
        }

        public void RemoveLastBloc(string nomBloc)
        {
            for (int i = 0; i < ElementCount(); i++)
            {
                if (((Block)(elements[i])).Name.ToLower() == nomBloc.ToLower())
                {
                    RemoveElementAt(i);
                    NomBlocs.Remove(nomBloc.ToUpper());
                }
            }
        }
    }
}
