/*
 * Base for table records. The start tag is code 0 with the type name, except that premier set to
 * true makes it code 2 with that name.
 */
using System.Collections.Generic;

namespace Noemi.DXF
{
    public class TableEntry : Element
    {
        internal TableEntry(string type)
        {
            dataAcceptanceList.AddRange(new int[] { 0, 2, 5, 62, 6, 100, 70 });
            startTag = new Data(0, type);
        }

        internal TableEntry(string type,bool premier)
        {
            dataAcceptanceList.AddRange(new int[] { 0, 2, 5, 62, 6, 100, 70 });
            if(premier)
            {
                startTag = new Data(2, type);
            }
            else 
            { 
                startTag = new Data(0, type);
            }

        }
    }
}
