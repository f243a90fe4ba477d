/*
 * Models a level of a MailleVolumeTec cell as optional parts: per side one Bloc50 group, one
 * MoiseDiago pair and one Moise (Int on Y2, Ext on Y1, G on X1, D on X2), plus four corner posts
 * and one floor. Each add method builds an insertion point from the cell's X1/X2, its myFile's
 * Y1/Y2 and this level's Z1 or Z2, sets mirror and angle, then replaces the slot. rm methods reset
 * slots to null. The is* flags report filled slots, which tracer draws in a fixed order. myMaille
 * must be set before any add method runs.
 */
using System;
using System.Windows;
using Noemi.Metier;
using Noemi.Utilitaires;

namespace Noemi.Metier.TaldaNor
{
    public class NiveauTec50 : INiveau, ITracable, IChildItem<MailleVolumeTec>
    {
        #region ATTRIBUTS

        /// <summary>
        /// One slot per side for each kind of part; null means absent, and the matching is*
        /// property tests exactly that.
        /// </summary>
        protected Moise moiseInt;
        protected Moise moiseExt;
        protected Moise moiseG;
        protected Moise moiseD;

        protected Bloc50 bloc50Int;
        protected Bloc50 bloc50Ext;
        protected Bloc50 bloc50G;
        protected Bloc50 bloc50D;

        protected MoiseDiago mdInt;
        protected MoiseDiago mdExt;
        protected MoiseDiago mdG;
        protected MoiseDiago mdD;

        /// <summary>
        /// Corner posts, filled only by addPoteau and cleared together by rmPoteau.
        /// </summary>
        protected Poteau poteauIntG;
        protected Poteau poteauIntD;
        protected Poteau poteauExtG;
        protected Poteau poteauExtD;
        /// <summary>
        /// At most one floor; addPlancher can leave it as it was when no block applies.
        /// </summary>
        protected Plancher plancher;

        #endregion Attributs

        #region PROPRIETES

        public bool isPlancher
        {
            get { return this.plancher != null; }
        }

        /// <summary>
        /// Every property from isAcces through isAmarrageD returns a constant false: this level has
        /// no slot for access, X span, reinforcement, diagonals, consoles, guard rails or moorings.
        /// </summary>
        public bool isAcces
        {
            get { return false; }
        }
        public bool isPorteeX
        {
            get { return false; }
        }
        public bool isRenforcee
        {
            get { return false; }
        }
        public bool isDiagoInt
        {
            get { return false; }
        }
        public bool isDiagoExt
        {
            get { return false; }
        }
        public bool isDiagoG
        {
            get { return false; }
        }
        public bool isDiagoD
        {
            get { return false; }
        }
        public bool isDiagoHorizontal
        {
            get { return false; }
        }
        public bool isConsoleInt
        {
            get { return false; }
        }
        public bool isConsoleExt
        {
            get { return false; }
        }
        public bool isConsoleG
        {
            get { return false; }
        }
        public bool isConsoleD
        {
            get { return false; }
        }
        public bool isGardeCorpsInt
        {
            get { return false; }
        }
        public bool isGardeCorpsExt
        {
            get { return false; }
        }
        public bool isGardeCorpsG
        {
            get { return false; }
        }
        public bool isGardeCorpsD
        {
            get
            {
                return false;
            }
        }
        public bool isAmarrageInt
        {
            get { return false; }
        }
        public bool isAmarrageExt
        {
            get { return false; }
        }
        public bool isAmarrageG
        {
            get { return false; }
        }
        public bool isAmarrageD
        {
            get { return false; }
        }
        /// <summary>
        /// These flags are plain null checks on the slots, and tracer relies on them to skip empty
        /// slots.
        /// </summary>
        public bool isMoiseInt
        {
            get { return this.moiseInt != null; }
        }
        public bool isMoiseExt
        {
            get { return this.moiseExt != null; }
        }
        public bool isMoiseG
        {
            get { return this.moiseG != null; }
        }
        public bool isMoiseD
        {
            get { return this.moiseD != null; }
        }
        public bool isBloc50Int
        {
            get { return this.bloc50Int != null; }
        }

        public bool isBloc50Ext
        {
            get { return this.bloc50Ext != null; }
        }
        public bool isBloc50G
        {
            get { return this.bloc50G != null; }
        }
        public bool isBloc50D
        {
            get { return this.bloc50D != null; }
        }
        public bool isMDInt
        {
            get { return this.mdInt != null; }
        }
        public bool isMDExt
        {
            get { return this.mdExt != null; }
        }
        public bool isMDG
        {
            get { return this.mdG != null; }
        }
        public bool isMDD
        {
            get { return this.mdD != null; }
        }
        public bool isPoteauIntG
        {
            get { return this.poteauIntG != null; }
        }
        public bool isPoteauIntD
        {
            get { return this.poteauIntD != null; }
        }
        public bool isPoteauExtG
        {
            get { return this.poteauExtG != null; }
        }
        public bool isPoteauExtD
        {
            get { return this.poteauExtD != null; }
        }

        /// <summary>
        /// Methode permettant de donner les limites en Z du bas du niveau
        /// </summary>
        public Single Z1
        {
            get;
            set;
        }
        /// <summary>
        /// Methode permettant de récupérer la hauteur du niveau
        /// </summary>
        public Single hauteur
        {
            get;
            set;
        }

        /// <summary>
        /// Methode permettant de donner les limites en Z du haut du niveau
        /// </summary>
        public Single Z2
        {
            // Z2 is derived, not stored: Z1 = 6.0 with the default hauteur 0.50 gives 6.5, and
            // changing either Z1 or hauteur moves it.
            get { return this.Z1 + this.hauteur; }
        }

        /// <summary>
        /// Owning cell. The add methods dereference both it and its myFile, so both must be set
        /// before any add call.
        /// </summary>
        public MailleVolumeTec myMaille { get; internal set; }

        #endregion Proprietes

        #region CONSTRUCTEURS

        public NiveauTec50()
        {
            // Default height 0.50, so Z2 = Z1 + 0.50. Unless hauteur is changed, each MoiseDiago
            // built here puts its moise 0.50 above Z1.
            this.hauteur = 0.50f;
        }

        #endregion Constructeurs

        #region METHODES

        /// <summary>
        /// The interior side lies on the row edge Y2 and uses the cell's X-direction blocks.
        /// inverse only picks the starting end: false starts at X1 mirrored in X, true starts at X2
        /// unmirrored. The angle is 180 in both cases.
        /// </summary>
        public void addBloc50Int(bool inverse)
        {
            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = this.myMaille.X1;
                point.Y = this.myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.X;
                point.angle = 180f;
            }
            else
            {
                point.X = this.myMaille.X2;
                point.Y = this.myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
                point.angle = 180f;
            }

            // The post is always placed at X2, Y2, whatever inverse is; no mirror or angle is
            // assigned to it here.
            PointInsert point_poteau = new PointInsert();
            point_poteau.X = myMaille.X2;
            point_poteau.Y = this.myMaille.myFile.Y2;
            point_poteau.Z = this.Z1;

            // Replaces any interior Bloc50 built earlier.
            this.bloc50Int = new Bloc50(point, point_poteau, this.myMaille.BlocDiago50_X, this.myMaille.BlocMoise_X);
        }

        /// <summary>
        /// Resetting the slot makes isBloc50Int false, so tracer skips it.
        /// </summary>
        public void rmBloc50Int()
        {
            this.bloc50Int = null;
        }

        /// <summary>
        /// The exterior side lies on Y1 and uses X-direction blocks. false starts at X1 unmirrored,
        /// true starts at X2 mirrored in X, and no angle is assigned. The post always goes at X1,
        /// Y1.
        /// </summary>
        public void addBloc50Ext(bool inverse)
        {
            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = this.myMaille.X1;
                point.Y = this.myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
            }
            else
            {
                point.X = this.myMaille.X2;
                point.Y = this.myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.mirror = Mirror.X;
            }

            PointInsert point_poteau = new PointInsert();
            point_poteau.X = this.myMaille.X1;
            point_poteau.Y = this.myMaille.myFile.Y1;
            point_poteau.Z = this.Z1;
            point_poteau.mirror = Mirror.none;

            this.bloc50Ext = new Bloc50(point, point_poteau, this.myMaille.BlocDiago50_X, this.myMaille.BlocMoise_X);
        }

        /// <summary>
        /// Clears bloc50Ext, so tracer no longer draws the exterior Bloc50.
        /// </summary>
        public void rmCadreExt()
        {
            this.bloc50Ext = null;
        }

        /// <summary>
        /// The left side lies on X1, uses the row's Y-direction blocks and angle 270. Here inverse
        /// true picks Y1 mirrored in X, and false picks Y2 unmirrored. The post always stands at
        /// X1, Y2.
        /// </summary>
        public void addBloc50G(bool inverse)
        {
            PointInsert point = new PointInsert();

            if (inverse)
            {
                point.X = this.myMaille.X1;
                point.Y = this.myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.mirror = Mirror.X;
                point.angle = 270;
            }
            else
            {
                point.X = this.myMaille.X1;
                point.Y = this.myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
                point.angle = 270;
            }

            PointInsert point_poteau = new PointInsert();
            point_poteau.X = this.myMaille.X1;
            point_poteau.Y = this.myMaille.myFile.Y2;
            point_poteau.Z = this.Z1;

            this.bloc50G = new Bloc50(point, point_poteau, this.myMaille.myFile.BlocDiago50_Y, this.myMaille.myFile.BlocMoise_Y);
        }

        /// <summary>
        /// Clears bloc50G, so tracer no longer draws the left Bloc50.
        /// </summary>
        public void rmCadreG()
        {
            this.bloc50G = null;
        }

        /// <summary>
        /// The right side lies on X2, uses Y-direction blocks and angle 90. inverse true gives Y1
        /// unmirrored, false gives Y2 mirrored in X. The post always stands at X2, Y1.
        /// </summary>
        public void addBloc50D(bool inverse)
        {
            PointInsert point = new PointInsert();

            if (inverse)
            {
                point.X = this.myMaille.X2;
                point.Y = this.myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
                point.angle = 90f;
            }
            else
            {
                point.X = this.myMaille.X2;
                point.Y = this.myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.X;
                point.angle = 90f;
            }

            PointInsert point_poteau = new PointInsert();
            point_poteau.X = this.myMaille.X2;
            point_poteau.Y = this.myMaille.myFile.Y1;
            point_poteau.Z = this.Z1;

            this.bloc50D = new Bloc50(point, point_poteau, this.myMaille.myFile.BlocDiago50_Y, this.myMaille.myFile.BlocMoise_Y);
        }

        /// <summary>
        /// Clears bloc50D, so tracer no longer draws the right Bloc50.
        /// </summary>
        public void rmCadreD()
        {
            this.bloc50D = null;
        }

        /// <summary>
        /// Builds a floor only for a cell that is not an extension; for an extension nothing
        /// changes. porteeX asks for BlocAccesPortX. If that is null, BlocAcces is used instead and
        /// porteeX is turned off, so placement and the Plancher record match the block actually
        /// chosen.
        /// </summary>
        public void addPlancher(bool porteeX)
        {
            string bloc = null;

            if (!this.myMaille.isExtension)
            {
                if (porteeX)
                {
                    if (this.myMaille.BlocAccesPortX != null)
                    {
                        bloc = this.myMaille.BlocAccesPortX;
                    }
                    else if (this.myMaille.BlocAcces != null)
                    {
                        bloc = this.myMaille.BlocAcces;
                        porteeX = false;
                    }
                }
                else if (this.myMaille.BlocAcces != null)
                {
                    bloc = this.myMaille.BlocAcces;
                }

                // A null or empty block name returns early and keeps any floor already in the
                // slot.
                if (string.IsNullOrEmpty(bloc))
                {
                    return;
                }
                PointInsert point = new PointInsert();
                // _rtg is true when exactly one of the cell length and the row width is 1.5
                // (tested as value × 100 == 150); it is false when both or neither are.
                bool _rtg = (myMaille.longueur * 100f == 150) ^ (myMaille.myFile.largeur * 100f == 150);
                // The XOR flips placement when _rtg holds. Example: longueur 1.5, largeur 2.0 and
                // porteeX false give true, so the floor goes at X2, Y1 turned 90. With longueur
                // 2.0, largeur 2.0 and porteeX false it goes at X1, Y1 with no angle assigned.
                // Both cases set Z to Z1 + 0.5.
                if (porteeX ^ _rtg)
                {
                    point.X = this.myMaille.X2;
                    point.Y = this.myMaille.myFile.Y1;
                    point.Z = this.Z1 + 0.5f;
                    point.angle = 90f;
                }
                else
                {
                    point.X = this.myMaille.X1;
                    point.Y = this.myMaille.myFile.Y1;
                    point.Z = this.Z1 + 0.5f;
                }

                // The porteeX passed on is the value after any fallback above, so it matches the
                // block actually chosen.
                this.plancher = new Plancher(point, bloc, false, porteeX);
            }
        }

        /// <summary>
        /// Uses the same insertion rules as addBloc50Int (Y2, angle 180, inverse picks X2
        /// unmirrored). The level height is passed on, so the moise is drawn at Z1 + hauteur.
        /// </summary>
        public void addMDInt(bool inverse)
        {
            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = this.myMaille.X1;
                point.Y = this.myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.X;
                point.angle = 180f;
            }
            else
            {
                point.X = this.myMaille.X2;
                point.Y = this.myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
                point.angle = 180f;
            }

            this.mdInt = new MoiseDiago(point, this.hauteur, this.myMaille.BlocMoise_X, this.myMaille.BlocDiago50_X);
        }

        public void rmMDInt()
        {
            this.mdInt = null;
        }

        /// <summary>
        /// Same placement as addBloc50Ext: on Y1, false starts at X1 unmirrored and true starts at
        /// X2 mirrored in X.
        /// </summary>
        public void addMDExt(bool inverse)
        {
            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = this.myMaille.X1;
                point.Y = this.myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
            }
            else
            {
                point.X = this.myMaille.X2;
                point.Y = this.myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.mirror = Mirror.X;
            }

            this.mdExt = new MoiseDiago(point, this.hauteur, this.myMaille.BlocMoise_X, this.myMaille.BlocDiago50_X);
        }

        public void rmMDExt()
        {
            this.mdExt = null;
        }

        /// <summary>
        /// The left side lies on X1, with angle 270 and Y-direction blocks. The inverse sense is
        /// the reverse of addBloc50G: false here gives Y1 mirrored in X, true gives Y2 unmirrored.
        /// </summary>
        public void addMDG(bool inverse)
        {
            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = this.myMaille.X1;
                point.Y = this.myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.mirror = Mirror.X;
                point.angle = 270f;
            }
            else
            {
                point.X = this.myMaille.X1;
                point.Y = this.myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
                point.angle = 270f;
            }

            this.mdG = new MoiseDiago(point, this.hauteur, this.myMaille.myFile.BlocMoise_Y, this.myMaille.myFile.BlocDiago50_Y);
        }

        public void rmMDG()
        {
            this.mdG = null;
        }

        /// <summary>
        /// The right side lies on X2 with angle 90. false gives Y1 unmirrored and true gives Y2
        /// mirrored in X, again the reverse of addBloc50D's inverse sense.
        /// </summary>
        public void addMDD(bool inverse)
        {
            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = this.myMaille.X2;
                point.Y = this.myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
                point.angle = 90f;
            }
            else
            {
                point.X = this.myMaille.X2;
                point.Y = this.myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.X;
                point.angle = 90f;
            }

            this.mdD = new MoiseDiago(point, this.hauteur, this.myMaille.myFile.BlocMoise_Y, this.myMaille.myFile.BlocDiago50_Y);
        }

        public void rmMDD()
        {
            this.mdD = null;
        }

        /// <summary>
        /// Same corner, mirror and angle choices as addMDInt, but Z is Z2, so the moise sits on top
        /// of the level. With Z1 = 2.0 and hauteur 0.50 that is Z = 2.5.
        /// </summary>
        public void addMoiseInt(bool inverse)
        {
            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = this.myMaille.X1;
                point.Y = this.myMaille.myFile.Y2;
                point.Z = this.Z2;
                point.mirror = Mirror.X;
                point.angle = 180f;
            }
            else
            {
                point.X = this.myMaille.X2;
                point.Y = this.myMaille.myFile.Y2;
                point.Z = this.Z2;
                point.mirror = Mirror.none;
                point.angle = 180f;
            }

            this.moiseInt = new Moise(point, this.myMaille.BlocMoise_X);
        }

        public void rmMoiseInt()
        {
            this.moiseInt = null;
        }

        /// <summary>
        /// Exterior top moise on Y1 at Z2 with the X-direction block; inverse picks X2 mirrored
        /// instead of X1 unmirrored.
        /// </summary>
        public void addMoiseExt(bool inverse)
        {
            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = this.myMaille.X1;
                point.Y = this.myMaille.myFile.Y1;
                point.Z = this.Z2;
                point.mirror = Mirror.none;
            }
            else
            {
                point.X = this.myMaille.X2;
                point.Y = this.myMaille.myFile.Y1;
                point.Z = this.Z2;
                point.mirror = Mirror.X;
            }

            this.moiseExt = new Moise(point, this.myMaille.BlocMoise_X);
        }

        public void rmMoiseExt()
        {
            this.moiseExt = null;
        }

        /// <summary>
        /// Left top moise on X1 at Z2 with angle 270; it follows addMDG's inverse sense rather than
        /// addBloc50G's.
        /// </summary>
        public void addMoiseG(bool inverse)
        {
            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = this.myMaille.X1;
                point.Y = this.myMaille.myFile.Y1;
                point.Z = this.Z2;
                point.mirror = Mirror.X;
                point.angle = 270f;
            }
            else
            {
                point.X = this.myMaille.X1;
                point.Y = this.myMaille.myFile.Y2;
                point.Z = this.Z2;
                point.mirror = Mirror.none;
                point.angle = 270f;
            }

            this.moiseG = new Moise(point, this.myMaille.myFile.BlocMoise_Y);
        }

        public void rmMoiseG()
        {
            this.moiseG = null;
        }

        /// <summary>
        /// Right top moise on X2 at Z2 with angle 90; it follows addMDD's inverse sense rather than
        /// addBloc50D's.
        /// </summary>
        public void addMoiseD(bool inverse)
        {
            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = this.myMaille.X2;
                point.Y = this.myMaille.myFile.Y1;
                point.Z = this.Z2;
                point.mirror = Mirror.none;
                point.angle = 90f;
            }
            else
            {
                point.X = this.myMaille.X2;
                point.Y = this.myMaille.myFile.Y2;
                point.Z = this.Z2;
                point.mirror = Mirror.X;
                point.angle = 90f;
            }

            this.moiseD = new Moise(point, this.myMaille.myFile.BlocMoise_Y);
        }

        public void rmMoiseD()
        {
            this.moiseD = null;
        }

        /// <summary>
        /// position picks one corner at Z1, with no mirror and angle 0: 0 gives X1,Y2 (poteauIntG),
        /// 1 gives X2,Y2 (poteauIntD), 2 gives X2,Y1 (poteauExtG), 3 gives X1,Y1 (poteauExtD). Each
        /// call asks om_TaldaNor for the post block name.
        /// </summary>
        public PointInsert addPoteau(int position)
        {
            PointInsert point = new PointInsert();
            point.Z = this.Z1;
            point.mirror = Mirror.none;
            point.angle = 0f;

            switch (position)
            {
                case 0:
                    point.X = this.myMaille.X1;
                    point.Y = this.myMaille.myFile.Y2;
                    this.poteauIntG = new Poteau(point, om_TaldaNor.getBlocPoteau50());
                    break;
                case 1:
                    point.X = this.myMaille.X2;
                    point.Y = this.myMaille.myFile.Y2;
                    this.poteauIntD = new Poteau(point, om_TaldaNor.getBlocPoteau50());
                    break;
                case 2:
                    point.X = this.myMaille.X2;
                    point.Y = this.myMaille.myFile.Y1;
                    this.poteauExtG = new Poteau(point, om_TaldaNor.getBlocPoteau50());
                    break;
                case 3:
                    point.X = this.myMaille.X1;
                    point.Y = this.myMaille.myFile.Y1;
                    this.poteauExtD = new Poteau(point, om_TaldaNor.getBlocPoteau50());
                    break;
                // Any other position fills no slot; the returned point then has only Z, mirror and
                // angle set by this method.
                default: break;
            }

            return point;
        }

        /// <summary>
        /// Clears all four corner posts at once; no method removes a single corner.
        /// </summary>
        public void rmPoteau()
        {
            this.poteauIntG = null;
            this.poteauIntD = null;
            this.poteauExtG = null;
            this.poteauExtD = null;
        }

        /// <summary>
        /// Draws filled slots in this order: Bloc50 groups, MoiseDiago pairs, top moises, posts,
        /// then the floor. Empty slots are skipped through the is* flags, so a level with nothing
        /// added draws nothing.
        /// </summary>
        public void tracer(Plan myPlan)
        {
            if (this.isBloc50Ext)
            {
                this.bloc50Ext.tracer(myPlan);
            }
            if (this.isBloc50Int)
            {
                this.bloc50Int.tracer(myPlan);
            }
            if (this.isBloc50G)
            {
                this.bloc50G.tracer(myPlan);
            }
            if (this.isBloc50D)
            {
                this.bloc50D.tracer(myPlan);
            }
            if (this.isMDExt)
            {
                this.mdExt.tracer(myPlan);
            }
            if (this.isMDInt)
            {
                this.mdInt.tracer(myPlan);
            }
            if (this.isMDG)
            {
                this.mdG.tracer(myPlan);
            }
            if (this.isMDD)
            {
                this.mdD.tracer(myPlan);
            }
            if (this.isMoiseExt)
            {
                this.moiseExt.tracer(myPlan);
            }
            if (this.isMoiseInt)
            {
                this.moiseInt.tracer(myPlan);
            }
            if (this.isMoiseG)
            {
                this.moiseG.tracer(myPlan);
            }
            if (this.isMoiseD)
            {
                this.moiseD.tracer(myPlan);
            }
            if (this.isPoteauIntG)
            {
                this.poteauIntG.tracer(myPlan);
            }
            if (this.isPoteauIntD)
            {
                this.poteauIntD.tracer(myPlan);
            }
            if (this.isPoteauExtG)
            {
                this.poteauExtG.tracer(myPlan);
            }
            if (this.isPoteauExtD)
            {
                this.poteauExtD.tracer(myPlan);
            }
            if (this.isPlancher)
            {
                this.plancher.tracer(myPlan);
            }
        }

        /// <summary>
        /// This explicit interface property reads and writes myMaille. Because myMaille's setter is
        /// internal, this property is the only way for code outside the assembly to attach the
        /// level to its cell.
        /// </summary>
        MailleVolumeTec IChildItem<MailleVolumeTec>.parent
        {
            get
            {
                return this.myMaille;
            }
            set
            {
                this.myMaille = value;
            }
        }

        #endregion Methodes
    }
}
