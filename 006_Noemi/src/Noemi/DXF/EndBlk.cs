/*
 * Builds the ENDBLK record that ends a block, copying the block's code 5 and code 8 values when
 * present.
 */
using System.Collections.Generic;

namespace Noemi.DXF
{
    public class EndBlk : Element
    {
        public EndBlk()
        {
            dataAcceptanceList.AddRange(new int[] { 0, 5, 8, 102, 330, 100 });
            startTag = new Data(0, "ENDBLK");
        }

        public EndBlk(Block b):this()
        {
            // A -1 index means the block lacks that code, so nothing is copied.
            if (b.GetIndexFor(5) != -1)
            {
                AddData(b.GetDataFor(5));
            }
            if (b.GetIndexFor(8) != -1)
            {
                AddData(b.GetDataFor(8));
            }
        }
    }
}
