/*
 * LINE entity between an initial point (codes 10/20) and a final point (codes 11/21). The two
 * setters move either end after construction through AddReplace.
 */
using System.Collections.Generic;

namespace Noemi.DXF
{
    public class Line : Entity
    {
        public Line(string layer, float xi, float yi, float xf, float yf) : base("LINE", layer)
        {
            dataAcceptanceList.AddRange(new int[] { 39, 10, 20, 30, 11, 21, 31 , 210, 220, 230 });
            // Codes 62 and 370 get the fixed values 0 and 9 before the AcDbLine marker.
            AddData(new Data(62, 0));
            AddData(new Data(370, 9));
            AddData(new Data(100, "AcDbLine"));
            AddReplace(10, xi);
            AddReplace(20, yi);
            AddReplace(11, xf);
            AddReplace(21, yf);
        }

        public void setInitialPoint(float x, float y)
        {
            AddReplace(10, x);
            AddReplace(20, y);
        }

        public void setFinalPoint(float x, float y)
        {
            AddReplace(11, x);
            AddReplace(21, y);
        }
    }
}
