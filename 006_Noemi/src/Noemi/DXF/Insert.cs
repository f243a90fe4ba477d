/*
 * Builds INSERT entities that place the named block at (x, y, z). Each constructor except the
 * parameterless one appends the AcDbBlockReference marker, the block name in code 2, the point in
 * codes 10/20/30, a rotation in code 50 and scale factors in codes 41/42/43. They differ only in
 * the layer, where the angle comes from, and how scales or extra codes are set. Each of those
 * constructors first adds its codes to dataAcceptanceList.
 */
using System.Collections.Generic;

namespace Noemi.DXF
{
    public class Insert : Entity
    {
        /// <summary>
        /// Layer 0 with only the Entity base fields and acceptance list.
        /// </summary>
        public Insert() : base("INSERT", "0") { }

        /// <summary>
        /// Layer 0, the caller's angle, and scale 1.0 on every axis.
        /// </summary>
        public Insert(string block, float x, float y, float z, float angle) : base("INSERT", "0")
        {
            dataAcceptanceList.AddRange(new int[] {66,2,10,20,30,41,42,43,50,70,71,44,45,210,220,230 });

            AddData(new Data(100, "AcDbBlockReference"));
            AddData(new Data(2, block));
            AddData(new Data(10, x));
            AddData(new Data(20, y));
            AddData(new Data(30, z));
            AddData(new Data(50, angle));
            AddData(new Data(41, 1.0));
            AddData(new Data(42, 1.0));
            AddData(new Data(43, 1.0));
        }

        /// <summary>
        /// Same as the previous constructor, but with the caller's layer instead of 0.
        /// </summary>
        public Insert(string block, float x, float y, float z, float angle,string layer) : base("INSERT", layer)
        {
            dataAcceptanceList.AddRange(new int[] {66,2,10,20,30,41,42,43,50,70,71,44,45,210,220,230 });

            AddData(new Data(100, "AcDbBlockReference"));
            AddData(new Data(2, block));
            AddData(new Data(10, x));
            AddData(new Data(20, y));
            AddData(new Data(30, z));
            AddData(new Data(50, angle));
            AddData(new Data(41, 1.0));
            AddData(new Data(42, 1.0));
            AddData(new Data(43, 1.0));
        }

        /// <summary>
        /// Without an angle argument the rotation is written as 0.0; this list also names 5, 100,
        /// 67 and 8, which the Entity base already accepts.
        /// </summary>
        public Insert(string block, float x, float y, float z) : base("INSERT", "0")
        {
            dataAcceptanceList.AddRange(new int[] { 66,2,5,100,67,8,10,20,30,41,42,43,50,70,71,44,45,210,220,230 });

            AddData(new Data(100, "AcDbBlockReference"));
            AddData(new Data(2, block));
            AddData(new Data(10, x));
            AddData(new Data(20, y));
            AddData(new Data(30, z));
            AddData(new Data(50, 0.0));
            AddData(new Data(41, 1.0));
            AddData(new Data(42, 1.0));
            AddData(new Data(43, 1.0));
        }

        /// <summary>
        /// After the standard fields, appends three caller-chosen code/value pairs, all ints:
        /// codeDxf1=70 with valeur=2 adds code 70 = 2. The angle is also stored as an int.
        /// </summary>
        public Insert(string block, float x, float y, float z,int codeDxf1,int valeur, int codeDxf2, int valeur2, int codeDxf3, int valeur3, int angle) : base("INSERT", "0")
        {
            dataAcceptanceList.AddRange(new int[] { 66, 2, 5, 100, 67, 8, 10, 20, 30, 41, 42, 43, 50, 70, 71, 44, 45, 210, 220, 230 });

            AddData(new Data(100, "AcDbBlockReference"));
            AddData(new Data(2, block));
            AddData(new Data(10, x));
            AddData(new Data(20, y));
            AddData(new Data(30, z));
            AddData(new Data(50, angle));
            AddData(new Data(41, 1.0));
            AddData(new Data(42, 1.0));
            AddData(new Data(43, 1.0));
            AddData(new Data(codeDxf1, valeur));
            AddData(new Data(codeDxf2, valeur2));
            AddData(new Data(codeDxf3, valeur3));
        }

        /// <summary>
        /// Float counterpart of the previous constructor: the three extra values and the angle are
        /// stored as floats, so codeDxf1=44 with valeur=0.5 adds code 44 = 0.5.
        /// </summary>
        public Insert(string block, float x, float y, float z, int codeDxf1, float valeur, int codeDxf2, float valeur2, int codeDxf3, float valeur3, float angle) : base("INSERT", "0")
        {
            dataAcceptanceList.AddRange(new int[] { 66, 2, 5, 100, 67, 8, 10, 20, 30, 41, 42, 43, 50, 70, 71, 44, 45, 210, 220, 230 });

            AddData(new Data(100, "AcDbBlockReference"));
            AddData(new Data(2, block));
            AddData(new Data(10, x));
            AddData(new Data(20, y));
            AddData(new Data(30, z));
            AddData(new Data(50, angle));
            AddData(new Data(41, 1.0));
            AddData(new Data(42, 1.0));
            AddData(new Data(43, 1.0));
            AddData(new Data(codeDxf1, valeur));
            AddData(new Data(codeDxf2, valeur2));
            AddData(new Data(codeDxf3, valeur3));
        }

        /// <summary>
        /// Writes unit scales, then passes code xyz and value mirror to AddReplace. With xyz=42 and
        /// mirror=-1 the call targets the Y scale written as 1.0 just above. Rotation is 0.0.
        /// </summary>
        public Insert(string block, float x, float y, float z, int xyz, float mirror):base("INSERT", "0")
        {
            dataAcceptanceList.AddRange(new int[] { 66, 2, 10, 20, 30, 41, 42, 43, 50, 70, 71, 44, 45, 210, 220, 230 });

            AddData(new Data(100, "AcDbBlockReference"));
            AddData(new Data(2, block));
            AddData(new Data(10, x));
            AddData(new Data(20, y));
            AddData(new Data(30, z));

            AddData(new Data(50, 0.0));
            AddData(new Data(41, 1.0));
            AddData(new Data(42, 1.0));
            AddData(new Data(43, 1.0));
            AddReplace(xyz, mirror);
        }

        /// <summary>
        /// Scale factors come straight from mirrorX, mirrorY and mirrorZ, for example (1, -1, 1);
        /// rotation is 0.0.
        /// </summary>
        public Insert(string block, float x, float y, float z, float mirrorX, float mirrorY, float mirrorZ) : base("INSERT", "0")
        {
            dataAcceptanceList.AddRange(new int[] { 66, 2, 10, 20, 30, 41, 42, 43, 50, 70, 71, 44, 45, 210, 220, 230 });

            AddData(new Data(100, "AcDbBlockReference"));
            AddData(new Data(2, block));
            AddData(new Data(10, x));
            AddData(new Data(20, y));
            AddData(new Data(30, z));

            AddData(new Data(50, 0.0));
            AddData(new Data(41, mirrorX));
            AddData(new Data(42, mirrorY));
            AddData(new Data(43, mirrorZ));
        }

        /// <summary>
        /// Same as the xyz/mirror constructor, but with the caller's angle in code 50.
        /// </summary>
        public Insert(string block, float x, float y, float z, int xyz, float mirror, float angle) : base("INSERT", "0")
        {
            dataAcceptanceList.AddRange(new int[] { 66, 2, 10, 20, 30, 41, 42, 43, 50, 70, 71, 44, 45, 210, 220, 230 });

            AddData(new Data(100, "AcDbBlockReference"));
            AddData(new Data(2, block));
            AddData(new Data(10, x));
            AddData(new Data(20, y));
            AddData(new Data(30, z));

            AddData(new Data(50, angle));
            AddData(new Data(41, 1.0));
            AddData(new Data(42, 1.0));
            AddData(new Data(43, 1.0));
            AddReplace(xyz, mirror);
        }

        /// <summary>
        /// Each true flag stores -1 instead of 1 in its scale code, and a negative DXF scale
        /// reflects the block across that axis. With mirrorX=true and the others false, the result
        /// is 41=-1, 42=1, 43=1. These scales are boxed ints, not doubles.
        /// </summary>
        public Insert(string block, float x, float y, float z, bool mirrorX, bool mirrorY, bool mirrorZ, float angle) : base("INSERT", "0")
        {
            dataAcceptanceList.AddRange(new int[] { 66, 2, 10, 20, 30, 41, 42, 43, 50, 70, 71, 44, 45, 210, 220, 230 });

            AddData(new Data(100, "AcDbBlockReference"));
            AddData(new Data(2, block));
            AddData(new Data(10, x));
            AddData(new Data(20, y));
            AddData(new Data(30, z));
            AddData(new Data(50, angle));
            AddData(new Data(41, mirrorX ? -1 : 1));
            AddData(new Data(42, mirrorY ? -1 : 1));
            AddData(new Data(43, mirrorZ ? -1 : 1));
        }
    }
}
