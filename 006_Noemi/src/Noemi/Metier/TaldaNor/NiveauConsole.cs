/*
 * Holds the optional pieces of one level of a maille (plancher, cadres, moises, diagos, consoles,
 * amarrages, poteaux and garde-corps), each kept in a nullable field or a list and reported by is*
 * properties that test for null or for an empty list. Each add* method builds a PointInsert from
 * the maille's X1/X2, its file's Y1/Y2 and the level's Z1 or Z2, takes a block name from the
 * maille or its file, and stores a new piece, while rm* methods clear the field or list again. The
 * moise and side diago add methods return without change when GetNiveauDessus() gives null, and
 * addPlancher also looks at the levels above and below. tracer then walks every present piece in a
 * fixed order and hands the Plan to each piece's own tracer. The two private moise helpers read
 * the maille sizes and a neighbouring level to choose reinforced blocks and update isRenforcee,
 * which neighbours read back through INiveau.
 */
using System.Collections.Generic;

namespace Noemi.Metier.TaldaNor
{
    /// <summary>
    /// Pieces are placed on the four sides of the maille as the coordinates show: Int along Y2, Ext
    /// along Y1, G along X1 and D along X2, with poteaux named after the corners they stand on.
    /// </summary>
    public class NiveauConsole : NiveauDeBase
    {
        /// <summary>
        /// Null while no floor is placed, and isPlancher, isAcces and isPorteeX all read through
        /// it.
        /// </summary>
        protected Plancher plancher;

        /// <summary>
        /// Each diago is null until its add method runs and goes back to null on rm. The is*
        /// properties below report exactly that.
        /// </summary>
        protected Diago diagoInt;
        protected Diago diagoExt;
        protected Diago diagoG;
        protected Diago diagoD;
        protected Diago diagoHorizontal;

        protected Console consoleInt;
        protected Console consoleExt;
        protected Console consoleG;
        protected Console consoleD;

        protected Amarrage amarrageInt;
        protected Amarrage amarrageExt;
        protected Amarrage amarrageG;
        protected Amarrage amarrageD;

        protected Cadre cadreInt;
        protected Cadre cadreExt;
        protected Cadre cadreG;
        protected Cadre cadreD;

        protected GardeCorps gardeCorpsInt;
        protected GardeCorps gardeCorpsExt;
        protected GardeCorps gardeCorpsG;
        protected GardeCorps gardeCorpsD;

        /// <summary>
        /// Because floor state is derived from the plancher object, rmPlancher also turns isAcces
        /// and isPorteeX off. isPorteeX being true therefore implies isPlancher is true.
        /// </summary>
        public override bool isPlancher { get { return plancher != null; } }
        public override bool isAcces { get { return plancher != null && plancher.isAcces; } }
        public override bool isPorteeX { get { return plancher != null && plancher.isPorteeX; } }

        /// <summary>
        /// A stored flag, not a derived one. Only tracerMoisePlancherX and tracerMoisePlancherY
        /// change it, and neighbouring levels read it to decide whether their own moise is
        /// reinforced.
        /// </summary>
        public override bool isRenforcee { get; protected set; }

        public override bool isDiagoInt { get { return diagoInt != null; } }
        public override bool isDiagoExt { get { return diagoExt != null; } }
        public override bool isDiagoG { get { return diagoG != null; } }
        public override bool isDiagoD { get { return diagoD != null; } }
        public override bool isDiagoHorizontal { get { return diagoHorizontal != null; } }

        public override bool isConsoleInt { get { return consoleInt != null; } }
        public override bool isConsoleExt { get { return consoleExt != null; } }
        public override bool isConsoleG { get { return consoleG != null; } }
        public override bool isConsoleD { get { return consoleD != null; } }

        public override bool isAmarrageInt { get { return amarrageInt != null; } }
        public override bool isAmarrageExt { get { return amarrageExt != null; } }
        public override bool isAmarrageG { get { return amarrageG != null; } }
        public override bool isAmarrageD { get { return amarrageD != null; } }

        /// <summary>
        /// The cadre and poteau checks are declared here rather than overriding NiveauDeBase like
        /// the surrounding properties.
        /// </summary>
        public bool isCadreInt { get { return cadreInt != null; } }
        public bool isCadreExt { get { return cadreExt != null; } }
        public bool isCadreG { get { return cadreG != null; } }
        public bool isCadreD { get { return cadreD != null; } }

        /// <summary>
        /// Lists, because one addMoise* call can append a low moise at Z1 and, on request, a second
        /// one at Z2. Adds never clear the list, so calling twice without rm stacks extra entries.
        /// </summary>
        protected List<Moise> moiseInt = new List<Moise>();
        protected List<Moise> moiseExt = new List<Moise>();
        protected List<Moise> moiseG = new List<Moise>();
        protected List<Moise> moiseD = new List<Moise>();

        /// <summary>
        /// A corner counts as having a poteau when its list holds any entry, including the single
        /// embase left by an addCadre* call.
        /// </summary>
        public bool isPoteauIntG { get { return poteauIntG.Count != 0; } }
        public bool isPoteauIntD { get { return poteauIntD.Count != 0; } }
        public bool isPoteauExtG { get { return poteauExtG.Count != 0; } }
        public bool isPoteauExtD { get { return poteauExtD.Count != 0; } }

        /// <summary>
        /// addPoteau* fills a corner with a TOEC-PS100 and a TOEC-embase at one point, while
        /// addCadre* leaves only a TOEC-embase. Both clear the list first, so each call leaves just
        /// its own set at that corner.
        /// </summary>
        protected List<Poteau> poteauIntG = new List<Poteau>();
        protected List<Poteau> poteauIntD = new List<Poteau>();
        protected List<Poteau> poteauExtG = new List<Poteau>();
        protected List<Poteau> poteauExtD = new List<Poteau>();

        public override bool isGardeCorpsInt { get { return gardeCorpsInt != null; } }
        public override bool isGardeCorpsExt { get { return gardeCorpsExt != null; } }
        public override bool isGardeCorpsG { get { return gardeCorpsG != null; } }
        public override bool isGardeCorpsD { get { return gardeCorpsD != null; } }

        #region Constructeur

        /// <summary>
        /// Starting at hauteur 1 makes the side diago methods pick the short blocks, since they
        /// switch only when hauteur is strictly above 1.
        /// </summary>
        public NiveauConsole()
        {
            hauteur = 1f;
        }

        #endregion

        #region GesionParti

        #region Cadre
        /// <summary>
        /// Placed at corner X2,Y2, mirrored in X, with the maille's X-direction cadre block.
        /// Whatever poteaux stood at that corner are replaced by one embase at the same point, so
        /// an earlier addPoteauIntD pair is dropped.
        /// </summary>
        public void addCadreInt()
        {
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X2;
            pt.Y = myMaille.myFile.Y2;
            pt.Z = Z1;
            pt.mirror = Mirror.X;
            string bloc;
            bloc = this.myMaille.BlocCadre_X;
            this.cadreInt = new Cadre(pt, bloc);
            if (isPoteauIntD)
            {
                rmPoteauIntD();
            }
            poteauIntD.Add(new Poteau(pt, "TOEC-embase"));
        }
        /// <summary>
        /// Clears only the cadre. The embase that addCadreInt put into poteauIntD stays until
        /// rmPoteauIntD is called.
        /// </summary>
        public void rmCadreInt()
        {
            this.cadreInt = null;
        }

        /// <summary>
        /// Ends up at corner X1,Y1, mirrored in X and turned 180, with the same X-direction block
        /// as addCadreInt. The embase goes into poteauExtG, the list for that corner.
        /// </summary>
        public void addCadreExt()
        {
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z1;
            pt.mirror = Mirror.none;
            pt.mirror = Mirror.X;
            pt.angle = 180;
            string bloc;
            bloc = this.myMaille.BlocCadre_X;
            this.cadreExt = new Cadre(pt, bloc);
            if (isPoteauExtG)
            {
                rmPoteauExtG();
            }
            poteauExtG.Add(new Poteau(pt, "TOEC-embase"));
        }
        public void rmCadreExt()
        {
            this.cadreExt = null;
        }

        /// <summary>
        /// Uses the file's Y-direction cadre block, turned 270 at corner X1,Y2, and resets
        /// poteauIntG to a single embase there.
        /// </summary>
        public void addCadreG()
        {
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y2;
            pt.Z = Z1;
            pt.mirror = Mirror.none;
            pt.angle = 270;
            string bloc;
            bloc = this.myMaille.myFile.BlocCadre_Y;
            this.cadreG = new Cadre(pt, bloc);
            if (isPoteauIntG)
            {
                rmPoteauIntG();
            }
            poteauIntG.Add(new Poteau(pt, "TOEC-embase"));
        }
        public void rmCadreG()
        {
            this.cadreG = null;
        }

        /// <summary>
        /// The other Y-direction cadre, at corner X2,Y1 turned 90, resetting poteauExtD the same
        /// way.
        /// </summary>
        public void addCadreD()
        {
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X2;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z1;
            pt.mirror = Mirror.none;
            pt.angle = 90;
            string bloc;
            bloc = this.myMaille.myFile.BlocCadre_Y;
            this.cadreD = new Cadre(pt, bloc);
            if (isPoteauExtD)
            {
                rmPoteauExtD();
            }
            poteauExtD.Add(new Poteau(pt, "TOEC-embase"));
        }
        public void rmCadreD()
        {
            this.cadreD = null;
        }
        #endregion

        #region Moise

        /// <summary>
        /// Does nothing when there is no level above. Without inverse the moise starts at X1
        /// mirrored in X, and with inverse at X2 unmirrored, both on Y2 turned 180. addMoiseHaut
        /// appends a second moise from a copy of the point lifted to Z2, so one call adds one or
        /// two entries.
        /// </summary>
        public void addMoiseInt(bool inverse, bool addMoiseHaut)
        {
            if(GetNiveauDessus() == null) return;

            PointInsert pt1 = new PointInsert();
            if (!inverse)
            {
                pt1.X = myMaille.X1;
                pt1.Y = myMaille.myFile.Y2;
                pt1.Z = Z1;
                pt1.mirror = Mirror.X;
                pt1.angle = 180;
            }
            else
            {
                pt1.X = myMaille.X2;
                pt1.Y = myMaille.myFile.Y2;
                pt1.Z = Z1;
                pt1.mirror = Mirror.none;
                pt1.angle = 180;
            }
            this.moiseInt.Add(new Moise(pt1, myMaille.BlocMoise_X));

            if(addMoiseHaut)
            {
                PointInsert pt2 = pt1.DeepCopy();
                pt2.Z = Z2;
                this.moiseInt.Add(new Moise(pt2, myMaille.BlocMoise_X));
            }
        }
        /// <summary>
        /// Removes the low and the high moise of this side together.
        /// </summary>
        public void rmMoiseInt()
        {
            this.moiseInt.Clear();
        }

        /// <summary>
        /// Same pattern on Y1 with no angle set. It starts at X1 unmirrored, or at X2 mirrored in X
        /// when inverse.
        /// </summary>
        public void addMoiseExt(bool inverse, bool addMoiseHaut)
        {
            if (GetNiveauDessus() == null) return;

            PointInsert pt1 = new PointInsert();
            if (!inverse)
            {
                pt1.X = myMaille.X1;
                pt1.Y = myMaille.myFile.Y1;
                pt1.Z = Z1;
                pt1.mirror = Mirror.none;
            }
            else
            {
                pt1.X = myMaille.X2;
                pt1.Y = myMaille.myFile.Y1;
                pt1.Z = Z1;
                pt1.mirror = Mirror.X;
            }
            this.moiseExt.Add(new Moise(pt1, myMaille.BlocMoise_X));

            if (addMoiseHaut)
            {
                PointInsert pt2 = pt1.DeepCopy();
                pt2.Z = Z2;
                this.moiseExt.Add(new Moise(pt2, myMaille.BlocMoise_X));
            }
        }
        public void rmMoiseExt()
        {
            this.moiseExt.Clear();
        }

        /// <summary>
        /// On the X1 side at angle 270 with the file's Y-direction moise block. inverse moves the
        /// start from Y1 to Y2 and drops the X mirror.
        /// </summary>
        public void addMoiseG(bool inverse, bool addMoiseHaut)
        {
            if (GetNiveauDessus() == null) return;

            PointInsert pt1 = new PointInsert();
            if (!inverse)
            {
                pt1.X = myMaille.X1;
                pt1.Y = myMaille.myFile.Y1;
                pt1.Z = Z1;
                pt1.mirror = Mirror.X;
                pt1.angle = 270;
            }
            else
            {
                pt1.X = myMaille.X1;
                pt1.Y = myMaille.myFile.Y2;
                pt1.Z = Z1;
                pt1.mirror = Mirror.none;
                pt1.angle = 270;
            }
            this.moiseG.Add(new Moise(pt1, myMaille.myFile.BlocMoise_Y));

            if (addMoiseHaut)
            {
                PointInsert pt2 = pt1.DeepCopy();
                pt2.Z = Z2;
                this.moiseG.Add(new Moise(pt2, myMaille.myFile.BlocMoise_Y));
            }
        }
        public void rmMoiseG()
        {
            this.moiseG.Clear();
        }

        /// <summary>
        /// On the X2 side at angle 90. inverse moves the start from Y1 to Y2 and adds the X mirror,
        /// the reverse of addMoiseG.
        /// </summary>
        public void addMoiseD(bool inverse, bool addMoiseHaut)
        {
            if (GetNiveauDessus() == null) return;

            PointInsert pt1 = new PointInsert();
            if (!inverse)
            {
                pt1.X = myMaille.X2;
                pt1.Y = myMaille.myFile.Y1;
                pt1.Z = Z1;
                pt1.mirror = Mirror.none;
                pt1.angle = 90;
            }
            else
            {
                pt1.X = myMaille.X2;
                pt1.Y = myMaille.myFile.Y2;
                pt1.Z = Z1;
                pt1.mirror = Mirror.X;
                pt1.angle = 90;
            }
            this.moiseD.Add(new Moise(pt1, myMaille.myFile.BlocMoise_Y));

            if (addMoiseHaut)
            {
                PointInsert pt2 = pt1.DeepCopy();
                pt2.Z = Z2;
                this.moiseD.Add(new Moise(pt2, myMaille.myFile.BlocMoise_Y));
            }
        }
        public void rmMoiseD()
        {
            this.moiseD.Clear();
        }
        #endregion

        #region Diago

        /// <summary>
        /// Shorthand with isInt false and no Z offset.
        /// </summary>
        public void addDiagoInt(bool inverse)
        {
            addDiagoInt(inverse, false, 0);
        }

        /// <summary>
        /// Needs a level above. The diago starts at X1,Y2 at angle 0, or at X2 turned 180 when
        /// inverse, and isInt flips the mirror in both cases. decalageZ raises the point above Z1.
        /// Example: inverse true and isInt false give X2, Y2, mirror none, angle 180.
        /// </summary>
        public void addDiagoInt(bool inverse, bool isInt, float decalageZ) 
        {
            if (GetNiveauDessus() == null) return;

            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y2;
            pt.Z = Z1 + decalageZ;
            pt.mirror = isInt ? Mirror.none : Mirror.X;
            pt.angle = 0;
            if (inverse)
            {
                pt.X = myMaille.X2;
                pt.mirror = isInt ? Mirror.X : Mirror.none;
                pt.angle = 180;
            }
            string bloc;
            // Strictly greater, so the constructor's hauteur of 1 keeps BlocDiago_X and only
            // taller levels get BlocDiago_X2m.
            if (this.hauteur > 1)
            {
                bloc = this.myMaille.BlocDiago_X2m;
            }
            else
            {
                bloc = this.myMaille.BlocDiago_X;
            }
            this.diagoInt = new Diago(pt, bloc);
        }
        public void rmDiagoInt()
        {
            this.diagoInt = null;
        }

        /// <summary>
        /// Shorthand with isInt false and no Z offset.
        /// </summary>
        public void addDiagoExt(bool inverse)
        {
            addDiagoExt(inverse, false, 0);
        }

        /// <summary>
        /// Same as addDiagoInt but on Y1, with every mirror choice reversed. Not inverse gives X
        /// when isInt is set and none otherwise.
        /// </summary>
        public void addDiagoExt(bool inverse, bool isInt, float decalageZ) 
        {
            if (GetNiveauDessus() == null) return;

            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z1 + decalageZ;
            pt.mirror = isInt ? Mirror.X : Mirror.none;
            pt.angle = 0;
            if (inverse)
            {
                pt.X = myMaille.X2;
                pt.mirror = isInt ? Mirror.none : Mirror.X;
                pt.angle = 180;
            }
            string bloc;
            if (this.hauteur > 1)
            {
                bloc = this.myMaille.BlocDiago_X2m;
            }
            else 
            {
                bloc = this.myMaille.BlocDiago_X;
            }
            this.diagoExt = new Diago(pt, bloc);
        }
        public void rmDiagoExt()
        {
            this.diagoExt = null;
        }

        /// <summary>
        /// Shorthand with isInt false and no Z offset.
        /// </summary>
        public void addDiagoG(bool inverse)
        {
            addDiagoG(inverse, false, 0);
        }

        /// <summary>
        /// Along X1 with the file's Y-direction blocks. It starts at Y1 with angle 90, or at Y2
        /// with angle 270 when inverse, and hauteur above 1 again selects the 2m block.
        /// </summary>
        public void addDiagoG(bool inverse, bool isInt, float decalageZ)
        {
            if (GetNiveauDessus() == null) return;

            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z1 + decalageZ;
            pt.mirror = isInt ? Mirror.none : Mirror.X;
            pt.angle = 90;
            if (inverse)
            {
                pt.Y = myMaille.myFile.Y2;
                pt.mirror = isInt ? Mirror.X : Mirror.none;
                pt.angle = 270;
            }
            string bloc;
            if (this.hauteur > 1)
            {
                bloc = this.myMaille.myFile.BlocDiago_Y2m;
            }
            else 
            {
                bloc = this.myMaille.myFile.BlocDiago_Y;
            }
            this.diagoG = new Diago(pt, bloc);
        }
        public void rmDiagoG()
        {
            this.diagoG = null;
        }

        /// <summary>
        /// Shorthand with isInt false and no Z offset.
        /// </summary>
        public void addDiagoD(bool inverse)
        {
            addDiagoD(inverse, false, 0);
        }

        /// <summary>
        /// Along X2 with the same Y1/Y2 and angle switch as addDiagoG, but the opposite mirror for
        /// every isInt and inverse combination.
        /// </summary>
        public void addDiagoD(bool inverse, bool isInt, float decalageZ)
        {
            if (GetNiveauDessus() == null) return;

            PointInsert pt = new PointInsert();
            pt.X = myMaille.X2;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z1 + decalageZ;
            pt.mirror = isInt ? Mirror.X : Mirror.none;
            pt.angle = 90;
            if (inverse)
            {
                pt.Y = myMaille.myFile.Y2;
                pt.mirror = isInt ? Mirror.none : Mirror.X;
                pt.angle = 270;
            }
            string bloc;
            if (this.hauteur > 1)
            {
                bloc = this.myMaille.myFile.BlocDiago_Y2m;
            }
            else 
            {
                bloc = this.myMaille.myFile.BlocDiago_Y;
            }
            this.diagoD = new Diago(pt, bloc);
        }
        public void rmDiagoD()
        {
            this.diagoD = null;
        }

        /// <summary>
        /// The default offset puts the horizontal diago 0.25 above Z1.
        /// </summary>
        public void addDiagoHorizontal()
        {
            addDiagoHorizontal(0.25f);
        }

        /// <summary>
        /// Unlike the side diagos, this one does not check for a level above. When the maille
        /// length is smaller than the file width, the point is X2,Y2 turned 180 and unmirrored;
        /// otherwise it is X1,Y1 at 90, mirrored in Y. Example: length 2 and width 3 take the X2,Y2
        /// branch, while equal sizes take X1,Y1.
        /// </summary>
        public void addDiagoHorizontal(float decalageZ)
        {
            bool transverse = this.myMaille.longueur < this.myMaille.myFile.largeur;
            PointInsert pt = new PointInsert();
            if (!transverse)
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1 + decalageZ;
                pt.mirror = Mirror.Y;
                pt.angle = 90;
            }
            else
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1 + decalageZ;
                pt.mirror = Mirror.none;
                pt.angle = 180;
            }
            this.diagoHorizontal = new Diago(pt, myMaille.BlocDiago_H);
        }
        public void rmDiagoHorizontal()
        {
            this.diagoHorizontal = null;
        }
        #endregion

        #region Plancher
        /// <summary>
        /// An acces floor is refused when the level above or below already has a floor. In every
        /// case the porteeX block is used when the maille has one; otherwise the plain block is
        /// used and porteeX is turned off, so the stored plancher reports the orientation actually
        /// used. With no block found the method returns and any existing plancher is kept.
        /// </summary>
        public void addPlancher(bool acces, bool porteeX)
        {
            string bloc = null;
            PointInsert pt;
            if (acces)
            {
                INiveau niveauDessus = GetNiveauDessus();
                if (niveauDessus != null && niveauDessus.isPlancher)
                {
                    return;
                }
                INiveau niveauDessous = myMaille.GetNiveauDessous(this);
                if (niveauDessous != null && niveauDessous.isPlancher)
                {
                    return;
                }


                if (porteeX)
                {
                    if (myMaille.BlocAccesPortX != null)
                    {
                        bloc = myMaille.BlocAccesPortX;
                    }
                    else if (myMaille.BlocAcces != null)
                    {
                        bloc = myMaille.BlocAcces;
                        // Falling back to the plain acces block also switches the insertion point
                        // below to the non-porteeX placement.
                        porteeX = false;
                    }
                }
                else
                {
                    if (myMaille.BlocAcces != null)
                    {
                        bloc = myMaille.BlocAcces;
                    }
                }
            }
            else
            {
                if (porteeX)
                {
                    if (myMaille.BlocPlancherPortX != null)
                    {
                        bloc = myMaille.BlocPlancherPortX;
                    }
                    else if (myMaille.BlocPlancher != null)
                    {
                        bloc = myMaille.BlocPlancher;
                        // Same fallback for an ordinary floor: the plain block, placed and
                        // recorded as not spanning X.
                        porteeX = false;
                    }
                }
                else
                {
                    if (myMaille.BlocPlancher != null)
                    {
                        bloc = myMaille.BlocPlancher;
                    }
                }
            }
            // Returns for a missing block and for an empty name alike, leaving the current
            // plancher in place.
            if (string.IsNullOrEmpty(bloc)) return;
            pt = new PointInsert();
            // PorteeX floors, and any floor on a maille 0.5 long or shorter, are placed from X2,Y1
            // turned 90. Other floors sit at X1,Y1 with no angle set. Example: porteeX false with
            // length 0.4 takes the turned placement, and length 2 the plain one.
            if (porteeX)
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1;
                pt.angle = 90;
            }
            else
            {
                if (myMaille.longueur <= 0.5f)
                {
                    pt.X = myMaille.X2;
                    pt.Y = myMaille.myFile.Y1;
                    pt.Z = Z1;
                    pt.angle = 90;
                }
                else 
                {
                    pt.X = myMaille.X1;
                    pt.Y = myMaille.myFile.Y1;
                    pt.Z = Z1;
                }
            }
            // Replaces any previous plancher. acces and the possibly adjusted porteeX are kept on
            // it for isAcces and isPorteeX.
            this.plancher = new Plancher(pt, bloc, acces, porteeX);
        }
        public void rmPlancher()
        {
            this.plancher = null;
        }
        #endregion

        #region Amarrage

        /// <summary>
        /// Every amarrage sits 0.2 below Z2 and uses a long block with true passed to Amarrage. The
        /// Int one starts at X1,Y2 with no angle set.
        /// </summary>
        public void addAmarrageInt()
        {
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y2;
            pt.Z = Z2 - 0.2f;
            this.amarrageInt = new Amarrage(pt, myMaille.BlocAmarrageLong_X, true);
        }
        /// <summary>
        /// At the same height on Y1, turned 180.
        /// </summary>
        public void addAmarrageExt()
        {
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z2 - 0.2f;
            pt.angle = 180;
            this.amarrageExt = new Amarrage(pt, myMaille.BlocAmarrageLong_X, true);
        }

        /// <summary>
        /// On the X1 side from Y1 at angle 90, with the file's Y-direction long block.
        /// </summary>
        public void addAmarrageG()
        {
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z2 - 0.2f;
            pt.angle = 90;
            this.amarrageG = new Amarrage(pt, myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        /// <summary>
        /// On the X2 side from Y1 at angle 270, with the same Y-direction block.
        /// </summary>
        public void addAmarrageD()
        {
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X2;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z2 - 0.2f;
            pt.angle = 270;
            this.amarrageD = new Amarrage(pt, myMaille.myFile.BlocAmarrageLong_Y, true);
        }
        #endregion

        #region Poteau

        /// <summary>
        /// Clears the corner first, so repeated calls, or a call after addCadreG, leave exactly the
        /// PS100 and embase pair at X1,Y2.
        /// </summary>
        public void addPoteauIntG()
        {
            if(isPoteauIntG)
            {
                rmPoteauIntG();
            }
            PointInsert pt = new PointInsert();
            
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y2;
            pt.Z = Z1;
            pt.mirror = Mirror.none;
            pt.angle = 0;
            poteauIntG.Add(new Poteau(pt, "TOEC-PS100"));
            poteauIntG.Add(new Poteau(pt, "TOEC-embase"));
        }
        public void rmPoteauIntG()
        {
            poteauIntG.Clear();
        }

        /// <summary>
        /// Same as addPoteauIntG for corner X2,Y2, also replacing the embase left by addCadreInt.
        /// </summary>
        public void addPoteauIntD()
        {
            if (isPoteauIntD)
            {
                rmPoteauIntD();
            }
            PointInsert pt = new PointInsert();
            
            pt.X = myMaille.X2;
            pt.Y = myMaille.myFile.Y2;
            pt.Z = Z1;
            pt.mirror = Mirror.none;
            pt.angle = 0;
            poteauIntD.Add(new Poteau(pt, "TOEC-PS100"));
            poteauIntD.Add(new Poteau(pt, "TOEC-embase"));
        }
        public void rmPoteauIntD()
        {
            poteauIntD.Clear();
        }

        /// <summary>
        /// Same pair for corner X1,Y1, replacing the embase left by addCadreExt.
        /// </summary>
        public void addPoteauExtG()
        {
            if (isPoteauExtG)
            {
                rmPoteauExtG();
            }
            PointInsert pt = new PointInsert();
            
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z1;
            pt.mirror = Mirror.none;
            pt.angle = 0;
            poteauExtG.Add(new Poteau(pt, "TOEC-PS100"));
            poteauExtG.Add(new Poteau(pt, "TOEC-embase"));
        }
        public void rmPoteauExtG()
        {
            poteauExtG.Clear();
        }

        /// <summary>
        /// Same pair for corner X2,Y1, replacing the embase left by addCadreD.
        /// </summary>
        public void addPoteauExtD()
        {
            if (isPoteauExtD)
            {
                rmPoteauExtD();
            }
            PointInsert pt = new PointInsert();
            
            pt.X = myMaille.X2;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z1;
            pt.mirror = Mirror.none;
            pt.angle = 0;
            poteauExtD.Add(new Poteau(pt, "TOEC-PS100"));
            poteauExtD.Add(new Poteau(pt, "TOEC-embase"));
        }
        public void rmPoteauExtD()
        {
            poteauExtD.Clear();
        }

        #endregion

        #region GardeCorps
        /// <summary>
        /// Garde-corps are set at Z1 with no check on neighbouring levels. The Int one runs from
        /// X2,Y2 turned 180 with the X-direction block.
        /// </summary>
        public void addGardeCorpsInt()
        {
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X2;
            pt.Y = myMaille.myFile.Y2;
            pt.Z = Z1;
            pt.mirror = Mirror.none;
            pt.angle = 180;
            this.gardeCorpsInt = new GardeCorps(pt, myMaille.BlocGardeCorps_X, 1f);
        }
        public void rmGardeCorpsInt()
        {
            this.gardeCorpsInt = null;
        }

        /// <summary>
        /// Starts at X1,Y1 with no angle set, on the side opposite Int.
        /// </summary>
        public void addGardeCorpsExt()
        {
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z1;
            pt.mirror = Mirror.none;
            this.gardeCorpsExt = new GardeCorps(pt, myMaille.BlocGardeCorps_X, 1f);
        }
        public void rmGardeCorpsExt()
        {
            this.gardeCorpsExt = null;
        }

        /// <summary>
        /// Starts at X1,Y2 at 270 with the file's Y-direction block.
        /// </summary>
        public void addGardeCorpsG()
        {
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y2;
            pt.Z = Z1;
            pt.mirror = Mirror.none;
            pt.angle = 270;
            this.gardeCorpsG = new GardeCorps(pt, myMaille.myFile.BlocGardeCorps_Y, 1f);
        }
        public void rmGardeCorpsG()
        {
            this.gardeCorpsG = null;
        }

        /// <summary>
        /// Starts at X2,Y1 at 90 with the Y-direction block.
        /// </summary>
        public void addGardeCorpsD()
        {
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X2;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z1;
            pt.mirror = Mirror.none;
            pt.angle = 90;
            this.gardeCorpsD = new GardeCorps(pt, myMaille.myFile.BlocGardeCorps_Y, 1f);
        }
        public void rmGardeCorpsD()
        {
            this.gardeCorpsD = null;
        }

        #endregion

        #endregion

        /// <summary>
        /// Draws in a fixed order: plancher, cadres, moises, diagos, consoles, amarrages, poteaux,
        /// then garde-corps. Within each group the order is Ext, Int, G, D, except poteaux, which
        /// go IntG, IntD, ExtG, ExtD. Null pieces and empty lists are skipped, so a level with
        /// nothing added draws nothing.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            if (isPlancher)
            {
                this.plancher.tracer(myPlan);
            }
            if (isCadreExt)
            {
                this.cadreExt.tracer(myPlan);
            }
            if (isCadreInt)
            {
                this.cadreInt.tracer(myPlan);
            }
            if (isCadreG)
            {
                this.cadreG.tracer(myPlan);
            }
            if (isCadreD)
            {
                this.cadreD.tracer(myPlan);
            }
            foreach (Moise m in moiseExt)
            {
                m.tracer(myPlan);
            }
            foreach (Moise m in moiseInt)
            {
                m.tracer(myPlan);
            }
            foreach (Moise m in moiseG)
            {
                m.tracer(myPlan);
            }
            foreach (Moise m in moiseD)
            {
                m.tracer(myPlan);
            }
            if (isDiagoExt)
            {
                this.diagoExt.tracer(myPlan);
            }
            if (isDiagoInt)
            {
                this.diagoInt.tracer(myPlan);
            }
            if (isDiagoG)
            {
                this.diagoG.tracer(myPlan);
            }
            if (isDiagoD)
            {
                this.diagoD.tracer(myPlan);
            }
            if (isDiagoHorizontal)
            {
                this.diagoHorizontal.tracer(myPlan);
            }
            if (isConsoleExt)
            {
                this.consoleExt.tracer(myPlan);
            }
            if (isConsoleInt)
            {
                this.consoleInt.tracer(myPlan);
            }
            if (isConsoleG)
            {
                this.consoleG.tracer(myPlan);
            }
            if (isConsoleD)
            {
                this.consoleD.tracer(myPlan);
            }
            if (isAmarrageExt)
            {
                this.amarrageExt.tracer(myPlan);
            }
            if (isAmarrageInt)
            {
                this.amarrageInt.tracer(myPlan);
            }
            if (isAmarrageG)
            {
                this.amarrageG.tracer(myPlan);
            }
            if (isAmarrageD)
            {
                this.amarrageD.tracer(myPlan);
            }
            foreach (Poteau p in poteauIntG)
            {
                p.tracer(myPlan);
            }
            foreach (Poteau p1 in poteauIntD)
            {
                p1.tracer(myPlan);
            }
            foreach (Poteau p in poteauExtG)
            {
                p.tracer(myPlan);
            }
            foreach (Poteau p1 in poteauExtD)
            {
                p1.tracer(myPlan);
            }
            if (isGardeCorpsExt)
            {
                this.gardeCorpsExt.tracer(myPlan);
            }
            if (isGardeCorpsInt)
            {
                this.gardeCorpsInt.tracer(myPlan);
            }
            if (isGardeCorpsG)
            {
                this.gardeCorpsG.tracer(myPlan);
            }
            if (isGardeCorpsD)
            {
                this.gardeCorpsD.tracer(myPlan);
            }
        }

        /// <summary>
        /// Decides whether the moises on Y1 and Y2 use the reinforced X block. The maille counts as
        /// large when length ≥2 with width ≥2.5, length ≥2.5 with width ≥1.5, or length ≥3 with
        /// width ≥1. A large maille with an X-spanning floor sets both flags. Otherwise the moise
        /// is reinforced only when the level in front is reinforced and X-spanning, and an
        /// X-spanning level here resets isRenforcee. A level that does not span X keeps its flag.
        /// Example: length 2.5, width 2 and a porteeX floor give BlocMoiseR_X on every side that
        /// gets drawn.
        /// </summary>
        private void tracerMoisePlancherX(Plan myPlan)
        {
            bool moiseRenforcee = false;
            INiveau niveauDevant = myMaille.GetNiveauDevant(this);

            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2.5f ||
                myMaille.longueur >= 2.5f && myMaille.myFile.largeur >= 1.5f ||
                myMaille.longueur >= 3 && myMaille.myFile.largeur >= 1f)
            {
                if (isPorteeX && isPlancher)
                {
                    moiseRenforcee = true;
                    isRenforcee = true;
                }
                else
                {
                    if (niveauDevant != null && niveauDevant.isRenforcee && niveauDevant.isPorteeX)
                    {
                        moiseRenforcee = true;
                        if (isPorteeX)
                        {
                            isRenforcee = false;
                        }
                    }
                    else
                    {
                        moiseRenforcee = false;
                        if (isPorteeX)
                        {
                            isRenforcee = false;
                        }
                    }
                }
            }
            else
            {
                if (niveauDevant != null && niveauDevant.isRenforcee && niveauDevant.isPorteeX)
                {
                    moiseRenforcee = true;
                    if (isPorteeX)
                    {
                        isRenforcee = false;
                    }
                }
                else
                {
                    moiseRenforcee = false;
                    if (isPorteeX)
                    {
                        isRenforcee = false;
                    }
                }
            }

            // The Y1 moise is added only when the level in front is absent or a NiveauMur,
            // NiveauVide or NiveauLiaison. It follows moiseRenforcee, which may come from that
            // front neighbour.
            INiveau niveauDevantMaille = myMaille.GetNiveauDevant(this);
            if (niveauDevantMaille == null || 
                niveauDevantMaille is NiveauMur ||
                niveauDevantMaille is NiveauVide || 
                niveauDevantMaille is NiveauLiaison
                )
            {
                myPlan.AddEntity(moiseRenforcee ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1, 0);
            }
            // The Y2 moise leaves NiveauLiaison out of its list and depends only on this level's
            // own isRenforcee and isPorteeX, not on any neighbour.
            INiveau niveauDerriere = myMaille.GetNiveauDerriere(this);
            if (niveauDerriere == null || 
                niveauDerriere is NiveauMur ||
                niveauDerriere is NiveauVide
                )
            {
                myPlan.AddEntity((isRenforcee && isPorteeX) ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1, 0);
            }

        }

        /// <summary>
        /// Counterpart for the moises on X1 and X2, drawn at angle 90 with the file's Y blocks. The
        /// size thresholds swap length and width, the floor must not span X, and the level to the
        /// left is consulted. Because !isPorteeX also holds when plancher is null, a level without
        /// a floor resets isRenforcee here. Example: length 1 and width 3 qualify, so a floor
        /// without porteeX sets isRenforcee.
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            bool moiseRenforcee = false;
            INiveau niveauGauche = myMaille.GetNiveauGauche(this);

            if (myMaille.longueur >= 2.5f && myMaille.myFile.largeur >= 2 ||
                myMaille.longueur >= 1.5f && myMaille.myFile.largeur >= 2.5f ||
                myMaille.longueur >= 1f && myMaille.myFile.largeur >= 3f)
            {
                if (!isPorteeX && isPlancher)
                {
                    moiseRenforcee = true;
                    isRenforcee = true;
                }
                else
                {
                    if (niveauGauche != null && niveauGauche.isRenforcee && !niveauGauche.isPorteeX)
                    {
                        moiseRenforcee = true;
                        if (!isPorteeX)
                        {
                            isRenforcee = false;
                        }
                    }
                    else
                    {
                        moiseRenforcee = false;
                        if (!isPorteeX)
                        {
                            isRenforcee = false;
                        }
                    }
                }
            }
            else
            {
                if (niveauGauche != null && niveauGauche.isRenforcee && !niveauGauche.isPorteeX)
                {
                    moiseRenforcee = true;
                    if (!isPorteeX)
                    {
                        isRenforcee = false;
                    }
                }
                else
                {
                    moiseRenforcee = false;
                    if (!isPorteeX)
                    {
                        isRenforcee = false;
                    }
                }
            }
            // The X1 moise is drawn when the left neighbour is absent, a wall, empty or a liaison.
            // The X2 moise is drawn when the right neighbour is absent, a wall or empty, and is
            // reinforced only by this level's own flag.
            INiveau niveauGaucheMaille = myMaille.GetNiveauGauche(this);
            if (niveauGaucheMaille == null || 
                niveauGaucheMaille is NiveauMur ||
                niveauGaucheMaille is NiveauVide || 
                niveauGaucheMaille is NiveauLiaison)
            {
                myPlan.AddEntity(moiseRenforcee ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1, 90);
            }
            INiveau niveauDroite = myMaille.GetNiveauDroite(this);
            if (niveauDroite == null || 
                niveauDroite is NiveauMur ||
                niveauDroite is NiveauVide
                )
            {
                myPlan.AddEntity((isRenforcee && !isPorteeX) ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1, 90);
            }

        }

    }
}
