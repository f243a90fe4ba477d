/*
 * Holds the entries of one table, accepting each entry only once per upper-cased value at data
 * index 4, tracked in MesCalques.
 */
using System.Collections.Generic;

namespace Noemi.DXF
{
    public class Table : Element
    {
        List<string> MesCalques = new List<string>();
        public Table(string type)
        {
            dataAcceptanceList.AddRange(new int[] { 0, 2, 5, 62, 6, 100, 70 });
        }

        public void AddTableEntry(TableEntry te)
        {
            // The key is the fifth stored item, read by position rather than by group code.
            if (!MesCalques.Contains(te.GetData(4).value.ToString().ToUpper()))
            {
                AddElement(te);
                MesCalques.Add(te.GetData(4).value.ToString().ToUpper());
            }
        }
    }
}
