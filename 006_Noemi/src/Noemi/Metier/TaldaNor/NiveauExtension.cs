/*
 * Builds and draws the parts of one level of an extension bay. Each add method builds a
 * PointInsert from the bay's X1/X2, its file's Y1/Y2 and this level's Z1 or Z2, with a mirror and
 * an angle. It then picks a block name from the bay or its file and stores a new part in one
 * field, replacing any part already there. The rm methods set that field back to null, and the
 * is-properties report which fields are non-null. tracer draws every present part onto a Plan. The
 * diagonal methods need a level above, found through GetNiveauDessus, and an access plancher needs
 * the levels above and below to have no plancher; when these checks fail, the call changes
 * nothing.
 */
using System;

namespace Noemi.Metier.TaldaNor
{
    public class NiveauExtension : NiveauDeBase
    {
        /// <summary>
        /// One field per slot: a null field means that part is absent. The add methods replace the
        /// field and the rm methods clear it, so a slot never holds more than one part.
        /// </summary>
        protected Plancher plancher;
        protected Diago diagoInt;
        protected Diago diagoExt;
        protected Diago diagoG;
        protected Diago diagoD;
        protected Diago diagoHorizontal;
        protected Amarrage amarrageInt;
        protected Amarrage amarrageExt;
        protected Amarrage amarrageG;
        protected Amarrage amarrageD;
        protected Cadre cadreInt;
        protected Cadre cadreExt;
        protected Cadre cadreG;
        protected Cadre cadreD;
        protected Moise moiseInt;
        protected Moise moiseExt;
        protected Moise moiseG;
        protected Moise moiseD;
        protected Poteau poteauIntG;
        protected Poteau poteauIntD;
        protected Poteau poteauExtG;
        protected Poteau poteauExtD;

        /// <summary>
        /// The plancher properties read the stored Plancher, so isAcces and isPorteeX hold the
        /// values that addPlancher settled on, which may differ from the arguments it was given.
        /// </summary>
        public override bool isPlancher { get { return plancher != null; } }
        public override bool isAcces { get { return plancher != null && plancher.isAcces; } }
        public override bool isPorteeX { get { return plancher != null && plancher.isPorteeX; } }
        /// <summary>
        /// This is an auto-property whose setter the language limits to this class and its
        /// subclasses; nothing in this class assigns it.
        /// </summary>
        public override bool isRenforcee { get; protected set; }

        public override bool isDiagoInt { get { return diagoInt != null; } }
        public override bool isDiagoExt { get { return diagoExt != null; } }
        public override bool isDiagoG { get { return diagoG != null; } }
        public override bool isDiagoD { get { return diagoD != null; } }
        public override bool isDiagoHorizontal { get { return diagoHorizontal != null; } }

        /// <summary>
        /// The four guard-rail properties return true whatever this level holds, unlike the other
        /// presence properties, which test a field.
        /// </summary>
        public override bool isGardeCorpsInt { get { return true; }}
        public override bool isGardeCorpsExt { get { return true; }}
        public override bool isGardeCorpsG { get { return true; }}
        public override bool isGardeCorpsD { get { return true; }}

        public override bool isAmarrageInt { get { return amarrageInt != null; } }
        public override bool isAmarrageExt { get { return amarrageExt != null; } }
        public override bool isAmarrageG { get { return amarrageG != null; } }
        public override bool isAmarrageD { get { return amarrageD != null; } }

        /// <summary>
        /// Unlike the properties above, these Cadre, Moise and Poteau properties are not overrides,
        /// so callers can only reach them through a NiveauExtension reference.
        /// </summary>
        public bool isCadreInt { get { return cadreInt != null; } }
        public bool isCadreExt { get { return cadreExt != null; } }
        public bool isCadreG { get { return cadreG != null; } }
        public bool isCadreD { get { return cadreD != null; } }

        public bool isMoiseInt { get { return moiseInt != null; } }
        public bool isMoiseExt { get { return moiseExt != null; } }
        public bool isMoiseG { get { return moiseG != null; } }
        public bool isMoiseD { get { return moiseD != null; } }
        
        public bool isPoteauIntG { get { return poteauIntG != null; } }
        public bool isPoteauIntD { get { return poteauIntD != null; } }
        public bool isPoteauExtG { get { return poteauExtG != null; } }
        public bool isPoteauExtD { get { return poteauExtD != null; } }
        
        /// <summary>
        /// The hauteur set here feeds the diagonal methods, whose test is strictly greater than
        /// 1.0. With this default, they pick the standard diagonal block and not the 2m variant.
        /// </summary>
        public NiveauExtension()
             :base()
        {
            hauteur = 1.0f;
        }

        /// <summary>
        /// Places the frame on the Y2 side at the level's base height Z1. With inverse false it
        /// starts at X1, mirrored along X; with inverse true it starts at X2, unmirrored. Both
        /// cases turn it by 180. isEntree picks the bay's entrance frame block in place of the
        /// plain one.
        /// </summary>
        public void addCadreInt(bool inverse, bool isEntree)
        {
            PointInsert p = new PointInsert();
            if(!inverse)
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z1;
                p.mirror = Mirror.X;
                p.angle = 180.0f;
            }
            else
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z1;
                p.mirror = Mirror.none;
                p.angle = 180.0f;
            }
            String sBlocCadre;
            if(isEntree)
            {
                sBlocCadre = myMaille.BlocCadreE_X;
            }
            else
            {
                sBlocCadre = myMaille.BlocCadre_X;
            }
            this.cadreInt = new Cadre(p, sBlocCadre);
        }

        public void rmCadreInt()
        {
            cadreInt = null;
        }

        /// <summary>
        /// Same as addCadreInt but on the Y1 side, and it swaps which end gets the X mirror. The
        /// angle is not set here, so it keeps whatever value PointInsert starts with.
        /// </summary>
        public void addCadreExt(bool inverse, bool isEntree)
        {
            PointInsert p = new PointInsert();
            if(!inverse)
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z1;
                p.mirror = Mirror.none;
            }
            else
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z1;
                p.mirror = Mirror.X;
            }
            String sBlocCadre;
            if(isEntree)
            {   
                sBlocCadre = myMaille.BlocCadreE_X;
            }
            else
            {
                sBlocCadre = myMaille.BlocCadre_X;
            }
            this.cadreExt = new Cadre(p, sBlocCadre);
        }

        public void rmCadreExt()
        {
            cadreExt = null;
        }

        /// <summary>
        /// The G frame runs along the X1 edge, so both cases use X1 and differ only in Y. Its block
        /// names come from the file's Y blocks, not the bay's X blocks, and the angle is 270.
        /// </summary>
        public void addCadreG(bool inverse, bool isEntree)
        {
            PointInsert p = new PointInsert();
            if(!inverse)
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z1;
                p.mirror = Mirror.X;
                p.angle = 270.0f;
            }
            else
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z1;
                p.mirror = Mirror.none;
                p.angle = 270.0f;
            }
            String sBlocCadre;
            if(isEntree)
            {
                sBlocCadre = myMaille.myFile.BlocCadreE_Y;
            }
            else
            {
                sBlocCadre = myMaille.myFile.BlocCadre_Y;
            }
            this.cadreG = new Cadre(p, sBlocCadre);
        }

        public void rmCadreG()
        {
            cadreG = null;
        }

        /// <summary>
        /// Mirror of addCadreG on the X2 edge, turned by 90. inverse false starts at Y1 unmirrored;
        /// inverse true starts at Y2 mirrored along X.
        /// </summary>
        public void addCadreD(bool inverse, bool isEntree)
        {
            PointInsert p = new PointInsert();
            if(!inverse)
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z1;
                p.mirror = Mirror.none;
                p.angle = 90.0f;
            }
            else
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z1;
                p.mirror = Mirror.X;
                p.angle = 90.0f;
            }
            String sBlocCadre;
            if(isEntree)
            {
                sBlocCadre = myMaille.myFile.BlocCadreE_Y;
            }
            else
            {
                sBlocCadre = myMaille.myFile.BlocCadre_Y;
            }
            this.cadreD = new Cadre(p, sBlocCadre);
        }

        public void rmCadreD()
        {
            cadreD = null;
        }

        /// <summary>
        /// Uses the same corners, mirrors and angles as the matching frame method, but sits at the
        /// top height Z2 and has no entrance variant.
        /// </summary>
        public void addMoiseInt(bool inverse)
        {
            PointInsert p = new PointInsert();
            if(!inverse)
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z2;
                p.mirror = Mirror.X;
                p.angle = 180.0f;
            }
            else
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z2;
                p.mirror = Mirror.none;
                p.angle = 180.0f;
            }
            this.moiseInt = new Moise(p, myMaille.BlocMoise_X);
        }

        public void rmMoiseInt()
        {
            moiseInt = null;
        }

        /// <summary>
        /// As with addCadreExt, the angle is not set here, and only the mirror changes with
        /// inverse.
        /// </summary>
        public void addMoiseExt(bool inverse)
        {
            PointInsert p = new PointInsert();
            if(!inverse)
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z2;
                p.mirror = Mirror.none;
            }
            else
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z2;
                p.mirror = Mirror.X;
            }
            this.moiseExt = new Moise(p, myMaille.BlocMoise_X);
        }

        public void rmMoiseExt()
        {
            moiseExt = null;
        }
        
        /// <summary>
        /// Along the X1 edge at Z2 with the file's Y moise block, matching addCadreG's placement.
        /// </summary>
        public void addMoiseG(bool inverse)
        {
            PointInsert p = new PointInsert();
            if(!inverse)
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z2;
                p.mirror = Mirror.X;
                p.angle = 270.0f;
            }
            else
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z2;
                p.mirror = Mirror.none;
                p.angle = 270.0f;
            }
            this.moiseG = new Moise(p, myMaille.myFile.BlocMoise_Y);
        }

        public void rmMoiseG()
        {
            moiseG = null;
        }

        /// <summary>
        /// Along the X2 edge at Z2, turned by 90, matching addCadreD's placement.
        /// </summary>
        public void addMoiseD(bool inverse)
        {
            PointInsert p = new PointInsert();
            if(!inverse)
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z2;
                p.mirror = Mirror.none;
                p.angle = 90.0f;
            }
            else
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z2;
                p.mirror = Mirror.X;
                p.angle = 90.0f;
            }
            this.moiseD = new Moise(p, myMaille.myFile.BlocMoise_Y);
        }

        public void rmMoiseD()
        {
            moiseD = null;
        }

        public void addDiagoInt(bool inverse)
        {
            // Without a level above, the call returns at once, so any diagoInt already stored is
            // kept rather than replaced.
            if(GetNiveauDessus() == null)
            {
                return;
            }
            PointInsert p = new PointInsert();
            if(!inverse)
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z1;
                p.mirror = Mirror.X;
                p.angle = 180.0f;
            }
            else
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z1;
                p.mirror = Mirror.none;
                p.angle = 180.0f;
            }
            String sBlocDiago;
            // The block depends on this level's height. For example, hauteur 1.0 (the constructor
            // default) gives BlocDiago_X, while 2.0 gives BlocDiago_X2m.
            if(hauteur > 1.0f)
            {
                sBlocDiago = myMaille.BlocDiago_X2m;
            }
            else
            {
                sBlocDiago = myMaille.BlocDiago_X;
            }
            diagoInt = new Diago(p, sBlocDiago);
        }

        public void rmDiagoInt()
        {
            diagoInt = null;
        }

        /// <summary>
        /// Same guard and height rule as addDiagoInt, on the Y1 side. As with the other Ext
        /// methods, the angle is not set here.
        /// </summary>
        public void addDiagoExt(bool inverse)
        {
            if(GetNiveauDessus() == null)
            {
                return;
            }
            PointInsert p = new PointInsert();
            if(!inverse)
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z1;
                p.mirror = Mirror.none;
            }
            else
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z1;
                p.mirror = Mirror.X;
            }
            String sBlocDiago;
            if(hauteur > 1.0f)
            {
                sBlocDiago = myMaille.BlocDiago_X2m;
            }
            else
            {
                sBlocDiago = myMaille.BlocDiago_X;
            }
            diagoExt = new Diago(p, sBlocDiago);
        }

        public void rmDiagoExt()
        {
            diagoExt = null;
        }

        /// <summary>
        /// The G and D diagonals take their blocks from the file's Y family, including the 2m
        /// variant when hauteur is above 1.0.
        /// </summary>
        public void addDiagoG(bool inverse)
        {
            if(GetNiveauDessus() == null)
            {
                return;
            }
            PointInsert p = new PointInsert();
            if(!inverse)
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z1;
                p.mirror = Mirror.X;
                p.angle = 270.0f;
            }
            else
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z1;
                p.mirror = Mirror.none;
                p.angle = 270.0f;
            }
            String sBlocDiago;
            if(hauteur > 1.0f)
            {
                sBlocDiago = myMaille.myFile.BlocDiago_Y2m;
            }
            else
            {
                sBlocDiago = myMaille.myFile.BlocDiago_Y;
            }
            diagoG = new Diago(p, sBlocDiago);
        }

        public void rmDiagoG()
        {
            diagoG = null;
        }

        /// <summary>
        /// On the X2 edge, turned by 90. As in the other diagonal methods, inverse moves the start
        /// from Y1 to Y2 and switches the X mirror.
        /// </summary>
        public void addDiagoD(bool inverse)
        {
            if(GetNiveauDessus() == null)
            {
                return;
            }
            PointInsert p = new PointInsert();
            if(!inverse)
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z1;
                p.mirror = Mirror.none;
                p.angle = 90.0f;
            }
            else
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z1;
                p.mirror = Mirror.X;
                p.angle = 90.0f;
            }
            String sBlocDiago;
            if(hauteur > 1.0f)
            {
                sBlocDiago = myMaille.myFile.BlocDiago_Y2m;
            }
            else
            {
                sBlocDiago = myMaille.myFile.BlocDiago_Y;
            }
            diagoD = new Diago(p, sBlocDiago);
        }

        public void rmDiagoD()
        {
            diagoD = null;
        }

        /// <summary>
        /// Uses a default lift of 0.25 above Z1.
        /// </summary>
        public void addDiagoHorizontal()
        {
            addDiagoHorizontal(0.25f);
        }
        
        /// <summary>
        /// Unlike the vertical diagonals, this one has no level-above check and no height-based
        /// block choice.
        /// </summary>
        public void addDiagoHorizontal(float decalageZ)
        {
            float l = myMaille.longueur;
            float L = myMaille.myFile.largeur;

            // Compares the bay's longueur with the file's largeur. For example, l = 2.5 and L =
            // 0.7 give false, which places it at X1/Y1 mirrored along Y and turned 90. l = 0.7 and
            // L = 1.0 give true, which places it at X2/Y2, unmirrored and turned 180. Equal
            // lengths take the first branch.
            Boolean diagoAdossee = l < L;

            PointInsert p = new PointInsert();
            if(!diagoAdossee)
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z1 + decalageZ;
                p.mirror = Mirror.Y;
                p.angle = 90.0f;
            }
            else
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y2;
                p.Z = Z1 + decalageZ;
                p.mirror = Mirror.none;
                p.angle = 180.0f;
            }
            diagoHorizontal = new Diago(p, myMaille.BlocDiago_H);
        }

        public void rmDiagoHorizontal()
        {
            diagoHorizontal = null;
        }
        
        /// <summary>
        /// Picks a floor block, preferring the port-X variant when porteeX is asked for and falling
        /// back to the plain block. If no block is found, it returns without touching an existing
        /// plancher.
        /// </summary>
        public void addPlancher(bool acces, bool porteeX)
        {
            String sBlocPlancher = null;
            PointInsert p;
            if(acces)
            {
                // An access floor is refused when the level above or the level below already has a
                // plancher.
                INiveau nd = GetNiveauDessus();
                if(nd != null && nd.isPlancher)
                {
                    return;
                }
                INiveau ns = myMaille.GetNiveauDessous(this);
                if(ns != null && ns.isPlancher)
                {
                    return;
                }
                if(porteeX)
                {
                    if(myMaille.BlocAccesPortX != null)
                    {
                        sBlocPlancher = myMaille.BlocAccesPortX;
                    }
                    else if(myMaille.BlocAcces != null)
                    {
                        sBlocPlancher = myMaille.BlocAcces;
                        // If the fallback to the plain block is used, porteeX is cleared so that
                        // the insertion point and the stored Plancher match the block actually
                        // chosen.
                        porteeX = false;
                    }
                }
                else if(myMaille.BlocAcces != null)
                {
                    sBlocPlancher = myMaille.BlocAcces;
                }
            }
            else
            {
                if(porteeX)
                {
                    if(myMaille.BlocPlancherPortX != null)
                    {
                        sBlocPlancher = myMaille.BlocPlancherPortX;
                    }
                    else if(myMaille.BlocPlancher != null)
                    {
                        sBlocPlancher = myMaille.BlocPlancher;
                        // Same fallback rule as for access floors: the plain block is used with
                        // porteeX turned off.
                        porteeX = false;
                    }
                }
                else if(myMaille.BlocPlancher != null)
                {
                    sBlocPlancher = myMaille.BlocPlancher;
                }
            }
            // An empty block name is treated the same as a missing one.
            if(String.IsNullOrEmpty(sBlocPlancher))
            {
                return;
            }
            p = new PointInsert();

            // A port-X floor and a short bay both start at X2/Y1 turned 90. For example, longueur
            // 0.5 takes the rotated branch, while 0.6 without porteeX starts at X1/Y1 with the
            // default angle.
            if(porteeX)
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z1;
                p.angle = 90;
            }
            else if(myMaille.longueur <= 0.5f)
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z1;
                p.angle = 90;
            }
            else
            {
                p.X = myMaille.X1;
                p.Y = myMaille.myFile.Y1; 
                p.Z = Z1;
            }
            plancher = new Plancher(p, sBlocPlancher, acces, porteeX);
        }

        public void rmPlancher()
        {
            plancher = null;
        }
        
        /// <summary>
        /// Each tie sits 0.2 below the level's top: with Z2 = 2.0 it is placed at 1.8. Each call
        /// replaces any tie already in that slot.
        /// </summary>
        public void addAmarrageInt()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X1;
            p.Y = myMaille.myFile.Y2;
            p.Z = Z2 - 0.2f;
            amarrageInt = new Amarrage(p, myMaille.BlocAmarrageLong_X, true);
        }

        /// <summary>
        /// Same height as addAmarrageInt, but on the Y1 side and turned by 180.
        /// </summary>
        public void addAmarrageExt()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X1;
            p.Y = myMaille.myFile.Y1;
            p.Z = Z2 - 0.2f;
            p.angle = 180.0f;
            amarrageExt = new Amarrage(p, myMaille.BlocAmarrageLong_X, true);
        }

        /// <summary>
        /// The G and D ties use the file's long Y tie block. G starts at X1/Y1 turned 90; D starts
        /// at X2/Y1 turned 270.
        /// </summary>
        public void addAmarrageG()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X1;
            p.Y = myMaille.myFile.Y1;
            p.Z = Z2 - 0.2f;
            p.angle = 90.0f;
            amarrageG = new Amarrage(p, myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        public void addAmarrageD()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X2;
            p.Y = myMaille.myFile.Y1;
            p.Z = Z2 - 0.2f;
            p.angle = 270.0f;
            amarrageD = new Amarrage(p, myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        /// <summary>
        /// position selects a corner, 0 to 3, as the case labels show. Every post uses the same
        /// block name, at Z1, unmirrored, at angle 0. Any other value creates no post but still
        /// returns the point with only Z, mirror and angle set.
        /// </summary>
        public PointInsert addPoteau(int position)
        {
            PointInsert pI = new PointInsert();
            pI.Z = Z1;
            pI.mirror = Mirror.none;
            pI.angle = 0.0f;
            switch(position)
            {
                case 0: // IntG
                    pI.X = myMaille.X1;
                    pI.Y = myMaille.myFile.Y2;
                    this.poteauIntG = new Poteau(pI, "TOEC-PS100");
                    break;
                case 1: // IntD
                    pI.X = myMaille.X2;
                    pI.Y = myMaille.myFile.Y2;
                    this.poteauIntD = new Poteau(pI, "TOEC-PS100");
                    break;
                case 2: // ExtG
                    pI.X = myMaille.X2;
                    pI.Y = myMaille.myFile.Y1;
                    this.poteauExtG = new Poteau(pI, "TOEC-PS100");
                    break;
                case 3: // ExtD
                    pI.X = myMaille.X1;
                    pI.Y = myMaille.myFile.Y1;
                    this.poteauExtD = new Poteau(pI, "TOEC-PS100");
                    break;
            }
            // The point is returned so the caller can read the chosen corner's coordinates.
            return pI;
        }

        /// <summary>
        /// Clears all four posts at once; there is no way to remove a single post.
        /// </summary>
        public void rmPoteau()
        {
            this.poteauIntG = null;
            this.poteauIntD = null;
            this.poteauExtG = null;
            this.poteauExtD = null;
        }

        /// <summary>
        /// Draws the present parts in a fixed order: plancher, frames, moises, diagonals,
        /// horizontal diagonal, ties, then posts. Within each group, Ext is drawn before Int and
        /// then G and D. Each part is guarded by its presence property, so empty slots are skipped
        /// and never dereferenced.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            if(isPlancher)
            {
                plancher.tracer(myPlan);
            }
            if(isCadreExt)
            {
                this.cadreExt.tracer(myPlan);
            }
            if(isCadreInt)
            {
                this.cadreInt.tracer(myPlan);
            }
            if(isCadreG)
            {
                this.cadreG.tracer(myPlan);
            }
            if(isCadreD)
            {
                this.cadreD.tracer(myPlan);
            }
            if(isMoiseExt)
            {
                this.moiseExt.tracer(myPlan);
            }
            if(isMoiseInt)
            {
                this.moiseInt.tracer(myPlan);
            }
            if(isMoiseG)
            {
                this.moiseG.tracer(myPlan);
            }
            if(isMoiseD)
            {
                this.moiseD.tracer(myPlan);
            }
            if(isDiagoExt)
            {
                this.diagoExt.tracer(myPlan);
            }
            if(isDiagoInt)
            {
                this.diagoInt.tracer(myPlan);
            }
            if(isDiagoG)
            {
                this.diagoG.tracer(myPlan);
            }
            if(isDiagoD)
            {
                this.diagoD.tracer(myPlan);
            }
            if(isDiagoHorizontal)
            {
                this.diagoHorizontal.tracer(myPlan);
            }
            if(isAmarrageExt)
            {
                this.amarrageExt.tracer(myPlan);
            }
            if(isAmarrageInt)
            {
                this.amarrageInt.tracer(myPlan);
            }
            if(isAmarrageG)
            {
                this.amarrageG.tracer(myPlan);
            }
            if(isAmarrageD)
            {
                this.amarrageD.tracer(myPlan);
            }
            
            if(isPoteauIntG)
            {
                this.poteauIntG.tracer(myPlan);
            }
            if(isPoteauIntD)
            {
                this.poteauIntD.tracer(myPlan);
            }
            if(isPoteauExtG)
            {
                this.poteauExtG.tracer(myPlan);
            }
            if(isPoteauExtD)
            {
                this.poteauExtD.tracer(myPlan);
            }
        }
    }
}
