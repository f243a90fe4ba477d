/*
 * Builds one steel level of hauteur 2 for a maille and draws it into a Plan: moises, plancher,
 * exits or guardrails (GardeCorps) on each side, diago and amarrage members, and corner posts.
 * majGC picks the side that carries the escalier from the maille's span direction, its length
 * against the file width, and how many 2 m steps Z1 lies above 0.5. It then places the fixed
 * stair-side guardrail blocks straight into the Plan and fills the sortie properties and guardrail
 * fields through the addGardeCorps methods. tracer draws each side's exit when one is set and
 * otherwise its guardrail, so exits from majGC only appear if majGC runs before tracer. The
 * isSortieCote properties choose one side from the maille's shape and level-count parity, and the
 * four addPoteau overrides use them to choose each corner's short post block. The moise helpers
 * read and write the isRenforcee flag, which neighbouring levels also read.
 */
using System;

namespace Noemi.Metier.Volume
{
    public class NiveauEscalier4pAcierMIHaut : NiveauBelrirelHaut
    {


        public bool isSortieEscaluAvant = false;
        public bool isSortieEscaluCote = false;
        /// <summary>
        /// Exit per side. In majGC only new objects are assigned, never null. Once an exit is set,
        /// tracer draws it in place of that side's guardrail: Arriere replaces Int, Avant replaces
        /// Ext, Gauche replaces G and Droite replaces D.
        /// </summary>
        public SortieEscalier sortieGauche { get; set; }
        public SortieEscalier sortieDroite { get; set; }
        public SortieEscalier sortieAvant { get; set; }
        public SortieEscalier sortieArriere { get; set; }
        /// <summary>
        /// Each isSortie flag is only a null check on the matching exit property, so it turns true
        /// as soon as majGC assigns that exit.
        /// </summary>
        public bool isSortieArriere
        {
            get { return sortieArriere != null; }
        }
        public bool isSortieAvant
        {
            get { return sortieAvant != null; }
        }
        public bool isSortieGauche
        {
            get { return sortieGauche != null; }
        }
        public bool isSortieDroite
        {
            get { return sortieDroite != null; }
        }
        /// <summary>
        /// The four isSortieCote flags select at most one side. Gauche and Droite need longueur
        /// greater than the file width, and Arriere and Avant need it smaller; with equal sizes
        /// none holds. Gauche and Arriere hold when isPorteeX differs from isPair(nbNiveaux),
        /// Droite and Avant when they match. Example: longueur 3, largeur 2, isPorteeX false and
        /// nbNiveaux 4 (even) give Gauche only.
        /// </summary>
        public bool isSortieCoteGauche
        {
            get { return (myMaille.longueur > myMaille.myFile.largeur) && ((!myMaille.isPorteeX && isPair(myMaille.nbNiveaux)) || (myMaille.isPorteeX && !isPair(myMaille.nbNiveaux))); }
        }
        public bool isSortieCoteDroite
        {
            get { return (myMaille.longueur > myMaille.myFile.largeur) && ((myMaille.isPorteeX && isPair(myMaille.nbNiveaux)) || (!myMaille.isPorteeX && !isPair(myMaille.nbNiveaux))); }
        }
        public bool isSortieCoteArriere
        {
            get { return (myMaille.longueur < myMaille.myFile.largeur) && ((!myMaille.isPorteeX && isPair(myMaille.nbNiveaux)) || (myMaille.isPorteeX && !isPair(myMaille.nbNiveaux))); }
        }
        public bool isSortieCoteAvant
        {
            get { return (myMaille.longueur < myMaille.myFile.largeur) && ((myMaille.isPorteeX && isPair(myMaille.nbNiveaux)) || (!myMaille.isPorteeX && !isPair(myMaille.nbNiveaux))); }
        }
        #region nom blocs GC acier
        protected string blocGCEscH = "escalu650gcpalh";//bloc de gc face haut en 650mm
        protected string blocGCEscB = "escalu650gcpalb";//bloc de gc face bas en 650 mm

        /// <summary>
        /// Default names of the stair-side guardrail blocks placed by majGC. The four-argument
        /// constructor replaces all four, and the parameterless one keeps these.
        /// </summary>
        protected string blocGCEsc150_CoteBas = "esc150nGC-cotebas";//bloc de gc côté bas en 2m pour niveau escalier single aciers
        protected string blocGCEsc150_CoteHaut = "esc150nGC-cotehaut";//bloc de gc côté haut en 2m pour niveau escalier single aciers
        protected string blocGCEsc150_FaceBas = "esc150nGC-facebas";//bloc de gc face en 1,5m pour niveau escalier single aciers
        protected string blocGCEsc150_FaceHaut = "esc150nGC-facehaut";//bloc de gc face en 1,5m pour niveau escalier single aciers
        #endregion

        /// <summary>
        /// Lets a caller swap the four block names majGC places. Both constructors set hauteur to
        /// 2, the same step majGC uses when counting levels down from Z1.
        /// </summary>
        public NiveauEscalier4pAcierMIHaut(string blocGCLimonCoteBas, string blocGCLimonCoteHaut, string blocGCLimonFasseBas, string blocGCLimonFaceHaut)
        {
            hauteur = 2;
            blocGCEsc150_CoteBas = blocGCLimonCoteBas;
            blocGCEsc150_CoteHaut = blocGCLimonCoteHaut;
            blocGCEsc150_FaceBas = blocGCLimonFasseBas;
            blocGCEsc150_FaceHaut = blocGCLimonFaceHaut;
        }
        public NiveauEscalier4pAcierMIHaut()
        {
            hauteur = 2;
        }
        /// <summary>
        /// Drawing order: X then Y moises, plancher, then one element per side, then diagos,
        /// amarrages and posts. On each side the guardrail is drawn only when that side has no
        /// exit.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            tracerMoisePlancherX(myPlan);
            tracerMoisePlancherY(myPlan);

            if (isPlancher)
                plancher.tracer(myPlan);
            if (isSortieArriere)//si la maille a une sortie arriere
                sortieArriere.tracer(myPlan);
            else if (isGardeCorpsInt)
                gardeCorpsInt.tracer(myPlan);
            if (isSortieAvant)
                sortieAvant.tracer(myPlan);
            else if (isGardeCorpsExt)
                gardeCorpsExt.tracer(myPlan);

            if (isSortieGauche)
                sortieGauche.tracer(myPlan);
            else if (isGardeCorpsG)
                gardeCorpsG.tracer(myPlan);
            if (isSortieDroite)
            {                
                sortieDroite.tracer(myPlan);
            }
            else if (isGardeCorpsD)
                gardeCorpsD.tracer(myPlan);
            if (isDiagoExt)
                diagoExt.tracer(myPlan);
            if (isDiagoInt)
                diagoInt.tracer(myPlan);
            if (isDiagoG)
                diagoG.tracer(myPlan);
            if (isDiagoD)
                diagoD.tracer(myPlan);
            if (isDiagoHorizontal)
                diagoHorizontal.tracer(myPlan);
            if (isAmarrageG)
                amarrageG.tracer(myPlan);
            if (isAmarrageD)
                amarrageD.tracer(myPlan);
            tracerPoteau(myPlan);
        }
        /// <summary>
        /// Parity by repeated subtraction of 2: the value counts as even when what is left lies in
        /// [0,1). 4 leaves 0 (true), 5 leaves 1 (false), 2.5 leaves 0.5 (true). A negative input
        /// skips the loop and gives false; the loop runs about nombre/2 times.
        /// </summary>
        public bool isPair(float nombre)
        {
            bool pair = false;
            float reste = nombre;
            while (reste >= 2)
                reste -= 2;
            if (reste >= 0 && reste < 1)
                pair = true;
            return pair;
        }
        /// <summary>
        /// Adds the X moise at Y1 and, when no ordinary level lies before, a second one at Y2,
        /// picking reinforced blocks where needed. It also sets isRenforcee, but only on X-spanning
        /// levels. A neighbouring level reads that flag as niveauAfter.isRenforcee, so the order in
        /// which levels are drawn affects the blocks they pick.
        /// </summary>
        private void tracerMoisePlancherX(Plan myPlan)
        {
            // A floored level over a NiveauPoutreCrab whose decalagePoutreX is exactly 2 gets no X
            // moise at all, and its isRenforcee is left as it was. A level without plancher skips
            // this check.
            if (isPlancher)
            {
                INiveau lower = myMaille.getLowerNiveau(this);
                if (lower is NiveauPoutreCrab && ((NiveauPoutreCrab)lower).decalagePoutreX == 2f)
                    return;
            }
            bool isPlancherRenforce = false;
            INiveau niveauAfter = myMaille.getAfterNiveau(this);
            // Case 1: a floored X-spanning maille at least 2 by 2 (for example 2.5 by 2) is
            // reinforced itself and raises isRenforcee so neighbours can see it.
            if (myMaille.longueur >= 2f && myMaille.myFile.largeur >= 2f && isPorteeX && isPlancher)//si la maille est plus grande que 2x2
            {
                isPlancherRenforce = true;
                isRenforcee = true;
            }
            else if (niveauAfter != null && niveauAfter.isRenforcee && niveauAfter.isPorteeX)
            {
                // Case 2: the level after is reinforced and spans X. This moise then takes the
                // reinforced block, but an X-spanning level in this case does not count as
                // reinforced itself.
                isPlancherRenforce = true;
                if (isPorteeX)
                {
                    isRenforcee = false;
                }
            }
            else
            {
                // Case 3: plain block. isRenforcee is cleared only for X-spanning levels, so a
                // value set for Y by tracerMoisePlancherY is kept.
                isPlancherRenforce = false;
                if (isPorteeX)
                {
                    isRenforcee = false;
                }
            }

            bool isMoiseRenforceeADroite = false;
            bool isMoiseRenforceeAGauche = false;

            // The Y1 moise, at angle 0, is added whenever the early return above did not fire. Its
            // block follows isPlancherRenforce.
            myPlan.AddEntity(isPlancherRenforce | isMoiseRenforceeAGauche ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1, 0);

            INiveau niveauBefore = myMaille.getBeforeNiveau(this);

            // The Y2 moise is added only when the level before is missing, a NiveauMur, a
            // NiveauVide or a NiveauPoutreCrab. It is reinforced only when this level is itself
            // reinforced and spans X, so case 2 reinforces the Y1 moise alone.
            if (niveauBefore == null || niveauBefore is NiveauMur || niveauBefore is NiveauVide || niveauBefore is NiveauPoutreCrab)//si pas de niveau avant (donc en bas)
            {
                myPlan.AddEntity((isRenforcee && isPorteeX) | isMoiseRenforceeADroite ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1, 0);
            }
        }
        /// <summary>
        /// Same scheme as tracerMoisePlancherX turned 90 degrees. The lower-level check uses
        /// decalagePoutreY, and reinforcement follows getPrevNiveau and !isPorteeX. The first moise
        /// sits at X1 and the second at X2. isRenforcee changes only for levels that do not span X.
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            if (isPlancher)
            {
                INiveau lower = myMaille.getLowerNiveau(this);
                if (lower is NiveauPoutreCrab && ((NiveauPoutreCrab)lower).decalagePoutreY == 2f)
                    return;
            }
            bool isPlancherRenforce = false;

            INiveau niveauPrev = myMaille.getPrevNiveau(this);
            if (myMaille.longueur >= 2f && myMaille.myFile.largeur >= 2f && !isPorteeX && isPlancher)//si la maille est plus grande que 2x2
            {
                isPlancherRenforce = true;
                isRenforcee = true;
            }
            else if (niveauPrev != null && niveauPrev.isRenforcee && !niveauPrev.isPorteeX)
            {
                isPlancherRenforce = true;
                if (!isPorteeX)
                {
                    isRenforcee = false;
                }
            }
            else
            {
                isPlancherRenforce = false;
                if (!isPorteeX)
                {
                    isRenforcee = false;
                }
            }

            bool isMoiseRenforceeADroite = false;
            bool isMoiseRenforceeAGauche = false;
            isMoiseRenforceeADroite = false;
            isMoiseRenforceeAGauche = false;

            // The first Y moise sits at X1,Y1 rotated 90, reinforced per isPlancherRenforce, and
            // is added unless the early return fired.
            myPlan.AddEntity(isPlancherRenforce | isMoiseRenforceeAGauche ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1, 90);

            INiveau niveauNext = myMaille.getNextNiveau(this);

            // The second Y moise at X2 is added only when the next level is missing, a NiveauMur,
            // a NiveauVide or a NiveauPoutreCrab. Its reinforced block needs isRenforcee on a
            // level that does not span X.
            if (niveauNext == null || niveauNext is NiveauMur || niveauNext is NiveauVide || niveauNext is NiveauPoutreCrab)//si pas de niveau après (donc en bout)
            {
                myPlan.AddEntity((isRenforcee && !isPorteeX) | isMoiseRenforceeADroite ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1, 90);
            }
        }

        /// <summary>
        /// Builds but does not draw the right guardrail, inserted at X2,Y1 and turned 90 degrees;
        /// tracer draws it only when no right exit is set. With no Y guardrail theme block in the
        /// file, or with isGCNonMDS, it is built from the file's Y moise block plus its Y plinthe
        /// block if isPlinthe. Otherwise it uses the themed block with the moise block, no plinthe
        /// and the maille's decalageGardeCorps. gcSup1m is passed on unchanged.
        /// </summary>
        public void addGardeCorpsD(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {

            int orientation = 0;
            PointInsert pointInsert = new PointInsert();
            if (orientation == 0)
            {
                pointInsert.X = myMaille.X2;
                pointInsert.Y = myMaille.myFile.Y1;
                pointInsert.Z = this.Z1;
                pointInsert.mirror = Mirror.none;
                pointInsert.angle = 90;
            }
            else
            {
                pointInsert.X = myMaille.X2;
                pointInsert.Y = myMaille.myFile.Y2;
                pointInsert.Z = this.Z1;
                pointInsert.mirror = Mirror.Y;
                pointInsert.angle = (270);
            }
            if ((string.IsNullOrEmpty(myMaille.myFile.BlocGardeCorps_Y)) | isGCNonMDS)//si pas de theme de garde corps ou garde corps non MDS
            {
                if (isPlinthe)
                    this.gardeCorpsD = new GardeCorps(pointInsert, this.myMaille.myFile.BlocMoise_Y, this.myMaille.myFile.BlocPlinthe_Y, gcSup1m);
                else
                    this.gardeCorpsD = new GardeCorps(pointInsert, this.myMaille.myFile.BlocMoise_Y, "", gcSup1m);
            }
            else//si theme de garde corps
            {
                this.gardeCorpsD = new GardeCorps(pointInsert, this.myMaille.myFile.BlocGardeCorps_Y, this.myMaille.myFile.BlocMoise_Y, "", gcSup1m, this.myMaille.decalageGardeCorps);
            }
        }
        /// <summary>
        /// Left guardrail, inserted at X1,Y2 and turned 270 degrees, with the same block choice as
        /// addGardeCorpsD from the file's Y blocks.
        /// </summary>
        public void addGardeCorpsG(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {

            int orientation = 0;
            PointInsert pointInsert = new PointInsert();
            if (orientation == 0)
            {
                pointInsert.X = myMaille.X1;
                pointInsert.Y = myMaille.myFile.Y2;
                pointInsert.Z = this.Z1;
                pointInsert.mirror = Mirror.none;
                pointInsert.angle = 270;
            }
            else
            {
                pointInsert.X = myMaille.X1;
                pointInsert.Y = myMaille.myFile.Y2;
                pointInsert.Z = this.Z1;
                pointInsert.mirror = Mirror.Y;
            }

            if ((string.IsNullOrEmpty(myMaille.myFile.BlocGardeCorps_Y)) | isGCNonMDS)//si pas de theme de garde corps ou garde corps non MDS
            {
                if (isPlinthe)
                    this.gardeCorpsG = new GardeCorps(pointInsert, this.myMaille.myFile.BlocMoise_Y, this.myMaille.myFile.BlocPlinthe_Y, gcSup1m);
                else
                    this.gardeCorpsG = new GardeCorps(pointInsert, this.myMaille.myFile.BlocMoise_Y, "", gcSup1m);
            }
            else//si theme de garde corps
            {
                this.gardeCorpsG = new GardeCorps(pointInsert, this.myMaille.myFile.BlocGardeCorps_Y, this.myMaille.myFile.BlocMoise_Y, "", gcSup1m, this.myMaille.decalageGardeCorps);
            }
        }
        /// <summary>
        /// Front guardrail inserted at X1,Y1 with no angle set here. It takes the maille's X moise,
        /// plinthe and theme blocks instead of the file's Y ones.
        /// </summary>
        public void addGardeCorpsExt(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {

            int orientation = 0;
            PointInsert pointInsert = new PointInsert();
            if (orientation == 0)
            {
                pointInsert.X = myMaille.X1;
                pointInsert.Y = myMaille.myFile.Y1;
                pointInsert.Z = this.Z1;
                pointInsert.mirror = Mirror.none;
            }
            else
            {
                pointInsert.X = myMaille.X1;
                pointInsert.Y = myMaille.myFile.Y1;
                pointInsert.Z = this.Z1;
                pointInsert.mirror = Mirror.Y;
            }
            if ((string.IsNullOrEmpty(myMaille.BlocGardeCorps_X)) | isGCNonMDS)//si pas de theme de garde corps ou garde corps non MDS
            {
                if (isPlinthe)
                    this.gardeCorpsExt = new GardeCorps(pointInsert, this.myMaille.BlocMoise_X, this.myMaille.BlocPlinthe_X, gcSup1m);
                else
                    this.gardeCorpsExt = new GardeCorps(pointInsert, this.myMaille.BlocMoise_X, "", gcSup1m);
            }
            else//si theme de garde corps
            {
                this.gardeCorpsExt = new GardeCorps(pointInsert, this.myMaille.BlocGardeCorps_X, this.myMaille.BlocMoise_X, "", gcSup1m, this.myMaille.decalageGardeCorps);
            }
        }
        /// <summary>
        /// Back guardrail inserted at X2,Y2 and turned 180 degrees, with the same X-block choice as
        /// addGardeCorpsExt.
        /// </summary>
        public void addGardeCorpsInt(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {

            int orientation = 0;
            PointInsert pointInsert = new PointInsert();
            if (orientation == 0)
            {
                pointInsert.X = myMaille.X2;
                pointInsert.Y = myMaille.myFile.Y2;
                pointInsert.Z = this.Z1;
                pointInsert.mirror = Mirror.none;
                pointInsert.angle = 180;
            }
            else
            {
                pointInsert.X = myMaille.X1;
                pointInsert.Y = myMaille.myFile.Y2;
                pointInsert.Z = this.Z1;
                pointInsert.mirror = Mirror.Y;
            }

            if ((string.IsNullOrEmpty(myMaille.BlocGardeCorps_X)) | isGCNonMDS)//si pas de theme de garde corps ou garde corps non MDS
            {
                if (isPlinthe)
                    this.gardeCorpsInt = new GardeCorps(pointInsert, this.myMaille.BlocMoise_X, this.myMaille.BlocPlinthe_X, gcSup1m);
                else
                    this.gardeCorpsInt = new GardeCorps(pointInsert, this.myMaille.BlocMoise_X, "", gcSup1m);
            }
            else//si theme de garde corps
            {
                this.gardeCorpsInt = new GardeCorps(pointInsert, this.myMaille.BlocGardeCorps_X, this.myMaille.BlocMoise_X, "", gcSup1m, this.myMaille.decalageGardeCorps);
            }
        }
        /// <summary>
        /// Chooses the stair side and places its fixed guardrail blocks directly in myPlan. It then
        /// sets exits and guardrail fields for tracer to draw later. nivPrecedent is dereferenced
        /// at once, so it must not be null.
        /// </summary>
        public override void majGC(Plan myPlan, ref int countNiv, bool isGCIntExt, INiveau nivPrecedent)
        {
            float hMaille = nivPrecedent.hauteur;
            float gcExt = 1;
            float gcInt = 1;
            float gcG = 1;
            float gcD = 1;
            // Offset from the midpoint of the stair edge used when placing the CoteHaut block.
            float decalageNonMDS = 0.1505f;
            // A previous level at most 1.5 high counts as normal: then the side opposite the stair
            // gets no guardrail branch at all. Above 1.5, both sides stay enabled.
            bool isGCNonMDSNormale = hMaille <= 1.5;
            bool isGCExt = true;
            bool isGCInt = true;
            bool isGCG = true;
            bool isGCD = true;
            PointInsert r = new PointInsert();
            // Counts 2 m steps from Z1 downward while above 0.5. Z1 = 2 gives 1 and keeps the
            // span. Z1 = 4 and Z1 = 4.5 both give 2, since 0.5 itself is not counted, and flip the
            // span. Z1 = 0.5 gives 0, which is also even.
            int countNiveau = 0;
            for (float i = this.Z1; i > 0.5f; i -= 2)
            {
                countNiveau++;
            }
            // Flipping on even counts makes the stair side alternate from one 2 m level to the
            // next.
            bool isPorteeXLocal = myMaille.isPorteeX;
            if (countNiveau % 2 == 0)
            {
                isPorteeXLocal = !isPorteeXLocal;
            }
            // When longueur exceeds the file width the stair goes on G or D; otherwise, equal
            // sizes included, it goes on Int or Ext. The chosen side gets 1.5, which the blocks
            // below detect with gc != 1, so only one block takes the stair branch and only that
            // block creates exits.
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                if (!isPorteeXLocal)
                {
                    gcG = 1.5f;
                    if (isGCNonMDSNormale)
                        isGCD = false;
                }
                else
                {
                    gcD = 1.5f;
                    if (isGCNonMDSNormale)
                        isGCG = false;
                }
            }
            else
            {
                if (!isPorteeXLocal)
                {
                    gcInt = 1.5f;
                    if (isGCNonMDSNormale)
                        isGCExt = false;
                }
                else
                {
                    gcExt = 1.5f;
                    if (isGCNonMDSNormale)
                        isGCInt = false;
                }
            }
            // Neighbour flags are true only when that neighbour exists and has a plancher. Droite
            // comes from getNextNiveau, Gauche from getBeforeNiveau, Avant from getAfterNiveau and
            // Arriere from getPrevNiveau; each getter is called twice.
            bool isNivPrecDroite = myMaille.getNextNiveau(this) != null && myMaille.getNextNiveau(this).isPlancher;
            bool isNivPrecGauche = myMaille.getBeforeNiveau(this) != null && myMaille.getBeforeNiveau(this).isPlancher;
            bool isNivPrecAvant = myMaille.getAfterNiveau(this) != null && myMaille.getAfterNiveau(this).isPlancher;
            bool isNivPrecArriere = myMaille.getPrevNiveau(this) != null && myMaille.getPrevNiveau(this).isPlancher;

            if (isGCInt)
            {
                if (gcInt != 1)
                {
                    bool isGCGDeploye = isNivPrecGauche;
                    gcInt = gcInt - 0.5f;
                    // gcInt is now 1 for the guardrail built below. The CoteHaut block sits just
                    // before the middle of the Y2 edge: with X2 = 3 and longueur 3 it lands at X =
                    // 3 - 0.1505 - 1.5 = 1.3495.
                    myPlan.AddEntity(this.blocGCEsc150_CoteHaut, myMaille.X2 - decalageNonMDS - myMaille.longueur / 2, myMaille.myFile.Y2, this.Z1, 270, true);
                    // With neither an arriere nor a gauche floored neighbour, the left exit is a
                    // plain SortieEscalier built on r, a PointInsert whose coordinates are never
                    // filled. An arriere neighbour gives a side exit 1 m in from Y2 instead. A
                    // gauche neighbour alone sets no left exit here.
                    if (!isNivPrecArriere && !isGCGDeploye)
                    {
                        sortieGauche = new SortieEscalier(r);
                    }
                    else if (isNivPrecArriere)
                    {
                        PointInsert pescaV = new PointInsert();
                        pescaV.X = myMaille.X1;
                        pescaV.Y = myMaille.myFile.Y2 - 1;
                        pescaV.Z = this.Z1;
                        pescaV.angle = 270;
                        sortieGauche = new SortieEscalierAcierCote(pescaV);
                    }
                    // A floored gauche neighbour opens the back with a face exit as long as the
                    // maille. It also adds a CoteBas block at X2,Y1 when there is no arriere
                    // neighbour. Without a gauche neighbour, the back gets a 1 m guardrail and a
                    // FaceHaut block at X1,Y2.
                    if (isNivPrecGauche)
                    {
                        if (!isNivPrecArriere)
                            myPlan.AddEntity(this.blocGCEsc150_CoteBas, myMaille.X2, myMaille.myFile.Y1, this.Z1, 90, true);
                        PointInsert pescaV = new PointInsert();
                        pescaV.X = myMaille.X2;
                        pescaV.Y = myMaille.myFile.Y2;
                        pescaV.Z = this.Z1;
                        pescaV.angle = 180;
                        sortieArriere = new SortieEscalierAcierFace(pescaV, false, myMaille.longueur);
                    }
                    else
                    {
                        addGardeCorpsInt(gcInt, false, false);
                        myPlan.AddEntity(this.blocGCEsc150_FaceHaut, myMaille.X1, myMaille.myFile.Y2, this.Z1, 270, true);
                    }
                }
                else if (isNivPrecGauche)
                {
                    // When Int is not the stair side, a back guardrail is added only if the gauche
                    // neighbour has a plancher. It is forced to the non-MDS form with plinthe.
                    addGardeCorpsInt(gcInt, true, true);
                }
            }

            if (isGCExt)
            {
                if (gcExt != 1)
                {
                    bool isGCGDeploye = isNivPrecAvant;
                    gcExt = gcExt - 0.5f;
                    // Mirror of the Int block on the Y1 edge, 0.1505 past the midpoint: X2 = 3 and
                    // longueur 3 give 1.6505. The right exit follows the droite neighbour, and a
                    // floored avant neighbour opens the front with a face exit.
                    myPlan.AddEntity(blocGCEsc150_CoteHaut, myMaille.X2 + decalageNonMDS - myMaille.longueur / 2, myMaille.myFile.Y1, Z1, 90, true);
                    if (!isNivPrecDroite && !isGCGDeploye)
                    {
                        sortieDroite = new SortieEscalier(r);
                    }
                    else if (isNivPrecDroite)
                    {
                        PointInsert pescaV = new PointInsert();
                        pescaV.X = myMaille.X2;
                        pescaV.Y = myMaille.myFile.Y1 + 1;
                        pescaV.Z = Z1;
                        pescaV.angle = 90;
                        sortieDroite = new SortieEscalierAcierCote(pescaV);
                    }
                    if (isNivPrecAvant)
                    {
                        if (!isNivPrecDroite)
                            myPlan.AddEntity(blocGCEsc150_CoteBas, myMaille.X2, myMaille.myFile.Y1, Z1, 270, true);
                        PointInsert pescaV = new PointInsert();
                        pescaV.X = myMaille.X1;
                        pescaV.Y = myMaille.myFile.Y1;
                        pescaV.Z = Z1;
                        pescaV.angle = 0;
                        sortieAvant = new SortieEscalierAcierFace(pescaV, false, myMaille.longueur);
                    }
                    else
                    {
                        addGardeCorpsExt(gcExt, false, false);
                        myPlan.AddEntity(blocGCEsc150_FaceHaut, myMaille.X2, myMaille.myFile.Y1, Z1, 90, true);
                    }
                }
                else if (isNivPrecAvant)
                {
                    // When Ext is not the stair side, a front guardrail is added only if the avant
                    // neighbour has a plancher, non-MDS with plinthe.
                    addGardeCorpsExt(gcExt, true, true);
                }
            }

            if (isGCG)
            {
                if (gcG != 1)
                {
                    bool isGCGDeploye = isNivPrecArriere;
                    gcG = gcG - 0.5f;
                    // Stair on the left: the CoteHaut block sits 0.1505 before the middle of the
                    // X1 edge, so Y1 = 0 and largeur 2 give Y = 0.8495. An avant neighbour yields
                    // a side exit 1 m along X at the front.
                    myPlan.AddEntity(blocGCEsc150_CoteHaut, myMaille.X1, myMaille.myFile.Y1 - decalageNonMDS + myMaille.myFile.largeur / 2, Z1, 0, true);
                    if (!isNivPrecAvant && !isGCGDeploye)
                    {
                        sortieAvant = new SortieEscalier(r);
                    }
                    else if (isNivPrecAvant)
                    {
                        PointInsert pescaV = new PointInsert();
                        pescaV.X = myMaille.X1 + 1;
                        pescaV.Y = myMaille.myFile.Y1;
                        pescaV.Z = Z1;
                        pescaV.angle = 0;
                        sortieAvant = new SortieEscalierAcierCote(pescaV);
                    }
                    // A floored arriere neighbour opens the left side with a face exit as long as
                    // the file width. Without one, the left gets a 1 m guardrail and a FaceHaut
                    // block at X1,Y1.
                    if (isNivPrecArriere)
                    {
                        if (!isNivPrecAvant)
                            myPlan.AddEntity(blocGCEsc150_CoteBas, myMaille.X1, myMaille.myFile.Y1, Z1, 0, true);
                        PointInsert pescaV = new PointInsert();
                        pescaV.X = myMaille.X1;
                        pescaV.Y = myMaille.myFile.Y2;
                        pescaV.Z = Z1;
                        pescaV.angle = 270;
                        sortieGauche = new SortieEscalierAcierFace(pescaV, false, myMaille.myFile.largeur);
                    }
                    else
                    {
                        addGardeCorpsG(gcG, false, false);
                        myPlan.AddEntity(blocGCEsc150_FaceHaut, myMaille.X1, myMaille.myFile.Y1, Z1, 0, true);
                    }
                }
                else if (isNivPrecArriere)
                {                    
                    addGardeCorpsG(gcG, true, true);
                }
            }

            if (isGCD)
            {
                if (gcD != 1)
                {
                    bool isGCGDeploye = isNivPrecDroite;
                    gcD = gcD - 0.5f;
                    // Stair on the right: the CoteHaut block sits 0.1505 past the middle of the X2
                    // edge. A gauche neighbour yields a side exit 1 m in from X2 on the back.
                    myPlan.AddEntity(blocGCEsc150_CoteHaut, myMaille.X2, myMaille.myFile.Y1 + decalageNonMDS + myMaille.myFile.largeur / 2, Z1, 180, true);
                    if (!isNivPrecGauche && !isGCGDeploye)
                    {
                        sortieArriere = new SortieEscalier(r);
                    }
                    else if (isNivPrecGauche)
                    {
                        PointInsert pescaV = new PointInsert();
                        pescaV.X = myMaille.X2 - 1;
                        pescaV.Y = myMaille.myFile.Y2;
                        pescaV.Z = Z1;
                        pescaV.angle = 180;
                        sortieArriere = new SortieEscalierAcierCote(pescaV);
                    }
                    // A floored droite neighbour opens the right with a face exit. Its CoteBas
                    // block is skipped when the avant neighbour has a plancher. Without a droite
                    // neighbour, the right gets a 1 m guardrail and a FaceHaut block at X2,Y2.
                    if (isNivPrecDroite)
                    {
                        if (!isNivPrecAvant)
                            myPlan.AddEntity(blocGCEsc150_CoteBas, myMaille.X2, myMaille.myFile.Y1, Z1, 0, true);
                        PointInsert pescaV = new PointInsert();
                        pescaV.X = myMaille.X2;
                        pescaV.Y = myMaille.myFile.Y1;
                        pescaV.Z = Z1;
                        pescaV.angle = 90;
                        sortieDroite = new SortieEscalierAcierFace(pescaV, false, myMaille.myFile.largeur);
                    }
                    else
                    {                        
                        addGardeCorpsD(gcD, false, false);
                        myPlan.AddEntity(blocGCEsc150_FaceHaut, myMaille.X2, myMaille.myFile.Y2, Z1, 180, true);
                    }
                }
                else if (isNivPrecDroite)
                {
                    addGardeCorpsD(gcD, true, true);
                }
            }
        }
        /// <summary>
        /// Short post at corner X2,Y1, raised by decalage. Only one isSortieCote flag can hold, so
        /// at most one branch runs, and equal length and width add no post. On the avant or droite
        /// exit side the post is ap200. On the gauche or arriere side it is ap200 when idTypeGC is
        /// 2 or when the after or next level is present and not NiveauVide. Example: idTypeGC 1
        /// with no after or next level gives ap100.
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            if (this.isSortieCoteAvant || this.isSortieCoteDroite)
            {
                this.addPoteauListe("ap200", this.listePetitsPoteauxAvantDroit, this.Z1 + decalage, this.myMaille.X2, this.myMaille.myFile.Y1, Mirror.none);
            }
            if (this.isSortieCoteGauche || this.isSortieCoteArriere)
            {
                if (myMaille.myFile.myStructure.idTypeGC == 2)
                    this.addPoteauListe("ap200", this.listePetitsPoteauxAvantDroit, this.Z1 + decalage, this.myMaille.X2, this.myMaille.myFile.Y1, Mirror.none);
                else
                {
                    var nivAfter = myMaille.getAfterNiveau(this);
                    if (nivAfter == null || nivAfter is NiveauVide)
                    {
                        var nivPrev = myMaille.getNextNiveau(this);
                        if (nivPrev == null || nivPrev is NiveauVide)
                            this.addPoteauListe("ap100", this.listePetitsPoteauxAvantDroit, this.Z1 + decalage, this.myMaille.X2, this.myMaille.myFile.Y1, Mirror.none);
                        else
                            this.addPoteauListe("ap200", this.listePetitsPoteauxAvantDroit, this.Z1 + decalage, this.myMaille.X2, this.myMaille.myFile.Y1, Mirror.none);
                    }
                    else
                        this.addPoteauListe("ap200", this.listePetitsPoteauxAvantDroit, this.Z1 + decalage, this.myMaille.X2, this.myMaille.myFile.Y1, Mirror.none);
                }
            }
            // Runs whether or not a post was added. decalage is returned unchanged, while both
            // Arriere overrides add decalageFutur.
            this.setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            return decalage;
        }
        /// <summary>
        /// Corner X1,Y1: ap200 outright on the gauche or avant side. On the droite or arriere side,
        /// idTypeGC 2 or a present, non-empty after or prev level gives ap200; otherwise ap100.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            if (this.isSortieCoteDroite || this.isSortieCoteArriere)
            {
                if (myMaille.myFile.myStructure.idTypeGC == 2)
                    this.addPoteauListe("ap200", this.listePetitsPoteauxAvantGauche, this.Z1 + decalage, this.myMaille.X1, this.myMaille.myFile.Y1, Mirror.none);
                else
                {
                    var nivAfter = myMaille.getAfterNiveau(this);
                    if (nivAfter == null || nivAfter is NiveauVide)
                    {
                        var nivPrev = myMaille.getPrevNiveau(this);
                        if (nivPrev == null || nivPrev is NiveauVide)
                            this.addPoteauListe("ap100", this.listePetitsPoteauxAvantGauche, this.Z1 + decalage, this.myMaille.X1, this.myMaille.myFile.Y1, Mirror.none);
                        else
                            this.addPoteauListe("ap200", this.listePetitsPoteauxAvantGauche, this.Z1 + decalage, this.myMaille.X1, this.myMaille.myFile.Y1, Mirror.none);
                    }
                    else
                        this.addPoteauListe("ap200", this.listePetitsPoteauxAvantGauche, this.Z1 + decalage, this.myMaille.X1, this.myMaille.myFile.Y1, Mirror.none);
                }
            }
            if (this.isSortieCoteGauche || this.isSortieCoteAvant)
            {
                this.addPoteauListe("ap200", this.listePetitsPoteauxAvantGauche, this.Z1 + decalage, this.myMaille.X1, this.myMaille.myFile.Y1, Mirror.none);
            }
            this.setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
            return decalage;
        }
        /// <summary>
        /// Corner X1,Y2: ap200 outright on the gauche or arriere side. On avant or droite, the
        /// before and prev levels choose between ap100 and ap200 as above, unless idTypeGC is 2.
        /// Returns decalage plus decalageFutur.
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            if (this.isSortieCoteAvant || this.isSortieCoteDroite)
            {
                if (myMaille.myFile.myStructure.idTypeGC == 2)
                    this.addPoteauListe("ap200", this.listePetitsPoteauxArriereGauche, this.Z1 + decalage, this.myMaille.X1, this.myMaille.myFile.Y2, Mirror.none);
                else
                {
                    var nivBefore = myMaille.getBeforeNiveau(this);
                    if (nivBefore == null || nivBefore is NiveauVide)
                    {
                        var nivPrev = myMaille.getPrevNiveau(this);
                        if (nivPrev == null || nivPrev is NiveauVide)
                            this.addPoteauListe("ap100", this.listePetitsPoteauxArriereGauche, this.Z1 + decalage, this.myMaille.X1, this.myMaille.myFile.Y2, Mirror.none);
                        else
                            this.addPoteauListe("ap200", this.listePetitsPoteauxArriereGauche, this.Z1 + decalage, this.myMaille.X1, this.myMaille.myFile.Y2, Mirror.none);
                    }
                    else
                        this.addPoteauListe("ap200", this.listePetitsPoteauxArriereGauche, this.Z1 + decalage, this.myMaille.X1, this.myMaille.myFile.Y2, Mirror.none);
                }
            }
            if (this.isSortieCoteGauche || this.isSortieCoteArriere)
            {
                this.addPoteauListe("ap200", this.listePetitsPoteauxArriereGauche, this.Z1 + decalage, this.myMaille.X1, this.myMaille.myFile.Y2, Mirror.none);
            }
            this.setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
            return decalage + decalageFutur;
        }
        /// <summary>
        /// Corner X2,Y2: ap200 outright on the arriere or droite side. On gauche or avant, the
        /// before and next levels choose between ap100 and ap200, unless idTypeGC is 2. Returns
        /// decalage plus decalageFutur.
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            if (this.isSortieCoteArriere || this.isSortieCoteDroite)
            {
                this.addPoteauListe("ap200", this.listePetitsPoteauxArriereDroit, this.Z1 + decalage, this.myMaille.X2, this.myMaille.myFile.Y2, Mirror.none);
            }
            if (this.isSortieCoteGauche || this.isSortieCoteAvant)
            {
                if (myMaille.myFile.myStructure.idTypeGC == 2)
                    this.addPoteauListe("ap200", this.listePetitsPoteauxArriereDroit, this.Z1 + decalage, this.myMaille.X2, this.myMaille.myFile.Y2, Mirror.none);
                else
                {
                    var nivBefore = myMaille.getBeforeNiveau(this);
                    if (nivBefore == null || nivBefore is NiveauVide)
                    {
                        var nivPrev = myMaille.getNextNiveau(this);
                        if (nivPrev == null || nivPrev is NiveauVide)
                            this.addPoteauListe("ap100", this.listePetitsPoteauxArriereDroit, this.Z1 + decalage, this.myMaille.X2, this.myMaille.myFile.Y2, Mirror.none);
                        else
                            this.addPoteauListe("ap200", this.listePetitsPoteauxArriereDroit, this.Z1 + decalage, this.myMaille.X2, this.myMaille.myFile.Y2, Mirror.none);
                    }
                    else
                        this.addPoteauListe("ap200", this.listePetitsPoteauxArriereDroit, this.Z1 + decalage, this.myMaille.X2, this.myMaille.myFile.Y2, Mirror.none);
                }
            }
            this.setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
            return decalage + decalageFutur;
        }
    }
}
