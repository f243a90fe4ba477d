/*
 * Models one stair level of a cell (myMaille, inside myFile and myStructure) and turns it into
 * drawable parts: plancher, GardeCorps on the four sides Int, Ext, G and D, diagos, amarrages,
 * sorties and a volée de marches. Each part is held in a field and drawn by tracer. Most add
 * methods build an insertion point from the cell corners X1/X2, the file edges Y1/Y2 and the
 * height Z1. They then take block names from the cell or the file and replace the matching field;
 * rm methods set that field back to null. majGC uses the level's height parity, the cell shape and
 * the neighbouring planchers to choose the 1.5 side, then gives every other side a GardeCorps, a
 * moise or a sortie and calls addVoleemarche. tracer draws only what these setters left set, so it
 * must run after them.
 */
using System;
using System.Linq;
namespace Noemi.Metier.Volume
{
    public class NiveauEscalierAlu: NiveauCrab
    {
        /// <summary>
        /// Volée built by addVoleemarche. It stays null until that call, and both isVoleeMarche and
        /// tracer test it before use.
        /// </summary>
        protected VoleeMarche voleeMarche;
        public bool isSortieEscaluAvant;
        public bool isSortieEscaluCote;

        public bool isVoleeMarche
        {
            get { return voleeMarche != null; }
        }

        public override void addGCPalierAlu(bool isMirrorZ)
        {
            PointInsert p = new PointInsert();
            if (this.myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            if (!isMirrorZ)
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y2; p.Z = this.Z1;
                p.mirror = Mirror.X;
                p.angle = 0;
            }
            else
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y2; p.Z = this.Z1;
                p.mirror = Mirror.none;
                p.angle = 180;
            }
        }

        /// <summary>
        /// Sorties on the four sides, assigned by majGC as SortieVide or SortieEscalierAlu4PCote.
        /// In tracer, a non-null sortie is drawn instead of the GardeCorps on the same side.
        /// </summary>
        public SortieEscalier sortieGauche { get; set; }
        public SortieEscalier sortieDroite { get; set; }
        public SortieEscalier sortieAvant { get; set; }
        public SortieEscalier sortieArriere { get; set; }

        public bool isSortieArriere
        {
            get { return this.sortieArriere != null; }
        }

        public bool isSortieAvant
        {
            get { return this.sortieAvant != null; }
        }

        public bool isSortieGauche
        {
            get { return this.sortieGauche != null; }
        }

        public bool isSortieDroite
        {
            get { return this.sortieDroite != null; }
        }

        /// <summary>
        /// True when the cell is longer than its file is wide and isPorteeX differs from the parity
        /// of nbNiveaux, an exclusive or. Example: longueur 3, largeur 2, isPorteeX false and
        /// nbNiveaux 4 give isPair true, so this is true and isSortieCoteDroite is false. When
        /// longueur equals largeur, all four isSortieCote properties are false.
        /// </summary>
        public bool isSortieCoteGauche
        {
            get
            {
                return this.myMaille.longueur > this.myMaille.myFile.largeur && ((!this.myMaille.isPorteeX && this.isPair(this.myMaille.nbNiveaux)) || (this.myMaille.isPorteeX && !this.isPair(this.myMaille.nbNiveaux)));
            }
        }

        /// <summary>
        /// Complement of isSortieCoteGauche for the same elongated cell: true when isPorteeX
        /// matches the parity of nbNiveaux. Example: isPorteeX true with nbNiveaux 2.
        /// </summary>
        public bool isSortieCoteDroite
        {
            get
            {
                return this.myMaille.longueur > this.myMaille.myFile.largeur && ((this.myMaille.isPorteeX && this.isPair(this.myMaille.nbNiveaux)) || (!this.myMaille.isPorteeX && !this.isPair(this.myMaille.nbNiveaux)));
            }
        }

        /// <summary>
        /// Same parity rule as isSortieCoteGauche, but for a cell shorter than the file width. The
        /// length tests exclude each other and so do the parity tests, so exactly one of the four
        /// properties holds whenever longueur differs from largeur.
        /// </summary>
        public bool isSortieCoteArriere
        {
            get
            {
                return this.myMaille.longueur < this.myMaille.myFile.largeur && ((!this.myMaille.isPorteeX && this.isPair(this.myMaille.nbNiveaux)) || (this.myMaille.isPorteeX && !this.isPair(this.myMaille.nbNiveaux)));
            }
        }

        /// <summary>
        /// Same parity rule as isSortieCoteDroite, for a cell shorter than the file width.
        /// </summary>
        public bool isSortieCoteAvant
        {
            get
            {
                return this.myMaille.longueur < this.myMaille.myFile.largeur && ((this.myMaille.isPorteeX && this.isPair(this.myMaille.nbNiveaux)) || (!this.myMaille.isPorteeX && !this.isPair(this.myMaille.nbNiveaux)));
            }
        }

        /// <summary>
        /// Tests evenness by subtracting 2 until the value drops below 2, then checking that the
        /// rest lies in [0, 1). Examples: 4 leaves 0 (true), 3 leaves 1 (false), 2.5 leaves 0.5
        /// (true). Any negative input skips the loop and gives false. The loop runs about nombre /
        /// 2 times.
        /// </summary>
        public bool isPair(float nombre)
        {
            bool retour = false;
            float tmp = nombre;
            while (tmp >= 2)
            {
                tmp = tmp - 2;
            }
            if (tmp >= 0 && tmp < 1)
            {
                retour = true;
            }
            return retour;
        }

        protected string blocGCEsc150_CoteBas = "escalu650gcpalhBas";

        protected string blocGCEsc150_CoteHaut = "escalu650gcpalhHaut";

        /// <summary>
        /// Every stair level starts with hauteur 2. majGC compares the hauteur of the level passed
        /// to it as nivPrecedent against 1.5, so a level at this default does not reach that limit.
        /// </summary>
        public NiveauEscalierAlu()
        {
            this.hauteur = 2f;
        }

        /// <summary>
        /// Places the Int diago on the Y2 edge, rotated 180 and drawn with the cell's BlocDiago_X.
        /// It starts at X1 mirrored on X when inverse is false, or at X2 unmirrored otherwise.
        /// </summary>
        public override void addDiagoInt(Boolean inverse)
        {
            PointInsert p = new PointInsert();
            // With no level above, returns before touching diagoInt, so a diago set by an earlier
            // call stays in place. The other add methods for diagos behave the same way.
            if (this.myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            if (!inverse)
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y2; p.Z = this.Z1;
                p.mirror = Mirror.X;
                p.angle = 180;
            }
            else
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y2; p.Z = this.Z1;
                p.mirror = Mirror.none;
                p.angle = 180;
            }
            this.diagoInt = new Diago(p, this.myMaille.BlocDiago_X);
        }

        /// <summary>
        /// Builds the volée for this level. The insertion corner and angle come from the cell shape
        /// and isVoleeDroiteGauche. The block then depends on whether this level is just under the
        /// top one and on the top level's sortie and neighbouring planchers.
        /// </summary>
        public override void addVoleemarche(Boolean isVoleeDroiteGauche)
        {
            PointInsert p = new PointInsert();
            // Cell longer than the file is wide: the volée starts at X1,Y2 rotated 0, or at the
            // opposite corner X2,Y1 rotated 180. Otherwise, including equal sizes, it starts at
            // X2,Y2 rotated 270 or at X1,Y1 rotated 90. All four cases mirror on Y.
            if (this.myMaille.longueur > this.myMaille.myFile.largeur)
            {
                if (!isVoleeDroiteGauche)
                {
                    p.X = myMaille.X1; p.Y = myMaille.myFile.Y2; p.Z = this.Z1;
                    p.mirror = Mirror.Y;
                    p.angle = 0;
                }
                else
                {
                    p.X = myMaille.X2; p.Y = myMaille.myFile.Y1; p.Z = this.Z1;
                    p.mirror = Mirror.Y;
                    p.angle = 180;
                }
            }
            else
            {
                if (!isVoleeDroiteGauche)
                {
                    p.X = myMaille.X2; p.Y = myMaille.myFile.Y2; p.Z = this.Z1;
                    p.mirror = Mirror.Y;
                    p.angle = 270;
                }
                else
                {
                    p.X = myMaille.X1; p.Y = myMaille.myFile.Y1; p.Z = this.Z1;
                    p.mirror = Mirror.Y;
                    p.angle = 90;
                }
            }

            // Takes the cell's last level. The explicit cast throws if that level is of another
            // type. The index test below also reads Count - 2, so the cell is expected to hold at
            // least two levels.
            NiveauEscalierAluHaut n = (NiveauEscalierAluHaut)this.myMaille.niveaux[this.myMaille.niveaux.Count - 1];

            // These flags describe the planchers around the top level n, not around this level.
            // The names pair with the queries as follows: After is getNextNiveau, Before is
            // getBeforeNiveau, Left is getAfterNiveau and Right is getPrevNiveau. majGC uses the
            // same pairing.
            bool plancherAfterVarSortieHaut = (n.myMaille.getNextNiveau(n) != null && n.myMaille.getNextNiveau(n).isPlancher);
            bool plancherBeforeVarSortieHaut = (n.myMaille.getBeforeNiveau(n) != null && n.myMaille.getBeforeNiveau(n).isPlancher);
            bool plancherLeftVarSortieHaut = (n.myMaille.getAfterNiveau(n) != null && n.myMaille.getAfterNiveau(n).isPlancher);
            bool plancherRightVarSortieHaut = (n.myMaille.getPrevNiveau(n) != null && n.myMaille.getPrevNiveau(n).isPlancher);

            // The BlocVoleeMarcheHautSortieAvant block is chosen only for the level just under the
            // top one. The top level's side must also show no plancher on one adjoining neighbour
            // and a plancher on the other. Example: isSortieCoteAvant with nothing floored at
            // getNextNiveau but a plancher at getAfterNiveau.
            if ((this.myMaille.niveaux[this.myMaille.niveaux.Count - 2] == this && ((n.isSortieCoteAvant && !plancherAfterVarSortieHaut && plancherLeftVarSortieHaut) || (n.isSortieCoteArriere && !plancherRightVarSortieHaut && plancherBeforeVarSortieHaut) || (n.isSortieCoteDroite && !plancherBeforeVarSortieHaut && plancherAfterVarSortieHaut) || (n.isSortieCoteGauche && !plancherLeftVarSortieHaut && plancherRightVarSortieHaut))))
            {
                this.voleeMarche = new VoleeMarche(p, this.myMaille.BlocVoleeMarcheHautSortieAvant);
                return;
            }
            // Level just under the top without that pattern: the plain top block.
            if (this.myMaille.niveaux[this.myMaille.niveaux.Count - 2] == this)
            {
                this.voleeMarche = new VoleeMarche(p, this.myMaille.BlocVoleeMarcheHaut);
                return;
            }
            // Every lower level uses the ordinary volée block.
            this.voleeMarche = new VoleeMarche(p, this.myMaille.BlocVoleeMarche);
        }

        /// <summary>
        /// Adds this level's GardeCorps from its height. It counts 2-unit steps in Z1 to choose the
        /// 1.5 side. Then, for each side, it adds a GardeCorps, a moise entity or nothing,
        /// depending on the plancher of the neighbour on that side and on whether the cell and file
        /// have GardeCorps blocks.
        /// </summary>
        public void addGCEscAlu(Plan myPlan)
        {
            float longueurGardeCorpsInt = 1f;
            float longueurGardeCorpsExt = 1f;
            float longueurGardeCorpsG = 1f;
            float longueurGardeCorpsD = 1f;
            PointInsert p = new PointInsert();
            int result = 0;
            // result counts the values Z1, Z1 - 2, … that exceed 2: Z1 = 6 gives 2, Z1 = 4 gives 1
            // and Z1 = 2 gives 0. majGC counts with a threshold of 0.5 instead, so the two methods
            // can disagree for the same Z1.
            for (float z = this.Z1; z > 2f; z -= 2f)
            {
                result++;
            }
            bool isPorteeXPlancher = this.myMaille.isPorteeX;
            // An even count flips the orientation, unless result equals the cell's last level
            // index (LINQ Count() minus 1). Example: Z1 = 6 in a cell of four levels gives result
            // 2, which is even and not 3, so isPorteeX is inverted.
            if (result % 2 == 0 && result != this.myMaille.niveaux.Count() - 1)
            {
                isPorteeXPlancher = !isPorteeXPlancher;
            }
            // Only one of the four lengths becomes 1.5. The side chosen follows the cell shape (G
            // or D when longueur > largeur, Int or Ext otherwise) and the flipped isPorteeXPlancher.
            if (this.myMaille.longueur > this.myMaille.myFile.largeur)
            {
                if (!isPorteeXPlancher)
                {
                    longueurGardeCorpsG = 1.5f;
                }
                else
                {
                    longueurGardeCorpsD = 1.5f;
                }
            }
            else if (!isPorteeXPlancher)
            {
                longueurGardeCorpsInt = 1.5f;
            }
            else
            {
                longueurGardeCorpsExt = 1.5f;
            }
            // When result equals the last level index, this method adds no GardeCorps and no moise
            // at all.
            if (result != this.myMaille.niveaux.Count() - 1)
            {
                // p is the moise point for the Int side, one unit above Z1. It is used only when
                // the cell has no BlocGardeCorps_X.
                p = new PointInsert();
                p.X = this.myMaille.X1;
                p.Y = this.myMaille.myFile.Y2;
                p.Z = this.Z1 + 1f;
                p.angle = 270;
                bool plancherAvant = this.myMaille.getBeforeNiveau(this) != null && this.myMaille.getBeforeNiveau(this).isPlancher;
                // No plancher at getBeforeNiveau: a GardeCorps is added when the cell has a
                // GardeCorps block or this is the 1.5 side. If the block is missing, the file's
                // BlocMoise_Y is also added to the plan at p. If neither condition holds, this
                // side gets nothing.
                if (!plancherAvant)
                {
                    if (
                        !string.IsNullOrEmpty(this.myMaille.BlocGardeCorps_X)
                        || longueurGardeCorpsInt != 1f
                    )
                    {
                        this.addGardeCorpsInt(longueurGardeCorpsInt, false);
                        if (string.IsNullOrEmpty(this.myMaille.BlocGardeCorps_X))
                        {
                            myPlan.AddEntity(this.myMaille.myFile.BlocMoise_Y, p);
                        }
                    }
                }
                else if (plancherAvant && longueurGardeCorpsInt < 1.5f)
                {
                    // Next to a plancher, only a side of length 1 gets a GardeCorps, built with
                    // isGCNonMDS. The 1.5 side next to a plancher is left without one.
                    this.addGardeCorpsInt(longueurGardeCorpsInt, true);
                }

                // The Ext, G and D sides repeat this pattern with their own corner, angle and
                // neighbour: Ext tests getAfterNiveau, G tests getPrevNiveau and D tests
                // getNextNiveau. G and D check the file's BlocGardeCorps_Y and draw the cell's
                // BlocMoise_X.
                p = new PointInsert();
                p.X = this.myMaille.X2;
                p.Y = this.myMaille.myFile.Y1;
                p.Z = this.Z1 + 1f;
                p.angle = 90;
                bool plancherApres = this.myMaille.getAfterNiveau(this) != null && this.myMaille.getAfterNiveau(this).isPlancher;
                if (!plancherApres)
                {
                    if (
                        !string.IsNullOrEmpty(this.myMaille.BlocGardeCorps_X)
                        || longueurGardeCorpsExt != 1f
                    )
                    {
                        this.addGardeCorpsExt(longueurGardeCorpsExt, false);
                        if (string.IsNullOrEmpty(this.myMaille.BlocGardeCorps_X))
                        {
                            myPlan.AddEntity(this.myMaille.myFile.BlocMoise_Y, p);
                        }
                    }
                }
                else if (plancherApres && longueurGardeCorpsExt < 1.5f)
                {
                    this.addGardeCorpsExt(longueurGardeCorpsExt, true);
                }

                p = new PointInsert();
                p.X = this.myMaille.X1;
                p.Y = this.myMaille.myFile.Y1;
                p.Z = this.Z1 + 1f;
                p.angle = 0;
                bool plancherPrec = this.myMaille.getPrevNiveau(this) != null && this.myMaille.getPrevNiveau(this).isPlancher;
                if (!plancherPrec)
                {
                    if (
                        !string.IsNullOrEmpty(this.myMaille.myFile.BlocGardeCorps_Y)
                        || longueurGardeCorpsG != 1f
                    )
                    {
                        this.addGardeCorpsG(longueurGardeCorpsG, false);
                        if (string.IsNullOrEmpty(this.myMaille.myFile.BlocGardeCorps_Y))
                        {
                            myPlan.AddEntity(this.myMaille.BlocMoise_X, p);
                        }
                    }
                }
                else if (plancherPrec && longueurGardeCorpsG < 1.5f)
                {
                    this.addGardeCorpsG(longueurGardeCorpsG, true);
                }

                p = new PointInsert();
                p.X = this.myMaille.X2;
                p.Y = this.myMaille.myFile.Y2;
                p.Z = this.Z1 + 1f;
                p.angle = 180;
                bool plancherSuiv = this.myMaille.getNextNiveau(this) != null && this.myMaille.getNextNiveau(this).isPlancher;
                if (!plancherSuiv)
                {
                    if (
                        !string.IsNullOrEmpty(this.myMaille.myFile.BlocGardeCorps_Y)
                        || longueurGardeCorpsD != 1f
                    )
                    {
                        this.addGardeCorpsD(longueurGardeCorpsD, false);
                        if (string.IsNullOrEmpty(this.myMaille.myFile.BlocGardeCorps_Y))
                        {
                            myPlan.AddEntity(this.myMaille.BlocMoise_X, p);
                        }
                    }
                }
                else if (plancherSuiv && longueurGardeCorpsD < 1.5f)
                {
                    this.addGardeCorpsD(longueurGardeCorpsD, true);
                }
            }
        }

        public override void rmDiagoInt()
        {
            this.diagoInt = null;
        }

        /// <summary>
        /// Places the Ext diago on the Y1 edge. It starts at X1 unmirrored, or at X2 mirrored on X
        /// when inverse. No angle is set on the point.
        /// </summary>
        public override void addDiagoExt(Boolean inverse)
        {
            PointInsert p = new PointInsert();
            if (this.myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            if (!inverse)
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y1; p.Z = this.Z1;
                p.mirror = Mirror.none;
            }
            else
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y1; p.Z = this.Z1;
                p.mirror = Mirror.X;
            }
            this.diagoExt = new Diago(p, this.myMaille.BlocDiago_X);
        }

        public override void rmDiagoExt()
        {
            this.diagoExt = null;
        }

        /// <summary>
        /// Places the G diago on the X1 edge, rotated 270. It starts at Y1 mirrored on X, or at Y2
        /// unmirrored when inverse. It uses the file's BlocDiago_Y because X stays fixed along this
        /// edge.
        /// </summary>
        public override void addDiagoG(Boolean inverse)
        {
            PointInsert p = new PointInsert();
            if (this.myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            if (!inverse)
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y1; p.Z = this.Z1;
                p.mirror = Mirror.X;
                p.angle = 270;
            }
            else
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y2; p.Z = this.Z1;
                p.mirror = Mirror.none;
                p.angle = 270;
            }
            this.diagoG = new Diago(p, this.myMaille.myFile.BlocDiago_Y);
        }

        public override void rmDiagoG()
        {
            this.diagoG = null;
        }

        /// <summary>
        /// Counterpart of addDiagoG on the X2 edge at angle 90: it starts at Y1 unmirrored, or at
        /// Y2 mirrored on X when inverse.
        /// </summary>
        public override void addDiagoD(Boolean inverse)
        {
            PointInsert p = new PointInsert();
            if (this.myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            if (!inverse)
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y1; p.Z = this.Z1;
                p.mirror = Mirror.none;
                p.angle = 90;
            }
            else
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y2; p.Z = this.Z1;
                p.mirror = Mirror.X;
                p.angle = 90;
            }
            this.diagoD = new Diago(p, this.myMaille.myFile.BlocDiago_Y);
        }

        public override void rmDiagoD()
        {
            this.diagoD = null;
        }

        /// <summary>
        /// Uses a vertical offset of 0.25 above Z1.
        /// </summary>
        public override void addDiagoHorizontal()
        {
            this.addDiagoHorizontal(0.25f);
        }

        /// <summary>
        /// Places the horizontal diago at Z1 + decalageZ, without checking for a level above. A
        /// cell shorter than the file is wide starts at X2,Y2 rotated 180. Any other cell,
        /// including a square one, starts at X1,Y1, mirrored on Y and rotated 90.
        /// </summary>
        public void addDiagoHorizontal(float decalageZ)
        {
            bool isLargBiggerThanLong = this.myMaille.longueur < this.myMaille.myFile.largeur;
            PointInsert p = new PointInsert();
            if (!isLargBiggerThanLong)
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y1; p.Z = this.Z1 + decalageZ;
                p.mirror = Mirror.Y;
                p.angle = 90;
            }
            else
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y2; p.Z = this.Z1 + decalageZ;
                p.mirror = Mirror.none;
                p.angle = 180;
            }
            this.diagoHorizontal = new Diago(p, this.myMaille.BlocDiago_H);
        }

        public override void rmDiagoHorizontal()
        {
            this.diagoHorizontal = null;
        }

        /// <summary>
        /// Builds the plancher, or an access plancher when acces is true. The block comes from the
        /// cell, with the PortX variant preferred when porteeX is set. Falling back to the plain
        /// block also clears porteeX, so the point and the Plancher both use the plain orientation.
        /// </summary>
        public void addPlancher(bool acces, bool porteeX)
        {
            bool sortieCoteArriere = false;
            string bloc = null;
            // sortieCoteArriere becomes true when the level directly above or directly below is an
            // access that is not inverted. Both are checked, so either one is enough.
            if (acces)
            {
                INiveau upperNiveau = this.myMaille.getUpperNiveau(this);
                if (upperNiveau != null && upperNiveau.isAcces && !upperNiveau.isInverse)
                {
                    sortieCoteArriere = true;
                }
                INiveau lowNiveau = this.myMaille.getLowerNiveau(this);
                if (lowNiveau != null && lowNiveau.isAcces && !lowNiveau.isInverse)
                {
                    sortieCoteArriere = true;
                }
                if (porteeX)
                {
                    // The fallback tests only for null. A PortX block that is an empty string is
                    // kept, and the IsNullOrEmpty test below then returns without trying the plain
                    // block.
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
            }
            else if (porteeX)
            {
                if (this.myMaille.BlocPlancherPortX != null)
                {
                    bloc = this.myMaille.BlocPlancherPortX;
                }
                else if (this.myMaille.BlocPlancher != null)
                {
                    bloc = this.myMaille.BlocPlancher;
                    porteeX = false;
                }
            }
            else if (this.myMaille.BlocPlancher != null)
            {
                bloc = this.myMaille.BlocPlancher;
            }
            // No usable block: returns and keeps any plancher set earlier.
            if (string.IsNullOrEmpty(bloc))
            {
                return;
            }
            PointInsert p = new PointInsert();
            // The point depends on sortieCoteArriere and porteeX, and three of the four cases also
            // split on a cell length of 0.5 or less. Example: sortieCoteArriere with porteeX false
            // and longueur 2 gives X2,Y2 at 180; the same with longueur 0.5 gives X1,Y2 at 270.
            if (sortieCoteArriere && porteeX)
            {
                if (this.myMaille.longueur <= 0.5f)
                {
                    p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                }
                else
                {
                    p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                    p.angle = 270;
                }
            }
            else if (sortieCoteArriere)
            {
                if (this.myMaille.longueur <= 0.5f)
                {
                    p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                    p.angle = 270;
                }
                else
                {
                    p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                    p.angle = 180;
                }
            }
            else if (porteeX)
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y1; p.Z = Z1;
                p.angle = 90;
            }
            else if (this.myMaille.longueur <= 0.5f)
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y1; p.Z = Z1;
                p.angle = 90;
            }
            else
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y1; p.Z = Z1;
            }
            // The Plancher receives acces, sortieCoteArriere and the porteeX value as it stands
            // after any fallback.
            this.plancher = new Plancher(p, bloc, acces, sortieCoteArriere, porteeX);
        }

        public void rmPlancher()
        {
            this.plancher = null;
        }

        /// <summary>
        /// Sets the Int GardeCorps on the Y2 edge, starting at X2 and rotated 180, using the cell's
        /// _X blocks. Without BlocGardeCorps_X, or when isGCNonMDS, it is built from the moise and
        /// plinthe blocks only. Otherwise it uses the GardeCorps block and includes the plinthe
        /// only when gcSup1m exceeds 1: 1.5 keeps BlocPlinthe_X, while 1 passes an empty string.
        /// </summary>
        public void addGardeCorpsInt(float gcSup1m, bool isGCNonMDS)
        {
            int result = 0;
            PointInsert p = new PointInsert();
            if (result == 0)
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                p.mirror = Mirror.none;
                p.angle = 180;
            }
            else
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                p.mirror = Mirror.Y;
            }
            if (
                string.IsNullOrEmpty(this.myMaille.BlocGardeCorps_X)
                || isGCNonMDS
            )
            {
                this.gardeCorpsInt = new GardeCorps(p, this.myMaille.BlocMoise_X, this.myMaille.BlocPlinthe_X, gcSup1m);
                return;
            }
            if (gcSup1m > 1f)
            {
                this.gardeCorpsInt = new GardeCorps(p, this.myMaille.BlocGardeCorps_X, this.myMaille.BlocMoise_X, this.myMaille.BlocPlinthe_X, gcSup1m, this.myMaille.decalageGardeCorps);
                return;
            }
            this.gardeCorpsInt = new GardeCorps(p, this.myMaille.BlocGardeCorps_X, this.myMaille.BlocMoise_X, "", gcSup1m, this.myMaille.decalageGardeCorps);
        }

        public void rmGardeCorpsInt()
        {
            this.gardeCorpsInt = null;
        }

        /// <summary>
        /// Same block rules as addGardeCorpsInt, placed on the Y1 edge from X1, unmirrored and with
        /// no angle set.
        /// </summary>
        public void addGardeCorpsExt(float gcSup1m, bool isGCNonMDS)
        {
            int result = 0;
            PointInsert p = new PointInsert();
            if (result == 0)
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y1; p.Z = Z1;
                p.mirror = Mirror.none;
            }
            else
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y1; p.Z = Z1;
                p.mirror = Mirror.Y;
            }
            if (
                string.IsNullOrEmpty(this.myMaille.BlocGardeCorps_X)
                || isGCNonMDS
            )
            {
                this.gardeCorpsExt = new GardeCorps(p, this.myMaille.BlocMoise_X, this.myMaille.BlocPlinthe_X, gcSup1m);
                return;
            }
            if (gcSup1m > 1f)
            {
                this.gardeCorpsExt = new GardeCorps(p, this.myMaille.BlocGardeCorps_X, this.myMaille.BlocMoise_X, this.myMaille.BlocPlinthe_X, gcSup1m, this.myMaille.decalageGardeCorps);
                return;
            }
            this.gardeCorpsExt = new GardeCorps(p, this.myMaille.BlocGardeCorps_X, this.myMaille.BlocMoise_X, "", gcSup1m, this.myMaille.decalageGardeCorps);
        }

        public void rmGardeCorpsExt()
        {
            this.gardeCorpsExt = null;
        }

        /// <summary>
        /// Same block rules on the X1 edge from Y2, rotated 270, using the file's _Y blocks. Only
        /// decalageGardeCorps still comes from the cell.
        /// </summary>
        public void addGardeCorpsG(float gcSup1m, bool isGCNonMDS)
        {
            int result = 0;
            PointInsert p = new PointInsert();
            if (result == 0)
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                p.mirror = Mirror.none;
                p.angle = 270;
            }
            else
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                p.mirror = Mirror.Y;
            }
            if (
                string.IsNullOrEmpty(this.myMaille.myFile.BlocGardeCorps_Y)
                || isGCNonMDS
            )
            {
                this.gardeCorpsG = new GardeCorps(p, this.myMaille.myFile.BlocMoise_Y, this.myMaille.myFile.BlocPlinthe_Y, gcSup1m);
                return;
            }
            if (gcSup1m > 1f)
            {
                this.gardeCorpsG = new GardeCorps(p, this.myMaille.myFile.BlocGardeCorps_Y, this.myMaille.myFile.BlocMoise_Y, this.myMaille.myFile.BlocPlinthe_Y, gcSup1m, this.myMaille.decalageGardeCorps);
                return;
            }
            this.gardeCorpsG = new GardeCorps(p, this.myMaille.myFile.BlocGardeCorps_Y, this.myMaille.myFile.BlocMoise_Y, "", gcSup1m, this.myMaille.decalageGardeCorps);
        }

        public void rmGardeCorpsG()
        {
            this.gardeCorpsG = null;
        }

        /// <summary>
        /// Same block rules on the X2 edge from Y1, rotated 90, with the file's _Y blocks.
        /// </summary>
        public void addGardeCorpsD(float gcSup1m, bool isGCNonMDS)
        {
            int result = 0;
            PointInsert p = new PointInsert();
            if (result == 0)
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y1; p.Z = Z1;
                p.mirror = Mirror.none;
                p.angle = 90;
            }
            else
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                p.mirror = Mirror.Y;
                p.angle = 270;
            }
            if (
                string.IsNullOrEmpty(this.myMaille.myFile.BlocGardeCorps_Y)
                || isGCNonMDS
            )
            {
                this.gardeCorpsD = new GardeCorps(p, this.myMaille.myFile.BlocMoise_Y, this.myMaille.myFile.BlocPlinthe_Y, gcSup1m);
                return;
            }
            if (gcSup1m > 1f)
            {
                this.gardeCorpsD = new GardeCorps(p, this.myMaille.myFile.BlocGardeCorps_Y, this.myMaille.myFile.BlocMoise_Y, this.myMaille.myFile.BlocPlinthe_Y, gcSup1m, this.myMaille.decalageGardeCorps);
                return;
            }
            this.gardeCorpsD = new GardeCorps(p, this.myMaille.myFile.BlocGardeCorps_Y, this.myMaille.myFile.BlocMoise_Y, "", gcSup1m, this.myMaille.decalageGardeCorps);
        }

        public void rmGardeCorpsD()
        {
            this.gardeCorpsD = null;
        }

        /// <summary>
        /// Sets this level's GardeCorps, moises and sorties from its height and its neighbours,
        /// then its volée. nivPrecedent must not be null, because its hauteur is read first. A
        /// hauteur of 1.5 or less hides the side opposite the 1.5 length. Fields are only assigned
        /// here, never cleared, so values from an earlier call remain on sides this call leaves
        /// alone. Moises chosen here go straight into myPlan and are not stored.
        /// </summary>
        public override void majGC(Plan myPlan, ref int countNiv, bool isGCIntExt, INiveau nivPrecedent)
        {
            float hauteurLimiteGC = nivPrecedent.hauteur;
            float longueurGardeCorpsInt = 1f;
            float longueurGardeCorpsExt = 1f;
            float longueurGardeCorpsG = 1f;
            float longueurGardeCorpsD = 1f;
            bool hauteurLimiteAtteinte = (hauteurLimiteGC <= 1.5);
            bool afficherGCInt = true;
            bool afficherGCExt = true;
            bool afficherGCG = true;
            bool afficherGCD = true;
            PointInsert p = new PointInsert();
            int result = 0;
            // result counts the values Z1, Z1 - 2, … that exceed 0.5: Z1 = 0 gives 0, Z1 = 2 gives
            // 1 and Z1 = 4 gives 2. Even counts flip the orientation, so levels at Z1 = 0 and Z1 =
            // 4 take the opposite of isPorteeX, while Z1 = 2 keeps it.
            for (float z = this.Z1; z > 0.5; z -= 2f)
            {
                result++;
            }
            bool isPorteeXPlancher = this.myMaille.isPorteeX;
            if (result % 2 == 0)
            {
                isPorteeXPlancher = !isPorteeXPlancher;
            }

            // Each branch picks the 1.5 side and, once the limit is reached, hides the opposite
            // side: G hides D, D hides G, Int hides Ext and Ext hides Int.
            if (this.myMaille.longueur > this.myMaille.myFile.largeur)
            {
                if (!isPorteeXPlancher)
                {
                    longueurGardeCorpsG = 1.5f;
                    if (hauteurLimiteAtteinte)
                    {
                        afficherGCD = false;
                    }
                }
                else
                {
                    longueurGardeCorpsD = 1.5f;
                    if (hauteurLimiteAtteinte)
                    {
                        afficherGCG = false;
                    }
                }
            }
            else if (!isPorteeXPlancher)
            {
                longueurGardeCorpsInt = 1.5f;
                if (hauteurLimiteAtteinte)
                {
                    afficherGCExt = false;
                }
            }
            else
            {
                longueurGardeCorpsExt = 1.5f;
                if (hauteurLimiteAtteinte)
                {
                    afficherGCInt = false;
                }
            }

            bool plancherAfterVar = (this.myMaille.getNextNiveau(this) != null && this.myMaille.getNextNiveau(this).isPlancher);
            bool plancherBeforeVar = (this.myMaille.getBeforeNiveau(this) != null && this.myMaille.getBeforeNiveau(this).isPlancher);
            bool plancherLeftVar = (this.myMaille.getAfterNiveau(this) != null && this.myMaille.getAfterNiveau(this).isPlancher);
            bool plancherRightVar = (this.myMaille.getPrevNiveau(this) != null && this.myMaille.getPrevNiveau(this).isPlancher);

            if (afficherGCInt)
            {
                // The 1.5 side: a plancher on its own neighbour turns it into a SortieVide at p, a
                // point this method never fills; otherwise it gets a 1.5 GardeCorps with plinthe.
                // Each floored adjoining neighbour gets a SortieEscalierAlu4PCote set 0.5 in from
                // the corner. Only one side takes this branch, so these sorties are not
                // overwritten later in the call.
                if (longueurGardeCorpsInt != 1f)
                {
                    if (plancherBeforeVar)
                    {
                        this.sortieArriere = new SortieVide(p);
                    }
                    else
                    {
                        this.addGardeCorpsInt(longueurGardeCorpsInt, false, true);
                    }
                    if (plancherRightVar)
                    {
                        PointInsert p2 = new PointInsert();
                        p2.X = myMaille.X1; p2.Y = myMaille.myFile.Y2 - 0.5f; p2.Z = Z1; p2.angle = 270;
                        this.sortieGauche = new SortieEscalierAlu4PCote(p2);
                    }
                    if (plancherAfterVar)
                    {
                        PointInsert p2 = new PointInsert();
                        p2.X = myMaille.X2; p2.Y = myMaille.myFile.Y2 - 0.5f; p2.Z = Z1; p2.angle = 270;
                        this.sortieDroite = new SortieEscalierAlu4PCote(p2);
                    }
                }
                else if (plancherBeforeVar)
                {
                    // A side of length 1 next to a plancher gets a GardeCorps built with
                    // isGCNonMDS and isPlinthe, which means the moise block plus the plinthe,
                    // whatever GardeCorps block the cell has.
                    this.addGardeCorpsInt(longueurGardeCorpsInt, true, true);
                }
                else if(this.myMaille.myFile.myStructure.idTypeGC == 0)
                {
                    // Otherwise the structure's idTypeGC decides. With 0, only a moise is drawn,
                    // one unit above Z1. With 1, that moise is drawn only when D is the 1.5 side.
                    // Any other value adds a full GardeCorps.
                    myPlan.AddEntity(this.myMaille.BlocMoise_X, myMaille.X2, myMaille.myFile.Y2, Z1 + 1, 180);
                }
                else if (this.myMaille.myFile.myStructure.idTypeGC == 1)
                {
                    if (longueurGardeCorpsD != 1f)
                    {
                        myPlan.AddEntity(this.myMaille.BlocMoise_X, myMaille.X2, myMaille.myFile.Y2, Z1 + 1, 180);
                    }
                }
                else
                {
                    this.addGardeCorpsInt(longueurGardeCorpsInt, false, true);
                }
            }
            // The Ext side follows the same logic as Int. It tests its own neighbour through
            // getAfterNiveau. Its adjoining sorties sit 0.5 inside Y1 at angle 90. With idTypeGC
            // 1, its moise depends on G being the 1.5 side.
            if (afficherGCExt)
            {
                if (longueurGardeCorpsExt != 1f)
                {
                    if (plancherLeftVar)
                    {
                        this.sortieAvant = new SortieVide(p);
                    }
                    else
                    {
                        this.addGardeCorpsExt(longueurGardeCorpsExt, false, true);
                    }
                    if (plancherAfterVar)
                    {
                        PointInsert p2 = new PointInsert();
                        p2.X = myMaille.X2; p2.Y = myMaille.myFile.Y1 + 0.5f; p2.Z = Z1; p2.angle = 90;
                        this.sortieDroite = new SortieEscalierAlu4PCote(p2);
                    }
                    if (plancherRightVar)
                    {
                        PointInsert p2 = new PointInsert();
                        p2.X = myMaille.X1; p2.Y = myMaille.myFile.Y1 + 0.5f; p2.Z = Z1; p2.angle = 90;
                        this.sortieGauche = new SortieEscalierAlu4PCote(p2);
                    }
                }
                else if (plancherLeftVar)
                {
                    this.addGardeCorpsExt(longueurGardeCorpsExt, true, true);
                }
                else if (this.myMaille.myFile.myStructure.idTypeGC == 0)
                {
                    myPlan.AddEntity(this.myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1, 0);
                }
                else if (this.myMaille.myFile.myStructure.idTypeGC == 1)
                {
                    if (longueurGardeCorpsG != 1f)
                    {
                        myPlan.AddEntity(this.myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1, 0);
                    }
                }
                else
                {
                    this.addGardeCorpsExt(longueurGardeCorpsExt, false, true);
                }
            }
            // G side: it tests its own neighbour through getPrevNiveau. Its adjoining sorties sit
            // at X1 + 0.5 at angle 0. With idTypeGC 1, its moise depends on Int being the 1.5
            // side.
            if (afficherGCG)
            {
                if (longueurGardeCorpsG != 1f)
                {
                    if (plancherRightVar)
                    {
                        this.sortieGauche = new SortieVide(p);
                    }
                    else
                    {
                        this.addGardeCorpsG(longueurGardeCorpsG, false, true);
                    }
                    if (plancherBeforeVar)
                    {
                        PointInsert p2 = new PointInsert();
                        p2.X = myMaille.X1 + 0.5f; p2.Y = myMaille.myFile.Y2; p2.Z = Z1; p2.angle = 0;
                        this.sortieArriere = new SortieEscalierAlu4PCote(p2);
                    }
                    if (plancherLeftVar)
                    {
                        PointInsert p2 = new PointInsert();
                        p2.X = myMaille.X1 + 0.5f; p2.Y = myMaille.myFile.Y1; p2.Z = Z1; p2.angle = 0;
                        this.sortieAvant = new SortieEscalierAlu4PCote(p2);
                    }
                }
                else if (plancherRightVar)
                {
                    this.addGardeCorpsG(longueurGardeCorpsG, true, true);
                }
                else if (this.myMaille.myFile.myStructure.idTypeGC == 0)
                {
                    myPlan.AddEntity(this.myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y2, Z1 + 1, 270);
                }
                else if (this.myMaille.myFile.myStructure.idTypeGC == 1)
                {
                    if (longueurGardeCorpsInt != 1f)
                    {
                        myPlan.AddEntity(this.myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y2, Z1 + 1, 270);
                    }
                }
                else
                {
                    this.addGardeCorpsG(longueurGardeCorpsG, false, true);
                }

            }
            // D side: it sets its adjoining sorties at X2 - 0.5 before handling its own neighbour
            // at getNextNiveau. With idTypeGC 1, its moise depends on Ext being the 1.5 side.
            if (afficherGCD)
            {
                if (longueurGardeCorpsD != 1f)
                {
                    if (plancherBeforeVar)
                    {
                        PointInsert p2 = new PointInsert();
                        p2.X = myMaille.X2 - 0.5f; p2.Y = myMaille.myFile.Y2; p2.Z = Z1; p2.angle = 180;
                        this.sortieArriere = new SortieEscalierAlu4PCote(p2);
                    }
                    if (plancherLeftVar)
                    {
                        PointInsert p2 = new PointInsert();
                        p2.X = myMaille.X2 - 0.5f; p2.Y = myMaille.myFile.Y1; p2.Z = Z1; p2.angle = 180;
                        this.sortieAvant = new SortieEscalierAlu4PCote(p2);
                    }
                    if (plancherAfterVar)
                    {
                        this.sortieDroite = new SortieVide(p);
                    }
                    else
                    {
                        this.addGardeCorpsD(longueurGardeCorpsD, false, true);
                    }
                }
                else if (plancherAfterVar)
                {
                    this.addGardeCorpsD(longueurGardeCorpsD, true, true);
                }
                else if (this.myMaille.myFile.myStructure.idTypeGC == 0)
                {
                    myPlan.AddEntity(this.myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1, 90);
                }
                else if (this.myMaille.myFile.myStructure.idTypeGC == 1)
                {
                    if (longueurGardeCorpsExt != 1f)
                    {
                        myPlan.AddEntity(this.myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1, 90);
                    }
                }
                else
                {
                    this.addGardeCorpsD(longueurGardeCorpsD, false, true);
                }
            }
            // The flight direction is isPorteeXPlancher, the orientation after the parity flip. Its top-level
            // checks read the exits that were set just above.
            this.addVoleemarche(isPorteeXPlancher);
        }

        /// <summary>
        /// Same placement and block rules as the two-argument addGardeCorpsD. The difference is
        /// that, in the moise-only case, isPlinthe chooses between the file's plinthe block and an
        /// empty string.
        /// </summary>
        public void addGardeCorpsD(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {
            int result = 0;
            PointInsert p = new PointInsert();
            if (result == 0)
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y1; p.Z = Z1;
                p.mirror = Mirror.none;
                p.angle = 90;
            }
            else
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                p.mirror = Mirror.Y;
                p.angle = 270;
            }
            if (
                string.IsNullOrEmpty(this.myMaille.myFile.BlocGardeCorps_Y)
                || isGCNonMDS
            )
            {
                if (isPlinthe)
                {
                    this.gardeCorpsD = new GardeCorps(p, this.myMaille.myFile.BlocMoise_Y, this.myMaille.myFile.BlocPlinthe_Y, gcSup1m);
                }
                else
                {
                    this.gardeCorpsD = new GardeCorps(p, this.myMaille.myFile.BlocMoise_Y, "", gcSup1m);
                }
            }
            else if (gcSup1m > 1f)
            {
                this.gardeCorpsD = new GardeCorps(p, this.myMaille.myFile.BlocGardeCorps_Y, this.myMaille.myFile.BlocMoise_Y, this.myMaille.myFile.BlocPlinthe_Y, gcSup1m, this.myMaille.decalageGardeCorps);
            }
            else
            {
                this.gardeCorpsD = new GardeCorps(p, this.myMaille.myFile.BlocGardeCorps_Y, this.myMaille.myFile.BlocMoise_Y, "", gcSup1m, this.myMaille.decalageGardeCorps);
            }

        }

        /// <summary>
        /// Same as the two-argument addGardeCorpsG, with isPlinthe deciding the plinthe in the
        /// moise-only case.
        /// </summary>
        public void addGardeCorpsG(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {
            int result = 0;
            PointInsert p = new PointInsert();
            if (result == 0)
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                p.mirror = Mirror.none;
                p.angle = 270;
            }
            else
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                p.mirror = Mirror.Y;
            }
            if (
                string.IsNullOrEmpty(this.myMaille.myFile.BlocGardeCorps_Y)
                || isGCNonMDS
            )
            {
                if (isPlinthe)
                {
                    this.gardeCorpsG = new GardeCorps(p, this.myMaille.myFile.BlocMoise_Y, this.myMaille.myFile.BlocPlinthe_Y, gcSup1m);
                }
                else
                {
                    this.gardeCorpsG = new GardeCorps(p, this.myMaille.myFile.BlocMoise_Y, "", gcSup1m);
                }
            }
            else if (gcSup1m > 1f)
            {
                this.gardeCorpsG = new GardeCorps(p, this.myMaille.myFile.BlocGardeCorps_Y, this.myMaille.myFile.BlocMoise_Y, this.myMaille.myFile.BlocPlinthe_Y, gcSup1m, this.myMaille.decalageGardeCorps);
            }
            else
            {
                this.gardeCorpsG = new GardeCorps(p, this.myMaille.myFile.BlocGardeCorps_Y, this.myMaille.myFile.BlocMoise_Y, "", gcSup1m, this.myMaille.decalageGardeCorps);
            }

        }

        /// <summary>
        /// Same as the two-argument addGardeCorpsExt, with isPlinthe deciding whether BlocPlinthe_X
        /// is passed in the moise-only case.
        /// </summary>
        public void addGardeCorpsExt(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {
            int result = 0;
            PointInsert p = new PointInsert();
            if (result == 0)
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y1; p.Z = Z1;
                p.mirror = Mirror.none;
            }
            else
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y1; p.Z = Z1;
                p.mirror = Mirror.Y;
            }
            if (
                string.IsNullOrEmpty(this.myMaille.BlocGardeCorps_X)
                || isGCNonMDS
            )
            {
                if (isPlinthe)
                {
                    this.gardeCorpsExt = new GardeCorps(p, this.myMaille.BlocMoise_X, this.myMaille.BlocPlinthe_X, gcSup1m);
                }
                else
                {
                    this.gardeCorpsExt = new GardeCorps(p, this.myMaille.BlocMoise_X, "", gcSup1m);
                }
            }
            else if (gcSup1m > 1f)
            {
                this.gardeCorpsExt = new GardeCorps(p, this.myMaille.BlocGardeCorps_X, this.myMaille.BlocMoise_X, this.myMaille.BlocPlinthe_X, gcSup1m, this.myMaille.decalageGardeCorps);
            }
            else
            {
                this.gardeCorpsExt = new GardeCorps(p, this.myMaille.BlocGardeCorps_X, this.myMaille.BlocMoise_X, "", gcSup1m, this.myMaille.decalageGardeCorps);
            }
        }

        /// <summary>
        /// Same as the two-argument addGardeCorpsInt, with isPlinthe deciding whether BlocPlinthe_X
        /// is passed in the moise-only case.
        /// </summary>
        public void addGardeCorpsInt(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {
            int result = 0;
            PointInsert p = new PointInsert();
            if (result == 0)
            {
                p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                p.mirror = Mirror.none;
                p.angle = 180;
            }
            else
            {
                p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y2; p.Z = Z1;
                p.mirror = Mirror.Y;
            }
            if (
                string.IsNullOrEmpty(this.myMaille.BlocGardeCorps_X)
                || isGCNonMDS
            )
            {
                if (isPlinthe)
                {
                    this.gardeCorpsInt = new GardeCorps(p, this.myMaille.BlocMoise_X, this.myMaille.BlocPlinthe_X, gcSup1m);
                }
                else
                {
                    this.gardeCorpsInt = new GardeCorps(p, this.myMaille.BlocMoise_X, "", gcSup1m);
                }
            }
            else if (gcSup1m > 1f)
            {
                this.gardeCorpsInt = new GardeCorps(p, this.myMaille.BlocGardeCorps_X, this.myMaille.BlocMoise_X, this.myMaille.BlocPlinthe_X, gcSup1m, this.myMaille.decalageGardeCorps);
            }
            else
            {
                this.gardeCorpsInt = new GardeCorps(p, this.myMaille.BlocGardeCorps_X, this.myMaille.BlocMoise_X, "", gcSup1m, this.myMaille.decalageGardeCorps);
            }

        }

        /// <summary>
        /// Places the G amarrage 0.2 below Z2 at X1,Y1, rotated 90, using the file's
        /// BlocAmarrageLong_Y.
        /// </summary>
        public void addAmarrageG()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X1; p.Y = this.myMaille.myFile.Y1; p.Z = this.Z2 - 0.2f;
            p.angle = 90;
            this.amarrageG = new Amarrage(p, this.myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        /// <summary>
        /// Places the D amarrage on the X2 corner at the same height and block as addAmarrageG,
        /// rotated 270.
        /// </summary>
        public void addAmarrageD()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X2; p.Y = this.myMaille.myFile.Y1; p.Z = this.Z2 - 0.2f;
            p.angle = 270;
            this.amarrageD = new Amarrage(p, this.myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        /// <summary>
        /// Draws the level in a fixed order: plancher moises, then the moises one unit up, then the
        /// plancher, the four sides, the diagos, the amarrages, the volée and the poteau.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            tracerMoisePlancherX(myPlan);
            tracerMoisePlancherY(myPlan);
            // The moises one unit up are drawn only when the structure's isMoise1m is set and a
            // level exists above. They read the GardeCorps flags, so they follow whatever majGC or
            // addGCEscAlu set before.
            if (myMaille.myFile.myStructure.isMoise1m && this.myMaille.getUpperNiveau(this) != null)
            {
                tracerMoise1mX(myPlan);
                tracerMoise1mY(myPlan);
            }
            if (isPlancher)
            {
                plancher.tracer(myPlan);
            }
            // On each side a sortie replaces the GardeCorps, so a side holding both draws only the
            // sortie.
            if (isSortieArriere)
            {
                sortieArriere.tracer(myPlan);
            }
            else if (isGardeCorpsInt)
            {
                gardeCorpsInt.tracer(myPlan);
            }
            if (isSortieAvant)
            {
                sortieAvant.tracer(myPlan);
            }
            else if (isGardeCorpsExt)
            {
                gardeCorpsExt.tracer(myPlan);
            }
            if (isSortieGauche)
            {
                sortieGauche.tracer(myPlan);
            }
            else if (isGardeCorpsG)
            {
                gardeCorpsG.tracer(myPlan);
            }
            if (isSortieDroite)
            {
                sortieDroite.tracer(myPlan);
            }
            else if (isGardeCorpsD)
            {
                gardeCorpsD.tracer(myPlan);
            }
            if (isDiagoExt)
            {
                diagoExt.tracer(myPlan);
            }
            if (isDiagoInt)
            {
                diagoInt.tracer(myPlan);
            }
            if (isDiagoG)
            {
                diagoG.tracer(myPlan);
            }
            if (isDiagoD)
            {
                diagoD.tracer(myPlan);
            }
            if (isDiagoHorizontal)
            {
                diagoHorizontal.tracer(myPlan);
            }
            if (isAmarrageG)
            {
                amarrageG.tracer(myPlan);
            }
            if (isAmarrageD)
            {
                amarrageD.tracer(myPlan);
            }
            if (isVoleeMarche)
            {
                voleeMarche.tracer(myPlan);
            }
            this.tracerPoteau(myPlan);
        }

        /// <summary>
        /// Draws the moise at Z1 along the Y1 edge and, under the neighbour test below, along the
        /// Y2 edge. Nothing is drawn for a level with a plancher resting on a NiveauPoutreCrab
        /// whose decalagePoutreX is 2.
        /// </summary>
        private void tracerMoisePlancherX(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2f)
                return;

            //moise basse du plancher
            bool renforcement = false;
            INiveau nextNiv = myMaille.getAfterNiveau(this);
            // Reinforced moise when the floored cell is at least 2 by 2 and spans X. This also
            // sets isRenforcee, which the same test reads from a neighbour through getAfterNiveau.
            // Example: longueur 2, largeur 3, isPorteeX and a plancher give BlocMoiseR_X.
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX && isPlancher)
            {
                renforcement = true;
                isRenforcee = true;
            }
            else if (nextNiv != null && nextNiv.isRenforcee && nextNiv.isPorteeX)
            {
                // A reinforced neighbour spanning X also reinforces this edge. This level clears
                // its own flag when it spans X, so a level that reads this one afterwards sees no
                // reinforcement.
                renforcement = true;
                if (isPorteeX)
                    isRenforcee = false;
            }
            else
            {
                renforcement = false;
                // Only levels spanning X change the flag in this method. tracerMoisePlancherY
                // changes it only for levels that do not span X, so each level's flag follows its
                // own orientation.
                if (isPorteeX)
                    isRenforcee = false;
            }
            myPlan.AddEntity(renforcement ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1, 0f);
            INiveau nivPrecedent = myMaille.getBeforeNiveau(this);
            // The Y2 edge is drawn here only when the getBeforeNiveau neighbour is missing, a
            // NiveauMur, a NiveauVide or a NiveauPoutreCrab. It uses the reinforced block when
            // this level still has isRenforcee and spans X.
            if (nivPrecedent == null || nivPrecedent is NiveauMur || nivPrecedent is NiveauVide || nivPrecedent is NiveauPoutreCrab)
            {
                myPlan.AddEntity(isRenforcee && isPorteeX ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1, 0f);
            }
        }

        /// <summary>
        /// Counterpart of tracerMoisePlancherX for the X1 and X2 edges at angle 90, with the file's
        /// blocks. Reinforcement follows !isPorteeX, the neighbour read is getPrevNiveau, and the
        /// X2 edge depends on getNextNiveau.
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2f)
                return;

            //moise basse du plancher
            bool renforcement = false;
            INiveau nextNiv = myMaille.getPrevNiveau(this);
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && !isPorteeX && isPlancher)
            {
                renforcement = true;
                isRenforcee = true;
            }
            else if (nextNiv != null && nextNiv.isRenforcee && nextNiv.isPorteeX == false)
            {
                renforcement = true;
                if (isPorteeX == false)
                    isRenforcee = false;
            }
            else
            {
                renforcement = false;
                if (isPorteeX == false)
                    isRenforcee = false;
            }
            myPlan.AddEntity(renforcement ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1, 90f);
            INiveau nivPrecedent = myMaille.getNextNiveau(this);
            if (nivPrecedent == null || nivPrecedent is NiveauMur || nivPrecedent is NiveauVide || nivPrecedent is NiveauPoutreCrab)
            {
                myPlan.AddEntity(isRenforcee && !isPorteeX ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1, 90f);
            }
        }

        /// <summary>
        /// Draws moises one unit above Z1 on the Y1 and Y2 edges where no Ext or Int GardeCorps is
        /// set. The Y2 edge also needs the getBeforeNiveau neighbour to be missing, a NiveauMur, a
        /// NiveauVide or a NiveauPoutreCrab.
        /// </summary>
        private void tracerMoise1mX(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2f)
                return;
            if (!isGardeCorpsExt)
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1f, 0f);
            }
            if (!isGardeCorpsInt)
            {
                INiveau nivPrecedent = myMaille.getBeforeNiveau(this);
                if (nivPrecedent == null || nivPrecedent is NiveauMur || nivPrecedent is NiveauVide || nivPrecedent is NiveauPoutreCrab)
                {
                    myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1f, 0f);
                }
            }
        }

        /// <summary>
        /// Same rule for the X1 and X2 edges, gated by the G and D GardeCorps and by the
        /// getNextNiveau neighbour.
        /// </summary>
        private void tracerMoise1mY(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2f)
                return;

            if (!isGardeCorpsG)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 1f, 90f);
            }
            if (!isGardeCorpsD)
            {
                INiveau nivPrecedent = myMaille.getNextNiveau(this);
                if (nivPrecedent == null || nivPrecedent is NiveauMur || nivPrecedent is NiveauVide || nivPrecedent is NiveauPoutreCrab)
                {
                    myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1f, 90f);
                }
            }
        }
    }
}
