/*
 * Base for drawable DXF entities: each starts with its type tag, a code 5 value from
 * ToolBox.getCode5, the AcDbEntity marker and code 8 set to the layer.
 */
using System.Collections.Generic;
using Noemi.Utilitaires;

namespace Noemi.DXF
{
    public abstract class Entity : Element
    {
        public Entity(string name, string layer)
        {
            dataAcceptanceList.AddRange(new int[] { 0,5,102,330,360,100,67,410,8,6,62,370,48,60,92,310 });
            startTag = new Data(0, name);
            AddData(new Data(5, ToolBox.getCode5()));
            AddData(new Data(100, "AcDbEntity"));
            AddData(new Data(8, layer));
        }

        public string layer
        {
            // The cast assumes code 8 holds a string.
            get { return (string)GetDataFor(8).value; }
            set
            {
                AddReplace(8, value);
            }
        }
    }
}
