/*
 * Builds VIEWPORT entities on layer 1MiseenPlan. The first constructor fixes codes 10/20/30 and
 * 40/41, puts the caller's point in codes 17/27/37, then writes -1 under the code given by
 * Vecteur. The second puts the caller's point in codes 10/20/30, picks codes 40/41 from the
 * portrait flag and fixes codes 17/27/37. Both extend dataAcceptanceList with the viewport codes
 * before writing any data.
 */
using System.Collections.Generic;

namespace Noemi.DXF
{
    public class Viewport : Entity
    {
        public Viewport(float x, float y, float z, int Vecteur) : base("VIEWPORT", "1MiseenPlan")
        {
            dataAcceptanceList.AddRange(new int[] {
                100,
                10,
                20,
                30,
                40,
                41,
                68,
                69,
                12,
                22,
                16,
                26,
                36,
                17,
                27,
                37,
                42,
                43,
                44,
                45,
                72,
                90,
                281,
                170,
                340
                });
            // Code 67 = 1 is inserted at index 2 rather than appended, so it lands before the
            // AcDbViewport marker.
            InsertData(2, new Data(67, 1));
            AddData(new Data(100, "AcDbViewport"));
            AddData(new Data(10, 8.0735));
            AddData(new Data(20, 19));
            AddData(new Data(30, 0.0));

            AddData(new Data(40, 9.6));
            AddData(new Data(41, 0.0));

            AddData(new Data(68, 5));
            AddData(new Data(69, 5));

            AddData(new Data(16, 0.0));
            AddData(new Data(26, 0.0));
            AddData(new Data(36, 0.0));

            AddData(new Data(17, x));
            AddData(new Data(27, y));
            AddData(new Data(37, z));

            AddData(new Data(42, 50.0));
            AddData(new Data(43, 100.2));
            AddData(new Data(44, 99.8));

            AddData(new Data(45, 15.0));

            AddData(new Data(90, 835620));
            AddData(new Data(281, 2));
            AddData(new Data(170, 2));
            // Vecteur is the group code to set: with Vecteur=16, code 16 (added above as 0.0) is
            // passed -1 through AddReplace.
            AddReplace(Vecteur, -1);
        }

        public Viewport(float x, float y, float z, bool portrait) : base("VIEWPORT", "1MiseenPlan")
        {
            dataAcceptanceList.AddRange(new int[] {
                100,
                10,

                20,
                30,
                40,
                41,

                68,
                69,
                12,
                22,
                16,
                26,
                36,
                17,
                27,
                37,
                42,
                43,
                44,

                45,

                72,

                90,

                281,

                170,

                340
            });
            // Code 330 is inserted at index 1, then code 67 at index 3, which counts the shift
            // from the first insertion; both land among the base entity fields, not after
            // AcDbViewport.
            InsertData(1, new Data( 330, "A0E"));

            InsertData(3, new Data(67, 1));

            AddData(new Data(100, "AcDbViewport"));

            AddData(new Data(10, x));
            AddData(new Data(20, y));
            AddData(new Data(30, z));

            // Portrait stores 40=19.0 (a double) and 41=21.2 (a float); landscape stores 40=21.2
            // and 41=18.9975, both floats.
            if (portrait)
            {
                AddData(new Data(40, 19.0));
                AddData(new Data(41, (float)21.2));
            }
            else
            {
                AddData(new Data(40, (float)21.2));
                AddData(new Data(41, (float)18.9975));
            }


            AddData(new Data(68, 0));
            AddData(new Data(69, 0));

            AddData(new Data(16, 0.0));
            AddData(new Data(26, 0.0));
            AddData(new Data(36, 0.0));

            // Unlike the first constructor, codes 17/27/37 are fixed here rather than taken from
            // the arguments.
            AddData(new Data(17, 11.83));
            AddData(new Data(27, 15.09));
            AddData(new Data(37, 0));

            AddData(new Data(42, 50.0));

            AddData(new Data(45, 13.0));

            AddData(new Data(90, 835616));
            AddData(new Data(281, 2));
            AddData(new Data(170, 2));

        }
    }
}
