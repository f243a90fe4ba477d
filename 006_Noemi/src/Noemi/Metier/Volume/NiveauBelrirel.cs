/*
 * Builds and draws one scaffold level of a bay (myMaille) for the NiveauBelrirel type. Placement
 * methods create Diago, Plancher, GardeCorps, Amarrage and VoleeMarche objects positioned from the
 * bay's X1/X2, its file's Y1/Y2 and the level base Z1, and keep them in fields. The addPoteau and
 * reequilibragePoteau methods work out which short upright pieces ("ap" names) to stack so corner
 * posts reach the expected height. tracer then writes ledgers, the stored components and the posts
 * into a Plan, so the add calls must run before tracer. The ledger passes also write isRenforcee,
 * which neighbouring levels read in their own passes, so the order in which levels are drawn
 * changes which ledger blocs are chosen.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Media.Media3D;

using Noemi.Controleur;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// The override keywords mean IMultidirectionnel is a base class; it supplies myMaille, Z1, Z2,
    /// hauteur, the component fields and the is* flags this class reads and writes.
    /// </summary>
    public class NiveauBelrirel : IMultidirectionnel
    {
        /// <summary>
        /// Set by addVoleemarche. A later call replaces it, and a call made when there is no upper
        /// level leaves the previous value in place.
        /// </summary>
        protected VoleeMarche eq;
        protected Auvent auventInt, auventExt, auventG, auventD;

        /// <summary>
        /// Base height of the level, lowered by half a unit for one starting configuration.
        /// Example: Z1 = 2 with typeDepart "Montant classique" and a Verin idp other than the two
        /// excluded values gives 1.5; any other configuration gives 2.
        /// </summary>
        protected float zDecalageTypeDepart
        {
            get
            {
                float decalage = 0;

                // The same three-part test appears in reequilibragePoteau. There it adds 0.5 to
                // the expected post height instead of lowering the base, so the two places must be
                // changed together.
                if (myMaille.myFile.myStructure.configPoteau.typeDepart == "Montant classique"
                    && myMaille.myFile.myStructure.configPoteau.Verin.idp != "galemb" && myMaille.myFile.myStructure.configPoteau.Verin.idp != "embgal")
                {
                    decalage = -0.5f;
                }

                return this.Z1 + decalage;
            }
        }

        /// <summary>
        /// Same as zDecalageTypeDepart, except that the half-unit drop is undone when the result
        /// would go below zero. Example: Z1 = 0 with the shift active gives -0.5 and then 0 here;
        /// Z1 = 2 gives 1.5, which is not negative, so 1.5 is kept.
        /// </summary>
        protected float zDecalagePositif
        {
            get
            {
                float decalage = zDecalageTypeDepart;

                // The test is on the shifted total, not on the shift itself, so only levels whose
                // shifted base falls below zero are raised back.
                if (zDecalageTypeDepart < 0)
                {
                    decalage += 0.5f;
                }

                return decalage;
            }
        }

        public override void addGCPalierAlu(bool isMirrorZ)
        {

        }

        public NiveauBelrirel() : base()
        {
            // Level height in the same units as Z1. majGC uses it as the guardrail offset when
            // there is no upper level, and the addPoteau methods subtract it from decalageFutur.
            hauteur = 2f;
        }

        /// <summary>
        /// Builds the Y2-side diagonal with the bay's X bloc. It needs a level above: with none it
        /// returns early and leaves any earlier diagoInt in place rather than clearing it.
        /// </summary>
        public override void addDiagoInt(bool inverse)
        {
            INiveau nivContinu = myMaille.getUpperNiveau(this);
            if (nivContinu == null) return;

            PointInsert point = new PointInsert();

            // inverse picks which end of the Y2 edge the diagonal starts from. Not inverse starts
            // at X1 mirrored in X; inverse starts at X2 unmirrored. Both use angle 180.
            if (!inverse)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.X;
                point.angle = 180;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 180;
            }

            diagoInt = new Diago(point, myMaille.BlocDiago_X);
        }

        /// <summary>
        /// Places the VoleeMarche on the Y2 edge when a level above exists. Otherwise it returns
        /// early and eq keeps its previous value.
        /// </summary>
        public override void addVoleemarche(bool isVoleeDroiteGauche)
        {
            INiveau nivContinu = myMaille.getUpperNiveau(this);
            if (nivContinu == null) return;

            PointInsert point = new PointInsert();

            // Not isVoleeDroiteGauche anchors at X1, mirrored in X, at angle 0. The other case
            // anchors at X2 at angle 180 with no mirror, so the flight faces the opposite way
            // along the same edge.
            if (!isVoleeDroiteGauche)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.X;
                point.angle = 0;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 180;
            }

            eq = new VoleeMarche(point, myMaille.BlocVoleeMarche);
        }

        public override void rmDiagoInt()
        {
            diagoInt = null;
        }

        /// <summary>
        /// Same scheme as addDiagoInt but on the Y1 edge and with no angle set. inverse moves the
        /// start from X1 to X2 and switches the mirror from none to X.
        /// </summary>
        public override void addDiagoExt(bool inverse)
        {
            INiveau nivContinu = myMaille.getUpperNiveau(this);
            if (nivContinu == null) return;

            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.none;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.X;
            }

            diagoExt = new Diago(point, myMaille.BlocDiago_X);
        }

        public override void rmDiagoExt()
        {
            diagoExt = null;
        }

        /// <summary>
        /// Diagonal on the X1 side, so it takes the file's Y bloc instead of the bay's X bloc. Both
        /// branches use angle 270; inverse moves the anchor from Y1 to Y2 and drops the mirror.
        /// </summary>
        public override void addDiagoG(bool inverse)
        {
            INiveau nivContinu = myMaille.getUpperNiveau(this);
            if (nivContinu == null) return;

            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.X;
                point.angle = 270;
            }
            else
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 270;
            }

            diagoG = new Diago(point, myMaille.myFile.BlocDiago_Y);
        }

        public override void rmDiagoG()
        {
            diagoG = null;
        }

        /// <summary>
        /// Mirror image of addDiagoG on the X2 side at angle 90. Not inverse anchors at Y1
        /// unmirrored; inverse anchors at Y2 mirrored in X.
        /// </summary>
        public override void addDiagoD(bool inverse)
        {
            INiveau nivContinu = myMaille.getUpperNiveau(this);
            if (nivContinu == null) return;

            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 90;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.X;
                point.angle = 90;
            }

            diagoD = new Diago(point, myMaille.myFile.BlocDiago_Y);
        }

        public override void rmDiagoD()
        {
            diagoD = null;
        }

        /// <summary>
        /// Default overload: places the horizontal diagonal 0.25 above Z1.
        /// </summary>
        public override void addDiagoHorizontal()
        {
            addDiagoHorizontal(0.25f);
        }

        /// <summary>
        /// Places the plan-level diagonal decalageZ above Z1. is2diago is true when the bay's
        /// length is shorter than the file's width. Example: longueur 1.5 and largeur 2 takes the
        /// X2/Y2 corner at angle 180; longueur 2 and largeur 2 takes the X1/Y1 corner, mirrored in
        /// Y, at angle 90.
        /// </summary>
        public void addDiagoHorizontal(float decalageZ)
        {
            float longueurMaille = myMaille.longueur;
            float largeurMaille = myMaille.myFile.largeur;
            bool is2diago = longueurMaille < largeurMaille;

            PointInsert point = new PointInsert();

            if (!is2diago)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1 + decalageZ;
                point.mirror = Mirror.Y;
                point.angle = 90;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1 + decalageZ;
                point.mirror = Mirror.none;
                point.angle = 180;
            }

            diagoHorizontal = new Diago(point, myMaille.BlocDiago_H);
        }

        public override void rmDiagoHorizontal()
        {
            diagoHorizontal = null;
        }

        /// <summary>
        /// Adds upright pieces to listeCourante so the post at (X, Y) reaches the height expected
        /// for this bay, and returns how far the current post already overshoots (0 when it does
        /// not). montantActuel is divided by 100 before it is compared with heights built from
        /// level heights.
        /// </summary>
        public override float reequilibragePoteau(float montantActuel, List<PetitPoteau> listeCourante, float decalage, float decalageFutur, float X, float Y)
        {
            float decalageDepart = 0f;
            if (myMaille.myFile.myStructure.configPoteau.typeDepart == "Montant classique"
                && myMaille.myFile.myStructure.configPoteau.Verin.idp != "galemb" && myMaille.myFile.myStructure.configPoteau.Verin.idp != "embgal")
            {
                decalageDepart = 0.5f;
            }
            // Expected height is the bay height minus the last level's height, plus the starting
            // offset. Example: bay height 6, last level height 2, offset 0.5 gives 4.5.
            float montantAttendu = (float)myMaille.getHauteurMaille() - myMaille.getLastNiveau().hauteur + decalageDepart;

            // Folds the expected height into one 2-unit step above zDecalagePositif. With
            // zDecalagePositif = 0, 4.5 becomes 2.5 and then 0.5 and stops there; a value of
            // exactly 2 is kept.
            while (montantAttendu > 2f + zDecalagePositif)
            {
                montantAttendu -= 2f;
            }

            // The carried offset from the previous call is added only after folding, so it can
            // push the result past the 2-unit band.
            montantAttendu += decalageFutur;

            float montantActuelMetre = montantActuel / 100;
            float montantSuivant = 0f;

            if (montantActuelMetre != montantAttendu)
            {
                if (montantActuelMetre < montantAttendu)
                {
                    string montant;
                    // A 50 gap has to produce "ap050", so a "0" is put before the formatted
                    // number. Example: expected 0.5, actual 0 gives gap 50 and "ap050".
                    if ((montantAttendu - montantActuelMetre) * 100 == 50)
                    {
                        montant = "ap0" + ((montantAttendu - montantActuelMetre) * 100).ToString();
                        addPoteauListe(montant, listeCourante, zDecalageTypeDepart + decalage + montantActuelMetre, X, Y, Mirror.none);
                    }
                    else if ((montantAttendu - montantActuelMetre) * 100 == 250)
                    {
                        // A 250 gap has no single piece. It is built as ap050 at the current top
                        // plus ap200 starting 0.5 higher, so the second piece sits on the first.
                        addPoteauListe("ap050", listeCourante, zDecalageTypeDepart + decalage + montantActuelMetre, X, Y, Mirror.none);
                        addPoteauListe("ap200", listeCourante, zDecalageTypeDepart + decalage + 0.5f + montantActuelMetre, X, Y, Mirror.none);
                    }
                    else
                    {
                        // Any other gap is used as it is. Example: expected 1.5 and actual 0 gives
                        // "ap150". The comparisons are exact float equalities on the scaled gap.
                        montant = "ap" + ((montantAttendu - montantActuelMetre) * 100).ToString();
                        addPoteauListe(montant, listeCourante, zDecalageTypeDepart + decalage + montantActuelMetre, X, Y, Mirror.none);
                    }
                }
                else if (montantActuelMetre > montantAttendu)
                {
                    // When the post is already taller, nothing is added and the excess is returned
                    // for the caller to carry. Example: actual 1.0 against expected 0.5 returns
                    // 0.5.
                    montantSuivant = montantActuelMetre - montantAttendu;
                }
            }
            else if (montantActuelMetre == montantAttendu && montantAttendu < myMaille.niveaux.First().hauteur && myMaille.myFile.myStructure.configPoteau.Verin.idp == "hd100")
            {
                // Reached only when the heights already match, the expected height is below the
                // first level's hauteur, and the Verin idp is "hd100". An extra ap200 is then
                // stacked at the current top.
                addPoteauListe("ap200", listeCourante, zDecalageTypeDepart + decalage + montantActuelMetre, X, Y, Mirror.none);
            }

            return montantSuivant;
        }

        /// <summary>
        /// Adds the front-right (X2, Y1) piece at Z1 + decalage and returns the offset to carry
        /// into the next call. The other three corner methods follow the same pattern with their
        /// own list and coordinates.
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float newDecalageFutur = decalage;

            // Compares the two offsets modulo 2 by magnitude. Example: decalage 0 and
            // decalageFutur 2 both give 0, so a full ap200 is placed and decalage is returned
            // unchanged.
            if (Math.Abs(decalageFutur) % 2f == Math.Abs(decalage) % 2f)
            {
                addPoteauListe("ap200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
            }
            else
            {
                // Otherwise the piece is shortened by the offset difference. Example: decalage 0
                // and decalageFutur 0.5 give 200 - 50 = 150, so "ap150", and the method returns
                // 0.5 - hauteur = -1.5.
                string montant = "ap" + (200f - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100).ToString();
                if (200f - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100 == 50)
                {
                    // With decalageFutur 1.5 and decalage 0 the formula gives 50, which would
                    // format as "ap50", so the zero-padded name is put in its place.
                    montant = "ap050";
                }

                addPoteauListe(montant, listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                newDecalageFutur = decalageFutur - hauteur;
            }

            // Passes this corner's name on so the shared post can be recorded for the neighbouring
            // bays.
            setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");

            return newDecalageFutur;
        }

        /// <summary>
        /// Front-left corner (X1, Y1); the same rules as addPoteauAvantDroit.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float newDecalageFutur = decalage;

            if (Math.Abs(decalageFutur) % 2f == Math.Abs(decalage) % 2f)
            {
                addPoteauListe("ap200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
            }
            else
            {
                string montant = "ap" + (200f - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100).ToString();
                if (200f - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100 == 50)
                {
                    montant = "ap050";
                }

                addPoteauListe(montant, listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                newDecalageFutur = decalageFutur - hauteur;
            }

            setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");

            return newDecalageFutur;
        }

        /// <summary>
        /// Back-left corner (X1, Y2); the same rules as addPoteauAvantDroit.
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float newDecalageFutur = decalage;

            if (Math.Abs(decalageFutur) % 2f == Math.Abs(decalage) % 2f)
            {
                addPoteauListe("ap200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
            }
            else
            {
                string montant = "ap" + (200f - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100).ToString();
                if (200f - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100 == 50)
                {
                    montant = "ap050";
                }

                addPoteauListe(montant, listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                newDecalageFutur = decalageFutur - hauteur;
            }

            setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");

            return newDecalageFutur;
        }

        /// <summary>
        /// Back-right corner (X2, Y2); the same rules as the other corners, except for how the
        /// difference is taken.
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float newDecalageFutur = decalage;

            if (Math.Abs(decalageFutur) % 2f == Math.Abs(decalage) % 2f)
            {
                addPoteauListe("ap200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
            }
            else
            {
                // Here the difference of magnitudes is itself taken as an absolute value. Example:
                // |decalageFutur| 0.5 and |decalage| 1 give 200 - 50 = 150, so "ap150"; the other
                // three corners would compute 200 + 50 = 250 for the same input.
                string montant = "ap" + (200f - Math.Abs(Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100).ToString();
                if (200f - Math.Abs(Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100 == 50)
                {
                    montant = "ap050";
                }

                addPoteauListe(montant, listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                newDecalageFutur = decalageFutur - hauteur;
            }

            setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");

            return newDecalageFutur;
        }

        public override void majPoteau(int index)
        {
            // This level type has no starting offset for post updates, so the shared routine gets
            // 0.
            float decalageDepart = 0f;
            majPoteauOptionDepart(index, decalageDepart);
        }

        /// <summary>
        /// Chooses a floor bloc and anchor, then stores a new Plancher. When no usable bloc name is
        /// found, the method returns and the current plancher is left untouched.
        /// </summary>
        public void addPlancher(bool acces, bool porteeX)
        {
            bool pointeAuNord = false;
            string modele = null;
            PointInsert point;

            // For access floors, pointeAuNord is set when the level directly above or below is an
            // access level that is not inverse. Non-access floors always keep pointeAuNord false.
            if (acces)
            {
                INiveau nivSup = myMaille.getUpperNiveau(this);
                if (nivSup != null && nivSup.isAcces && !nivSup.isInverse)
                {
                    pointeAuNord = true;
                }

                INiveau nivInf = myMaille.getLowerNiveau(this);
                if (nivInf != null && nivInf.isAcces && !nivInf.isInverse)
                {
                    pointeAuNord = true;
                }

                if (porteeX)
                {
                    // Prefers the X-span access bloc. If only the plain access bloc exists,
                    // porteeX is cleared so both the anchor choice and the Plancher built below
                    // use the non-X layout.
                    if (myMaille.BlocAccesPortX != null)
                        modele = myMaille.BlocAccesPortX;
                    else if (myMaille.BlocAcces != null)
                    {
                        modele = myMaille.BlocAcces;
                        porteeX = false;
                    }
                }
                else
                {
                    if (myMaille.BlocAcces != null)
                    {
                        modele = myMaille.BlocAcces;
                    }
                }
            }
            else
            {
                if (porteeX)
                {
                    // Same fallback for ordinary floors: with no X-span bloc, the plain bloc is
                    // used and porteeX is turned off.
                    if (myMaille.BlocPlancherPortX != null)
                        modele = myMaille.BlocPlancherPortX;
                    else if (myMaille.BlocPlancher != null)
                    {
                        modele = myMaille.BlocPlancher;
                        porteeX = false;
                    }
                }
                else
                {
                    if (myMaille.BlocPlancher != null)
                    {
                        modele = myMaille.BlocPlancher;
                    }
                }
            }

            // Covers a null modele (no bloc set for the chosen case) as well as an empty name.
            if (String.IsNullOrEmpty(modele))
                return;

            point = new PointInsert();

            // Four anchor cases follow from pointeAuNord and porteeX; in three of them a bay
            // length of 0.5 or less picks a different corner. Example: pointeAuNord with porteeX
            // on a 2-long bay anchors at X1/Y2 at angle 270, while a 0.5-long bay anchors at X2/Y2
            // at angle 0.
            if (pointeAuNord && porteeX)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    point.X = myMaille.X2;
                    point.Y = myMaille.myFile.Y2;
                    point.Z = Z1;
                }
                else
                {
                    point.X = myMaille.X1;
                    point.Y = myMaille.myFile.Y2;
                    point.Z = Z1;
                    point.angle = 270;
                }

            }
            else if (pointeAuNord)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    point.X = myMaille.X1;
                    point.Y = myMaille.myFile.Y2;
                    point.Z = Z1;
                    point.angle = 270;
                }
                else
                {
                    point.X = myMaille.X2;
                    point.Y = myMaille.myFile.Y2;
                    point.Z = Z1;
                    point.angle = 180;
                }

            }
            else if (porteeX)
            {
                // X-span floor not facing north: anchored at X2/Y1 at angle 90 whatever the bay
                // length.
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.angle = 90;

            }
            else
            {
                // Plain floor: short bays (0.5 or less) use X2/Y1 at angle 90, longer ones use
                // X1/Y1 at angle 0.
                if (myMaille.longueur <= 0.5f)
                {
                    point.X = myMaille.X2;
                    point.Y = myMaille.myFile.Y1;
                    point.Z = Z1;
                    point.angle = 90;
                }
                else
                {
                    point.X = myMaille.X1;
                    point.Y = myMaille.myFile.Y1;
                    point.Z = Z1;
                }
            }

            // The final porteeX, which may have been cleared by the fallback, is the one stored
            // with the floor.
            plancher = new Plancher(point, modele, acces, pointeAuNord, porteeX);
        }

        public void rmPlancher()
        {
            plancher = null;
        }

        /// <summary>
        /// Adds guardrails on the open sides of a floored level and increments countNiv in every
        /// case, floor or not. Offsets go to the front/back rails (pair) and to the side rails
        /// (impair).
        /// </summary>
        public override void majGC(Plan myPlan, ref int countNiv, bool isGCInt, INiveau nivPrecedent)
        {
            if (this != null && isPlancher)
            {
                float decalageGCPair = 0f;
                float decalageGCImpair = 0f;

                INiveau nivBase = myMaille.getUpperNiveau(this);
                // Without a level above, both rail offsets equal hauteur (2 by default).
                if (nivBase == null)
                {
                    decalageGCPair = hauteur;
                    decalageGCImpair = hauteur;
                }
                else if (isAcces)
                {
                    // On an access level with isGC1m50, the 1.5 offset goes to the pair rails when
                    // the floor does not span X and to the impair rails when it does. Example:
                    // isGC1m50, isPorteeX false gives pair 1.5 and impair 0.
                    decalageGCPair = (myMaille.myFile.myStructure.isGC1m50 && !isPorteeX) ? 1.5f : 0f;
                    decalageGCImpair = (myMaille.myFile.myStructure.isGC1m50 && isPorteeX) ? 1.5f : 0f;
                }
                else if (!isAcces && myMaille.getUpperNiveau(this) != null && myMaille.getUpperNiveau(this).isAcces && this.Z1 > 0.7f)
                {
                    // A non-access level above 0.7 whose upper level is an access level gets the
                    // same 1.5 split. In the remaining cases both offsets stay 0.
                    decalageGCPair = (myMaille.myFile.myStructure.isGC1m50 && !isPorteeX) ? 1.5f : 0f;
                    decalageGCImpair = (myMaille.myFile.myStructure.isGC1m50 && isPorteeX) ? 1.5f : 0f;
                }

                NiveauBelrirel niveau = this;
                INiveau nivAfter = myMaille.getAfterNiveau(niveau);
                INiveau nivBefore = myMaille.getBeforeNiveau(niveau);
                INiveau nivPrev = myMaille.getPrevNiveau(niveau);
                INiveau nivNext = myMaille.getNextNiveau(niveau);

                if (nivAfter == null)
                {
                    // At the structure edge a rail is added with the interior flag only when a
                    // wall is on that side and isGCInt holds. With no wall, a rail with the
                    // exterior flag is added. A wall without isGCInt gets no rail.
                    if (myMaille.myFile.myStructure.isMurBottom && isGCInt)
                    {
                        niveau.addGardeCorpsExt(decalageGCPair, true);
                    }
                    else if (!myMaille.myFile.myStructure.isMurBottom)
                    {
                        niveau.addGardeCorpsExt(decalageGCPair, false);
                    }
                }
                else if (!nivAfter.isPlancher && !(nivAfter is NiveauEscalier4pAcierMI) && !(nivAfter is NiveauEscalier4pAcierMIHaut))
                {
                    // Next to another level a rail is needed only if that level has no floor and
                    // is not one of the two 4p steel stair types.
                    niveau.addGardeCorpsExt(decalageGCPair, false);
                }

                // Same edge rules for the before side, which gets the Int rail.
                if (nivBefore == null)
                {
                    if (myMaille.myFile.myStructure.isMurTop && isGCInt)
                    {
                        niveau.addGardeCorpsInt(decalageGCPair, true);
                    }
                    else if (!myMaille.myFile.myStructure.isMurTop)
                    {
                        niveau.addGardeCorpsInt(decalageGCPair, false);
                    }
                }
                else if (!nivBefore.isPlancher && !(nivBefore is NiveauEscalier4pAcierMI) && !(nivBefore is NiveauEscalier4pAcierMIHaut))
                {
                    niveau.addGardeCorpsInt(decalageGCPair, false);
                }

                // The prev and next sides carry the G and D rails and use the impair offset.
                if (nivPrev == null)
                {
                    if (myMaille.myFile.myStructure.isMurLeft && isGCInt)
                    {
                        niveau.addGardeCorpsG(decalageGCImpair, true);
                    }
                    else if (!myMaille.myFile.myStructure.isMurLeft)
                    {
                        niveau.addGardeCorpsG(decalageGCImpair, false);
                    }
                }
                else if (!nivPrev.isPlancher && !(nivPrev is NiveauEscalier4pAcierMI) && !(nivPrev is NiveauEscalier4pAcierMIHaut))
                {
                    niveau.addGardeCorpsG(decalageGCImpair, false);
                }

                if (nivNext == null)
                {
                    if (myMaille.myFile.myStructure.isMurRight && isGCInt)
                    {
                        niveau.addGardeCorpsD(decalageGCImpair, true);
                    }
                    else if (!myMaille.myFile.myStructure.isMurRight)
                    {
                        niveau.addGardeCorpsD(decalageGCImpair, false);
                    }
                }
                else if (!nivNext.isPlancher && !(nivNext is NiveauEscalier4pAcierMI) && !(nivNext is NiveauEscalier4pAcierMIHaut))
                {
                    niveau.addGardeCorpsD(decalageGCImpair, false);
                }
            }

            // Incremented even when the level has no floor, so callers count every level visited.
            countNiv++;
        }

        /// <summary>
        /// Places the Y2-edge rail anchored at X2 at angle 180, using the bay's X blocs.
        /// </summary>
        public void addGardeCorpsInt(float gcSup1m, bool isGcInt)
        {
            int verif = 0;
            PointInsert point = new PointInsert();

            if (verif == 0)
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 180;
            }
            else
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.Y;
            }

            // When the rail bloc for the requested kind (Int if isGcInt, Ext otherwise) is null or
            // empty, a GardeCorps made only of the moise and plinthe blocs is built, without
            // decalageGardeCorps. Otherwise the chosen rail bloc and the bay's offset are
            // included.
            if ((String.IsNullOrEmpty(myMaille.BlocGardeCorpsInt_X) && isGcInt) || (String.IsNullOrEmpty(myMaille.BlocGardeCorpsExt_X) && !isGcInt))
                gardeCorpsInt = new GardeCorps(point, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m);
            else
                if (isGcInt)
                gardeCorpsInt = new GardeCorps(point, myMaille.BlocGardeCorpsInt_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m, myMaille.decalageGardeCorps);
            else
                gardeCorpsInt = new GardeCorps(point, myMaille.BlocGardeCorpsExt_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m, myMaille.decalageGardeCorps);
        }

        public void rmGardeCorpsInt()
        {
            gardeCorpsInt = null;
        }

        /// <summary>
        /// Places the Y1-edge rail anchored at X1 at angle 0, with the same bloc choice as
        /// addGardeCorpsInt.
        /// </summary>
        public void addGardeCorpsExt(float gcSup1m, bool isGcInt)
        {
            int verif = 0;
            PointInsert point = new PointInsert();

            if (verif == 0)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.none;
            }
            else
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.Y;
            }

            if ((String.IsNullOrEmpty(myMaille.BlocGardeCorpsInt_X) && isGcInt) || (String.IsNullOrEmpty(myMaille.BlocGardeCorpsExt_X) && !isGcInt))
                gardeCorpsExt = new GardeCorps(point, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m);
            else
                if (isGcInt)
                gardeCorpsExt = new GardeCorps(point, myMaille.BlocGardeCorpsInt_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m, myMaille.decalageGardeCorps);
            else
                gardeCorpsExt = new GardeCorps(point, myMaille.BlocGardeCorpsExt_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m, myMaille.decalageGardeCorps);
        }

        public void rmGardeCorpsExt()
        {
            gardeCorpsExt = null;
        }

        /// <summary>
        /// Places the X1-side rail anchored at Y2 at angle 270. The blocs come from the file's Y
        /// set, but decalageGardeCorps is still taken from the bay.
        /// </summary>
        public void addGardeCorpsG(float gcSup1m, bool isGcInt)
        {
            int verif = 0;
            PointInsert point = new PointInsert();

            if (verif == 0)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 270;
            }
            else
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.Y;
            }


            // Same choice as for the X rails: a missing rail bloc of the requested kind falls back
            // to a moise-and-plinthe GardeCorps.
            if ((String.IsNullOrEmpty(myMaille.myFile.BlocGardeCorpsInt_Y) && isGcInt) || (String.IsNullOrEmpty(myMaille.myFile.BlocGardeCorpsExt_Y) && !isGcInt))
                gardeCorpsG = new GardeCorps(point, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m);
            else
                if (isGcInt)
                gardeCorpsG = new GardeCorps(point, myMaille.myFile.BlocGardeCorpsInt_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m, myMaille.decalageGardeCorps);
            else
                gardeCorpsG = new GardeCorps(point, myMaille.myFile.BlocGardeCorpsExt_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m, myMaille.decalageGardeCorps);
        }

        public void rmGardeCorpsG()
        {
            gardeCorpsG = null;
        }

        /// <summary>
        /// Places the X2-side rail anchored at Y1 at angle 90, using the file's Y blocs and the
        /// same fallback rule.
        /// </summary>
        public void addGardeCorpsD(float gcSup1m, bool isGcInt)
        {
            int verif = 0;
            PointInsert point = new PointInsert();

            if (verif == 0)
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 90;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.Y;
                point.angle = 270;
            }


            if ((String.IsNullOrEmpty(myMaille.myFile.BlocGardeCorpsInt_Y) && isGcInt) || (String.IsNullOrEmpty(myMaille.myFile.BlocGardeCorpsExt_Y) && !isGcInt))
                gardeCorpsD = new GardeCorps(point, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m);
            else
                if (isGcInt)
                gardeCorpsD = new GardeCorps(point, myMaille.myFile.BlocGardeCorpsInt_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m, myMaille.decalageGardeCorps);
            else
                gardeCorpsD = new GardeCorps(point, myMaille.myFile.BlocGardeCorpsExt_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m, myMaille.decalageGardeCorps);
        }

        public void rmGardeCorpsD()
        {
            gardeCorpsD = null;
        }

        /// <summary>
        /// Writes a moise straight to the plan 1.5 above Z1 rather than storing a component.
        /// isHorizontal picks the Y bloc at X1/Y1 rotated 90; otherwise it picks the X bloc at
        /// X1/Y2 at 0.
        /// </summary>
        public void addMoiseGCMailleCoteEsc10p(Plan myPlan, bool isHorizontal)
        {
            if (isHorizontal)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 1.5f, 90f);
            }
            else
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1.5f, 0f);
            }
        }

        /// <summary>
        /// Like addMoiseGCMailleCoteEsc10p but with other anchors: X2/Y1 for the Y bloc, X1/Y1 for
        /// the X bloc.
        /// </summary>
        public void addMoiseGCMailleEntreeEsc10p(Plan myPlan, bool isHorizontal)
        {
            if (isHorizontal)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1.5f, 90f);
            }
            else
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1.5f, 0f);
            }
        }

        /// <summary>
        /// Console requests have no effect on this level; this and the other console add and rm
        /// overrides do nothing.
        /// </summary>
        public override void addConsoleExt(ParamConsole paramConsole)
        {

        }

        public override void addConsoleInt(ParamConsole paramConsole)
        {

        }

        public override void addConsoleG(ParamConsole paramConsole)
        {

        }

        public override void addConsoleD(ParamConsole paramConsole)
        {

        }

        public override void rmConsoleExt()
        {

        }

        public override void rmConsoleInt()
        {

        }

        public override void rmConsoleG()
        {

        }

        public override void rmConsoleD()
        {

        }

        /// <summary>
        /// Places the X1-side Amarrage at the front corner, 0.2 below the level's top Z2, at angle
        /// 90. isLong selects the long or short Y bloc.
        /// </summary>
        public override void addAmarrageG(bool isLong)
        {
            PointInsert point = new PointInsert();
            point.X = myMaille.X1;
            point.Y = myMaille.myFile.Y1;
            point.Z = Z2 - 0.2f;
            point.angle = 90;
            if (isLong)
                amarrageG = new Amarrage(point, myMaille.myFile.BlocAmarrageLong_Y, true);
            else
                amarrageG = new Amarrage(point, myMaille.myFile.BlocAmarrageCourt_Y, true);
        }

        /// <summary>
        /// Same as addAmarrageG on the X2 side, at angle 270.
        /// </summary>
        public override void addAmarrageD(bool isLong)
        {
            PointInsert point = new PointInsert();
            point.X = myMaille.X2;
            point.Y = myMaille.myFile.Y1;
            point.Z = Z2 - 0.2f;
            point.angle = 270;
            if (isLong)
                amarrageD = new Amarrage(point, myMaille.myFile.BlocAmarrageLong_Y, true);
            else
                amarrageD = new Amarrage(point, myMaille.myFile.BlocAmarrageCourt_Y, true);
        }

        public override void rmAmarrageG()
        {
            amarrageG = null;
        }

        public override void rmAmarrageD()
        {
            amarrageD = null;
        }

        /// <summary>
        /// Draw order: plain ledgers first, then the optional 1 m ledgers, then each stored
        /// component whose flag is set, then the posts.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            bool bDxf = myPlan.ecrireDxf != null;

            // tracerMoisePlancherX and tracerMoisePlancherY both update isRenforcee. The X pass
            // changes it only when isPorteeX is true and the Y pass only when it is false, so each
            // pass settles one case.
            tracerMoisePlancherX(myPlan);
            tracerMoisePlancherY(myPlan);
            tracerDemiMoisePlancher(myPlan);

            // The 1 m ledgers are drawn only when the structure enables them and a level exists
            // above this one.
            if (myMaille.myFile.myStructure.isMoise1m)
            {
                if (myMaille.getUpperNiveau(this) != null)
                {
                    tracerMoise1mX(myPlan);
                    tracerMoise1mY(myPlan);
                }
            }

            if (isPlancher)
                plancher.tracer(myPlan);

            if (isGardeCorpsExt)
                gardeCorpsExt.tracer(myPlan);

            if (isGardeCorpsInt)
                gardeCorpsInt.tracer(myPlan);

            if (isGardeCorpsG)
                gardeCorpsG.tracer(myPlan);

            if (isGardeCorpsD)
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

            // Posts are drawn last, after every level component has been written.
            tracerPoteau(myPlan);
        }

        /// <summary>
        /// Adds ledgers one level height (Z1 + 2) up around a bay beside or at the entrance of a
        /// stair, but only when the level above is a NiveauVide. A null upper level fails the type
        /// test, so nothing is drawn.
        /// </summary>
        private void tracerDemiMoisePlancher(Plan myPlan)
        {
            if (myMaille.isMailleCoteEsc || myMaille.isMailleEntreeEsc)
            {
                if (myMaille.getUpperNiveau(this) is NiveauVide)
                {
                    // Each flag tests one neighbouring bay for a stair. Only the first true flag,
                    // in the order avantEsc, apresEsc, gaucheEsc, droiteEsc, is acted on.
                    bool avantEsc = (myMaille.myFile.getPrevMaille(myMaille) != null && myMaille.myFile.getPrevMaille(myMaille).isEscalier);
                    bool apresEsc = (myMaille.myFile.getNextMaille(myMaille) != null && myMaille.myFile.getNextMaille(myMaille).isEscalier);
                    bool gaucheEsc = (myMaille.myFile.getAfterMaille(myMaille) != null && myMaille.myFile.getAfterMaille(myMaille).isEscalier);
                    bool droiteEsc = (myMaille.myFile.getBeforeMaille(myMaille) != null && myMaille.myFile.getBeforeMaille(myMaille).isEscalier);

                    // Within the chosen case, a ledger goes on each listed side whose neighbouring
                    // level is missing or a NiveauVide. Sides next to a real level get nothing.
                    if (avantEsc)
                    {
                        if (myMaille.getNextNiveau(this) == null || myMaille.getNextNiveau(this) is NiveauVide)
                        {
                            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, (Z1 + 2f), 90);
                        }
                        if (myMaille.getBeforeNiveau(this) == null || myMaille.getBeforeNiveau(this) is NiveauVide)
                        {
                            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X2, myMaille.myFile.Y2, (Z1 + 2f), 180);
                        }
                        if (myMaille.getAfterNiveau(this) == null || myMaille.getAfterNiveau(this) is NiveauVide)
                        {
                            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X2, myMaille.myFile.Y1, (Z1 + 2f), 180);
                        }
                    }
                    else if (apresEsc)
                    {
                        if (myMaille.getPrevNiveau(this) == null || myMaille.getPrevNiveau(this) is NiveauVide)
                        {
                            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, (Z1 + 2f), 90);
                        }
                        if (myMaille.getBeforeNiveau(this) == null || myMaille.getBeforeNiveau(this) is NiveauVide)
                        {
                            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, (Z1 + 2f), 0);
                        }
                        if (myMaille.getAfterNiveau(this) == null || myMaille.getAfterNiveau(this) is NiveauVide)
                        {
                            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, (Z1 + 2f), 0);
                        }
                    }
                    else if (gaucheEsc)
                    {
                        if (myMaille.getBeforeNiveau(this) == null || myMaille.getBeforeNiveau(this) is NiveauVide)
                        {
                            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, (Z1 + 2f), 0);
                        }
                        if (myMaille.getPrevNiveau(this) == null || myMaille.getPrevNiveau(this) is NiveauVide)
                        {
                            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y2, (Z1 + 2f), 90);
                        }
                        if (myMaille.getNextNiveau(this) == null || myMaille.getNextNiveau(this) is NiveauVide)
                        {
                            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y2, (Z1 + 2f), 90);
                        }
                    }
                    else if (droiteEsc)
                    {
                        if (myMaille.getAfterNiveau(this) == null || myMaille.getAfterNiveau(this) is NiveauVide)
                        {
                            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, (Z1 + 2f), 0);
                        }
                        if (myMaille.getPrevNiveau(this) == null || myMaille.getPrevNiveau(this) is NiveauVide)
                        {
                            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, (Z1 + 2f), 270);
                        }
                        if (myMaille.getNextNiveau(this) == null || myMaille.getNextNiveau(this) is NiveauVide)
                        {
                            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, (Z1 + 2f), 270);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Draws the X-direction floor ledgers at Z1: the front one at Y1 and, when the before side
        /// is open, the back one at Y2. It skips both when the level is floored over a
        /// NiveauPoutreCrab whose decalagePoutreX is 2.
        /// </summary>
        private void tracerMoisePlancherX(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2f)
                return;

            bool isRenforcement = false;
            INiveau nivAfter = myMaille.getAfterNiveau(this);

            // A floored bay of at least 2 by 2 spanning X takes the reinforced bloc and marks
            // itself isRenforcee. Example: longueur 2, largeur 2.5, isPorteeX gives BlocMoiseR_X.
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX && isPlancher)
            {
                isRenforcement = true;
                isRenforcee = true;
            }
            else if (nivAfter != null && nivAfter.isRenforcee && nivAfter.isPorteeX)
            {
                // The front ledger is also reinforced when the after-side level is reinforced and
                // spans X. This level's own mark is then cleared if it spans X, so the
                // reinforcement is not passed on further.
                isRenforcement = true;
                if (isPorteeX)
                {
                    isRenforcee = false;
                }
            }
            else
            {
                isRenforcement = false;
                if (isPorteeX)
                {
                    isRenforcee = false;
                }
            }

            // The front ledger is skipped next to a 10p steel stair.
            if (nivAfter == null || !(nivAfter is NiveauEscalier10pAcier) || !(myMaille.longueur < myMaille.myFile.largeur))
            {
                if (!(nivAfter is NiveauEscalier10pAcier) && !(nivAfter is NiveauEscalier10pAcierHaut))
                {
                    // isRenforcement applies only to this front ledger; the back ledger below uses
                    // isRenforcee.
                    myPlan.AddEntity(isRenforcement ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1, 0);
                }
            }

            INiveau nivBefore = myMaille.getBeforeNiveau(this);
            // The back ledger is drawn only toward no level, a NiveauMur, a NiveauVide or a
            // NiveauPoutreCrab. It is reinforced when this level stays marked and spans X.
            if (nivBefore == null || nivBefore is NiveauMur || nivBefore is NiveauVide || nivBefore is NiveauPoutreCrab)
            {
                if (!(nivBefore is NiveauEscalier10pAcier))
                    if (!(nivBefore is NiveauEscalier10pAcierHaut))
                        myPlan.AddEntity((isRenforcee && isPorteeX) ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1, 0);
            }
        }

        /// <summary>
        /// The Y-direction counterpart of tracerMoisePlancherX: prev and next take the place of
        /// after and before, the file's Y blocs are used at angle 90, and the early return checks
        /// decalagePoutreY.
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2f)
                return;

            bool isRenforcement = false;
            INiveau nivPrev = myMaille.getPrevNiveau(this);

            // Reinforcement here needs a floor that does not span X, so it never sets isRenforcee
            // for the cases the X pass handles.
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && !isPorteeX && isPlancher)
            {
                isRenforcement = true;
                isRenforcee = true;
            }
            else if (nivPrev != null && nivPrev.isRenforcee && !nivPrev.isPorteeX)
            {
                isRenforcement = true;
                if (!isPorteeX)
                {
                    isRenforcee = false;
                }
            }
            else
            {
                isRenforcement = false;
                if (!isPorteeX)
                {
                    isRenforcee = false;
                }
            }

            // The ledger at X1 is left out next to either 10p steel stair type on the prev side.
            // It is reinforced under the same rules as the X pass.
            INiveau nivPrev2 = myMaille.getPrevNiveau(this);
            if (nivPrev2 == null || !(nivPrev2 is NiveauEscalier10pAcier) || !(myMaille.longueur > myMaille.myFile.largeur))
            {
                if (!(nivPrev2 is NiveauEscalier10pAcier))
                    if (!(nivPrev2 is NiveauEscalier10pAcierHaut))
                        myPlan.AddEntity(isRenforcement ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1, 90);
            }

            INiveau nivNext = myMaille.getNextNiveau(this);
            // The X2 ledger is drawn only toward no level, a NiveauMur, a NiveauVide or a
            // NiveauPoutreCrab, and is reinforced when the level is marked and does not span X.
            if (nivNext == null || nivNext is NiveauMur || nivNext is NiveauVide || nivNext is NiveauPoutreCrab)
            {
                if (!(nivNext is NiveauEscalier10pAcier))
                    if (!(nivNext is NiveauEscalier10pAcierHaut))
                        myPlan.AddEntity((isRenforcee && !isPorteeX) ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1, 90);
            }
        }

        /// <summary>
        /// Adds the X ledgers 1 above Z1, with the same NiveauPoutreCrab early return as the floor
        /// ledgers.
        /// </summary>
        private void tracerMoise1mX(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2f)
                return;

            // The front 1 m ledger is drawn only when there is no exterior guardrail on that edge.
            if (!isGardeCorpsExt)
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1, 0);
            }

            // The back one also needs no interior guardrail and an open before side: no level, a
            // NiveauMur, a NiveauVide or a NiveauPoutreCrab.
            if (!isGardeCorpsInt)
            {
                INiveau nivBefore = myMaille.getBeforeNiveau(this);
                if (nivBefore == null || nivBefore is NiveauMur || nivBefore is NiveauVide || nivBefore is NiveauPoutreCrab)
                {
                    myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1, 0);
                }
            }
        }

        /// <summary>
        /// Y-direction 1 m ledgers, gated by the G and D guardrails and the next-side neighbour in
        /// the same way.
        /// </summary>
        private void tracerMoise1mY(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2f)
                return;

            if (!isGardeCorpsG)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 1, 90);
            }

            if (!isGardeCorpsD)
            {
                INiveau nivNext = myMaille.getNextNiveau(this);
                if (nivNext == null || nivNext is NiveauMur || nivNext is NiveauVide || nivNext is NiveauPoutreCrab)
                {
                    myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1, 90);
                }
            }
        }

        /// <summary>
        /// Returns a new NiveauBelrirel filled by the base copy routine. The constructor sets
        /// hauteur to 2 first, and the copy then applies this level's values over it.
        /// </summary>
        public override INiveau copier()
        {
            NiveauBelrirel niveau = new NiveauBelrirel();
            base.copierINiv(niveau);
            return niveau;
        }
    }
}
