/*
 * Builds LAYER table entries. The first constructor fills a named layer record with a code 5
 * value, flags, color and linetype. The second, when CalqueBase is true, builds a record through
 * the premier form of TableEntry with the AcDbSymbolTable marker and flags 9.
 */
using System;
using System.Collections.Generic;
using Noemi.Utilitaires;

namespace Noemi.DXF
{
    public class Layer : TableEntry
    {
        public Layer(string name, short color, string linetype):base("LAYER")
        {
            dataAcceptanceList.AddRange(new int[] { 0, 2, 5, 62, 6, 100, 70 ,390 });
            AddReplace(5, ToolBox.getCode5());
            AddReplace(70, (short)0);
            AddReplace(2, name);

            // Math.Abs keeps the color code non-negative, so -3 is stored as 3.
            AddReplace(62, Math.Abs(color));
            AddReplace(6, linetype);
            InsertData(1, new Data(100, "AcDbSymbolTableRecord"));
            InsertData(2, new Data(100, "AcDbLayerTableRecord"));
            AddReplace(390, "F");

            // A layer named ATTRIBUT, in any letter case, gets flags 1 instead of 0.
            if(name.ToUpper()=="ATTRIBUT")
            {
                AddReplace(70, (short)1);
            }
        }

        public Layer(bool CalqueBase) : base("LAYER", true)
        {
            if (CalqueBase)
            {
                dataAcceptanceList.AddRange(new int[] { 0, 2, 5, 62, 6, 100, 70 });
                AddReplace(5, DateTime.Now.Millisecond.ToString());
                AddReplace(70, (short)9);
                InsertData(1, new Data(100, "AcDbSymbolTable"));
            }
        }
    }
}
