/*
 * Models a beam level inside its maille. The level carries an optional X beam and an optional Y
 * beam, each picked by a code and raised above Z1 by its own offset, and the code turns them into
 * drawn entities, short post pieces and beam loads on the corner post lists. Code 1 picks a
 * catalogue beam named "25p" plus the summed length of two neighbouring mailles in centimetres,
 * and code 2 picks moises instead. The four addPoteau methods stack short posts at a corner only
 * when that corner is free on both of its sides, and return the offset the caller carries on.
 * calculerDescentePoteaux reads the same codes and neighbours to spread beam weights, and copier
 * carries the codes and offsets into a new level.
 */
using Noemi.Metier;
using Noemi.Metier.Volume.ParamInterface;
using System.Linq;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Z1, hauteur, myMaille, the listePetitsPoteaux lists and the deck and tie members used below
    /// are inherited through NiveauCrab; this class adds only the beam codes and offsets.
    /// </summary>
    public class NiveauPoutreCrab : NiveauCrab
    {
        public Amarrage amarrage;
        /// <summary>
        /// Beam code along X: 0 none, 1 a catalogue beam spanning this maille and the next level's
        /// maille, 2 a moise traverse; any other value draws nothing and sets no X load.
        /// </summary>
        public int idPoutreX = 0;
        /// <summary>
        /// Height of the X beam above Z1, read through ZPoutreX; tracerMoisesTraverseX tests for
        /// exactly 2.
        /// </summary>
        public float decalagePoutreX = 0;
        /// <summary>
        /// Same codes along Y, but a Y beam (1) is drawn only when idPoutreX is not 2, and Y moises
        /// (2) only when idPoutreX is 0.
        /// </summary>
        public int idPoutreY = 0;
        public float decalagePoutreY = 0;

        /// <summary>
        /// Leaves hauteur to the base constructor; only the parameterless constructor sets it to
        /// 2.0.
        /// </summary>
        public NiveauPoutreCrab(IMultidirectionnel niv)
            : base(niv)
        {
        }

        /// <summary>
        /// All four staircase landing guardrail flags are fixed to false for this level.
        /// </summary>
        public bool isGardeCorpsEscPalierBasG => false;
        public bool isGardeCorpsEscPalierBasD => false;
        public bool isGardeCorpsEscPalierHautG => false;
        public bool isGardeCorpsEscPalierHautD => false;
        /// <summary>
        /// Puts the weight of the chosen beams on the corner post lists, then passes every corner
        /// on to the adjacent mailles. Each divisor starts at 1, so a post with an empty level on
        /// that side carries the full weight, and drops to 2 when a neighbour shares it.
        /// </summary>
        public override void calculerDescentePoteaux(Plan myPlan)
        {
            CollectionPiece catalogue = myMaille.myFile.myStructure.catalogue;
            int div_av = 1;
            int div_ar = 1;
            int div_d = 1;
            int div_g = 1;
            // Prev and Next are the left and right neighbours, which halve the loads set by the Y
            // beam on the left and right posts they share.
            if (!(myMaille.getPrevNiveau(this) is NiveauVide))
            {
                div_g = 2;
            }
            if (!(myMaille.getNextNiveau(this) is NiveauVide))
            {
                div_d = 2;
            }
            // Before and After are the neighbours on the rear and front sides, and halve the X
            // beam load on the rear and front posts.
            if (!(myMaille.getBeforeNiveau(this) is NiveauVide))
            {
                div_ar = 2;
            }
            if (!(myMaille.getAfterNiveau(this) is NiveauVide))
            {
                div_av = 2;
            }
            // Accumulator reused for the Y beam further down; it only ever receives one catalogue
            // weight per block.
            float charge_poutreX = 0;
            if (idPoutreX == 1)
            {
                // Code 1 spans this maille and the next level's maille: lengths 2.5 and 2.5 give
                // 5.0, name "25p500". A name the catalogue lacks leaves the weight 0, and 0 is
                // still written to the posts.
                float longPoutre = myMaille.longueur + myMaille.getNextNiveau(this).myMaille.longueur;
                string nomPoutre = "25p" + (longPoutre * 100).ToString();
                om_Piece Poutre = catalogue.TrouverDXF(nomPoutre);
                if (Poutre != null)
                {
                    charge_poutreX += (float)Poutre.Poids;
                }
                // Code 1 loads only the left posts; with div_av 2 and a 40 weight, the front-left
                // list gets 20.
                listePetitsPoteauxAvantGauche.descenteDeCharge.chargePoutre = charge_poutreX / div_av;
                listePetitsPoteauxArriereGauche.descenteDeCharge.chargePoutre = charge_poutreX / div_ar;
            }
            else if (idPoutreX == 2)
            {
                // Code 2 spans toward the previous level's maille and loads the right posts
                // instead, although tracerPoutre draws moises for this code.
                float longPoutre = myMaille.longueur + myMaille.getPrevNiveau(this).myMaille.longueur;
                string nomPoutre = "25p" + (longPoutre * 100).ToString();
                om_Piece Poutre = catalogue.TrouverDXF(nomPoutre);
                if (Poutre != null)
                {
                    charge_poutreX += (float)Poutre.Poids;
                }
                listePetitsPoteauxAvantDroit.descenteDeCharge.chargePoutre = charge_poutreX / div_av;
                listePetitsPoteauxArriereDroit.descenteDeCharge.chargePoutre = charge_poutreX / div_ar;
            }
            // Reset so the Y weight is not added on top of the X weight.
            charge_poutreX = 0;
            // These assignments replace any chargePoutre the X block stored on the same list: with
            // both codes 1, the front-left list ends with the Y weight over div_g and keeps no X
            // share.
            if (idPoutreY == 1 && idPoutreX != 2)
            {
                // The Y length sums this file's width and the width of the file holding the level
                // before, so 1.0 and 1.5 give "25p250".
                float longPoutre = myMaille.myFile.largeur + myMaille.getBeforeNiveau(this).myMaille.myFile.largeur;
                string nomPoutre = "25p" + (longPoutre * 100).ToString();
                om_Piece Poutre = catalogue.TrouverDXF(nomPoutre);
                if (Poutre != null)
                {
                    charge_poutreX += (float)Poutre.Poids;
                }
                listePetitsPoteauxAvantDroit.descenteDeCharge.chargePoutre = charge_poutreX / div_d;
                listePetitsPoteauxAvantGauche.descenteDeCharge.chargePoutre = charge_poutreX / div_g;
            }
            // Code 2 along Y uses the After neighbour's file width and loads the rear posts.
            if (idPoutreY == 2 && idPoutreX != 2)
            {
                float longPoutre = myMaille.myFile.largeur + myMaille.getAfterNiveau(this).myMaille.myFile.largeur;
                string nomPoutre = "25p" + (longPoutre * 100).ToString();
                om_Piece Poutre = catalogue.TrouverDXF(nomPoutre);
                if (Poutre != null)
                {
                    charge_poutreX += (float)Poutre.Poids;
                }
                listePetitsPoteauxArriereGauche.descenteDeCharge.chargePoutre = charge_poutreX / div_g;
                listePetitsPoteauxArriereDroit.descenteDeCharge.chargePoutre = charge_poutreX / div_d;
            }
            // Runs for every corner whatever the codes, so neighbours see these lists even when no
            // load was set.
            setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
            setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
            setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
        }
        /// <summary>
        /// Adds the short posts under the front-left corner (X1, Y1) and returns the offset to
        /// carry on: 0.25 or 1.25 when a post is added, else the incoming decalage. When both
        /// directions apply, the Y branch runs last and its value wins.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float tempDecalage = decalage;
            // The left side counts as an edge when there is no previous maille, that maille is
            // empty, or the level beside this one is a NiveauVide.
            bool isFirst = myMaille.myFile.getPrevMaille(myMaille) == null || myMaille.myFile.getPrevMaille(myMaille).isVide || (myMaille.getPrevNiveau(this) is NiveauVide);
            bool isLast = myMaille.myFile.getAfterMaille(myMaille) == null || myMaille.myFile.getAfterMaille(myMaille).isVide || (myMaille.getAfterNiveau(this) is NiveauVide);
            // A side is free when it is an edge or the neighbouring maille holds an empty crossing
            // level.
            bool avantLibreNom = isLast || myMaille.myFile.getAfterMaille(myMaille).contientNivVideFranchissement();
            bool gaucheLibreNom = isFirst || myMaille.myFile.getPrevMaille(myMaille).contientNivVideFranchissement();
            // With decalageFutur 0, nothing is added while this level is second to last in its
            // maille; any nonzero decalageFutur lifts that limit.
            if (avantLibreNom && gaucheLibreNom && (decalageFutur != 0 || (decalageFutur == 0 && myMaille.niveaux.IndexOf(this) != myMaille.niveaux.Count() - 2)))
            {
                if (myMaille.isDegagementX)
                {
                    tempDecalage = 0.25f;
                    // ZPoutreX is Z1 + decalagePoutreX, so the length is (2 - decalagePoutreX +
                    // hauteurCouvreur) × 100: offset 0.5 with no covering height gives "25m150".
                    string nPoteau1 = "25m" + (((Z1 + 2.0f) - ZPoutreX + myMaille.myFile.myStructure.hauteurCouvreur) * 100.0f).ToString();
                    // On the first side, or on the last side of a structure with isGCInt, the post
                    // grows by 1.0 and the returned offset becomes 1.25; offset 1.5 there gives
                    // "25m150" again.
                    if (isFirst || (isLast && myMaille.myFile.myStructure.isGCInt))
                    {
                        tempDecalage = 1.25f;
                        nPoteau1 = "25m" + (((Z1 + 2.0f) - ZPoutreX + 1f + myMaille.myFile.myStructure.hauteurCouvreur) * 100.0f).ToString();
                    }
                    // A 150 post is built from two pieces stacked end to end: 100 from ZPoutreX +
                    // 0.25 to + 1.25, then 50 from there.
                    if (nPoteau1 == "25m150")
                    {
                        addPoteauListe("25m50", listePetitsPoteauxAvantGauche, ZPoutreX + 1.25f, myMaille.X1, myMaille.myFile.Y1);
                        addPoteauListe("25m100", listePetitsPoteauxAvantGauche, ZPoutreX + 0.25f, myMaille.X1, myMaille.myFile.Y1);
                    }
                    else if (nPoteau1 == "25m250")
                    {
                        // A 250 post becomes 200 from + 0.25 and 50 from + 2.25.
                        addPoteauListe("25m50", listePetitsPoteauxAvantGauche, ZPoutreX + 2.25f, myMaille.X1, myMaille.myFile.Y1);
                        addPoteauListe("25m200", listePetitsPoteauxAvantGauche, ZPoutreX + 0.25f, myMaille.X1, myMaille.myFile.Y1);
                    }
                    else
                    {
                        addPoteauListe(nPoteau1, listePetitsPoteauxAvantGauche, ZPoutreX + 0.25f, myMaille.X1, myMaille.myFile.Y1);
                    }
                }
                // The Y branch lengthens on either edge, without the isGCInt condition the X
                // branch needs on the last side.
                if (myMaille.isDegagementY)
                {
                    tempDecalage = 0.25f;
                    string nPoteau2 = "25m" + (((Z1 + 2.0f) - ZPoutreY + myMaille.myFile.myStructure.hauteurCouvreur) * 100.0f).ToString();
                    if (isFirst || isLast)
                    {
                        tempDecalage = 1.25f;
                        nPoteau2 = "25m" + (((Z1 + 2.0f) - ZPoutreY + 1f + myMaille.myFile.myStructure.hauteurCouvreur) * 100.0f).ToString();
                    }
                    if (nPoteau2 == "25m150")
                    {
                        addPoteauListe("25m50", listePetitsPoteauxAvantGauche, ZPoutreY + 1.25f, myMaille.X1, myMaille.myFile.Y1);
                        addPoteauListe("25m100", listePetitsPoteauxAvantGauche, ZPoutreY + 0.25f, myMaille.X1, myMaille.myFile.Y1);
                    }
                    else if (nPoteau2 == "25m250")
                    {
                        addPoteauListe("25m50", listePetitsPoteauxAvantGauche, ZPoutreY + 2.25f, myMaille.X1, myMaille.myFile.Y1);
                        addPoteauListe("25m200", listePetitsPoteauxAvantGauche, ZPoutreY + 0.25f, myMaille.X1, myMaille.myFile.Y1);
                    }
                    else
                    {
                        addPoteauListe(nPoteau2, listePetitsPoteauxAvantGauche, ZPoutreY + 0.25f, myMaille.X1, myMaille.myFile.Y1);
                    }
                }
                // Passes the updated corner to the adjacent mailles only when posts may have been
                // added.
                setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
            }
            return tempDecalage;
        }

        /// <summary>
        /// Mirror of the front-left method at X2, Y1, with the right side judged through the Next
        /// maille and level.
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float tempDecalage = decalage;

            bool isFirst = myMaille.myFile.getNextMaille(myMaille) == null || myMaille.myFile.getNextMaille(myMaille).isVide || (myMaille.getNextNiveau(this) is NiveauVide);
            bool isLast = myMaille.myFile.getAfterMaille(myMaille) == null || myMaille.myFile.getAfterMaille(myMaille).isVide || (myMaille.getAfterNiveau(this) is NiveauVide);
            bool avantLibreNom = isLast || myMaille.myFile.getAfterMaille(myMaille).contientNivVideFranchissement();
            bool droiteLibreNom = isFirst || myMaille.myFile.getNextMaille(myMaille).contientNivVideFranchissement();
            // Same test as the front-left method, split into two nested conditions.
            if (avantLibreNom && droiteLibreNom)
            {
                if (decalageFutur != 0 || (decalageFutur == 0 && myMaille.niveaux.IndexOf(this) != myMaille.niveaux.Count() - 2))
                {
                    if (myMaille.isDegagementX)
                    {
                        tempDecalage = 0.25f;
                        string nPoteau1 = "25m" + (((Z1 + 2.0f) - ZPoutreX + myMaille.myFile.myStructure.hauteurCouvreur) * 100.0f).ToString();
                        if (isFirst || (isLast && myMaille.myFile.myStructure.isGCInt))
                        {
                            tempDecalage = 1.25f;
                            nPoteau1 = "25m" + (((Z1 + 2.0f) - ZPoutreX + 1f + myMaille.myFile.myStructure.hauteurCouvreur) * 100.0f).ToString();
                        }
                        if (nPoteau1 == "25m150")
                        {
                            addPoteauListe("25m50", listePetitsPoteauxAvantDroit, ZPoutreX + 1.25f, myMaille.X2, myMaille.myFile.Y1);
                            addPoteauListe("25m100", listePetitsPoteauxAvantDroit, ZPoutreX + 0.25f, myMaille.X2, myMaille.myFile.Y1);
                        }
                        else if (nPoteau1 == "25m250")
                        {
                            addPoteauListe("25m50", listePetitsPoteauxAvantDroit, ZPoutreX + 2.25f, myMaille.X2, myMaille.myFile.Y1);
                            addPoteauListe("25m200", listePetitsPoteauxAvantDroit, ZPoutreX + 0.25f, myMaille.X2, myMaille.myFile.Y1);
                        }
                        else
                        {
                            addPoteauListe(nPoteau1, listePetitsPoteauxAvantDroit, ZPoutreX + 0.25f, myMaille.X2, myMaille.myFile.Y1);
                        }
                    }
                    if (myMaille.isDegagementY)
                    {
                        tempDecalage = 0.25f;
                        string nPoteau2 = "25m" + (((Z1 + 2.0f) - ZPoutreY + myMaille.myFile.myStructure.hauteurCouvreur) * 100.0f).ToString();
                        if (isFirst || isLast)
                        {
                            tempDecalage = 1.25f;
                            nPoteau2 = "25m" + (((Z1 + 2.0f) - ZPoutreY + 1f + myMaille.myFile.myStructure.hauteurCouvreur) * 100.0f).ToString();
                        }
                        if (nPoteau2 == "25m150")
                        {
                            addPoteauListe("25m50", listePetitsPoteauxAvantDroit, ZPoutreY + 1.25f, myMaille.X2, myMaille.myFile.Y1);
                            addPoteauListe("25m100", listePetitsPoteauxAvantDroit, ZPoutreY + 0.25f, myMaille.X2, myMaille.myFile.Y1);
                        }
                        else if (nPoteau2 == "25m250")
                        {
                            addPoteauListe("25m50", listePetitsPoteauxAvantDroit, ZPoutreY + 2.25f, myMaille.X2, myMaille.myFile.Y1);
                            addPoteauListe("25m200", listePetitsPoteauxAvantDroit, ZPoutreY + 0.25f, myMaille.X2, myMaille.myFile.Y1);
                        }
                        else
                        {
                            addPoteauListe(nPoteau2, listePetitsPoteauxAvantDroit, ZPoutreY + 0.25f, myMaille.X2, myMaille.myFile.Y1);
                        }
                    }
                    setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
                }
            }
            return tempDecalage;
        }

        /// <summary>
        /// Rear-left corner at X1, Y2, with the rear side judged through the Before maille and
        /// level. Rear post names leave out hauteurCouvreur and have no 250 split, so "25m250" is
        /// added as a single piece here.
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float tempDecalage = decalage;
            bool isFirst = myMaille.myFile.getPrevMaille(myMaille) == null || myMaille.myFile.getPrevMaille(myMaille).isVide || (myMaille.getPrevNiveau(this) is NiveauVide);
            bool isLast = myMaille.myFile.getBeforeMaille(myMaille) == null || myMaille.myFile.getBeforeMaille(myMaille).isVide || (myMaille.getBeforeNiveau(this) is NiveauVide);
            bool arriereLibreNom = isLast || myMaille.myFile.getBeforeMaille(myMaille).contientNivVideFranchissement();
            bool gaucheLibreNom = isFirst || myMaille.myFile.getPrevMaille(myMaille).contientNivVideFranchissement();
            if (arriereLibreNom && gaucheLibreNom)
            {
                if (decalageFutur != 0 || (decalageFutur == 0 && myMaille.niveaux.IndexOf(this) != myMaille.niveaux.Count() - 2))
                {
                    if (myMaille.isDegagementX)
                    {
                        tempDecalage = 0.25f;
                        // Offset 0.5 gives "25m150" here whatever the covering height.
                        string nPoteau1 = "25m" + (((Z1 + 2.0f) - ZPoutreX) * 100.0f).ToString();
                        if (isFirst || (isLast && myMaille.myFile.myStructure.isGCInt))
                        {
                            tempDecalage = 1.25f;
                            nPoteau1 = "25m" + (((Z1 + 2.0f) - ZPoutreX + 1f) * 100.0f).ToString();
                        }
                        if (nPoteau1 == "25m150")
                        {
                            addPoteauListe("25m50", listePetitsPoteauxArriereGauche, ZPoutreX + 1.25f, myMaille.X1, myMaille.myFile.Y2);
                            addPoteauListe("25m100", listePetitsPoteauxArriereGauche, ZPoutreX + 0.25f, myMaille.X1, myMaille.myFile.Y2);
                        }
                        else
                        {
                            addPoteauListe(nPoteau1, listePetitsPoteauxArriereGauche, ZPoutreX + 0.25f, myMaille.X1, myMaille.myFile.Y2);
                        }
                    }
                    if (myMaille.isDegagementY)
                    {
                        tempDecalage = 0.25f;
                        string nPoteau2 = "25m" + (((Z1 + 2.0f) - ZPoutreY) * 100.0f).ToString();
                        if (isFirst || isLast)
                        {
                            tempDecalage = 1.25f;
                            nPoteau2 = "25m" + (((Z1 + 2.0f) - ZPoutreY + 1f) * 100.0f).ToString();
                        }
                        if (nPoteau2 == "25m150")
                        {
                            addPoteauListe("25m50", listePetitsPoteauxArriereGauche, ZPoutreY + 1.25f, myMaille.X1, myMaille.myFile.Y2);
                            addPoteauListe("25m100", listePetitsPoteauxArriereGauche, ZPoutreY + 0.25f, myMaille.X1, myMaille.myFile.Y2);
                        }
                        else
                        {
                            addPoteauListe(nPoteau2, listePetitsPoteauxArriereGauche, ZPoutreY + 0.25f, myMaille.X1, myMaille.myFile.Y2);
                        }
                    }
                    setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
                }
            }
            return tempDecalage;
        }

        /// <summary>
        /// Rear-right corner at X2, Y2, combining the Next side with the Before side; otherwise
        /// identical to the rear-left method.
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float tempDecalage = decalage;
            bool isFirst = myMaille.myFile.getNextMaille(myMaille) == null || myMaille.myFile.getNextMaille(myMaille).isVide || (myMaille.getNextNiveau(this) is NiveauVide);
            bool isLast = myMaille.myFile.getBeforeMaille(myMaille) == null || myMaille.myFile.getBeforeMaille(myMaille).isVide || (myMaille.getBeforeNiveau(this) is NiveauVide);
            bool arriereLibreNom = isLast || myMaille.myFile.getBeforeMaille(myMaille).contientNivVideFranchissement();
            bool droiteLibreNom = isFirst || myMaille.myFile.getNextMaille(myMaille).contientNivVideFranchissement();
            if (arriereLibreNom && droiteLibreNom)
            {
                if (decalageFutur != 0 || (decalageFutur == 0 && myMaille.niveaux.IndexOf(this) != myMaille.niveaux.Count() - 2))
                {
                    if (myMaille.isDegagementX)
                    {
                        tempDecalage = 0.25f;
                        string nPoteau1 = "25m" + (((Z1 + 2.0f) - ZPoutreX) * 100.0f).ToString();
                        if (isFirst || (isLast && myMaille.myFile.myStructure.isGCInt))
                        {
                            tempDecalage = 1.25f;
                            nPoteau1 = "25m" + (((Z1 + 2.0f) - ZPoutreX + 1f) * 100.0f).ToString();
                        }
                        if (nPoteau1 == "25m150")
                        {
                            addPoteauListe("25m50", listePetitsPoteauxArriereDroit, ZPoutreX + 1.25f, myMaille.X2, myMaille.myFile.Y2);
                            addPoteauListe("25m100", listePetitsPoteauxArriereDroit, ZPoutreX + 0.25f, myMaille.X2, myMaille.myFile.Y2);
                        }
                        else
                        {
                            addPoteauListe(nPoteau1, listePetitsPoteauxArriereDroit, ZPoutreX + 0.25f, myMaille.X2, myMaille.myFile.Y2);
                        }
                    }
                    if (myMaille.isDegagementY)
                    {
                        tempDecalage = 0.25f;
                        string nPoteau2 = "25m" + (((Z1 + 2.0f) - ZPoutreY) * 100.0f).ToString();
                        if (isFirst || isLast)
                        {
                            tempDecalage = 1.25f;
                            nPoteau2 = "25m" + (((Z1 + 2.0f) - ZPoutreY + 1f) * 100.0f).ToString();
                        }
                        if (nPoteau2 == "25m150")
                        {
                            addPoteauListe("25m50", listePetitsPoteauxArriereDroit, ZPoutreY + 1.25f, myMaille.X2, myMaille.myFile.Y2);
                            addPoteauListe("25m100", listePetitsPoteauxArriereDroit, ZPoutreY + 0.25f, myMaille.X2, myMaille.myFile.Y2);
                        }
                        else
                        {
                            addPoteauListe(nPoteau2, listePetitsPoteauxArriereDroit, ZPoutreY + 0.25f, myMaille.X2, myMaille.myFile.Y2);
                        }
                    }
                    setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
                }
            }
            return tempDecalage;
        }

        /// <summary>
        /// Absolute height of the X beam; every X post and entity is placed relative to it.
        /// </summary>
        float ZPoutreX => Z1 + decalagePoutreX;

        float ZPoutreY => Z1 + decalagePoutreY;

        /// <summary>
        /// Height 2.0 matches the Z1 + 2.0 taken as the top in the post lengths.
        /// </summary>
        public NiveauPoutreCrab()
        {
            hauteur = 2.0f;
        }

        /// <summary>
        /// Beams are drawn before the posts.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            tracerPoutre(myPlan);
            tracerPoteau(myPlan);
        }

        /// <summary>
        /// Picks what to draw from the two codes; the Y moises need idPoutreX 0, while a Y beam
        /// only needs it not to be 2.
        /// </summary>
        public void tracerPoutre(Plan myPlan)
        {
            if (idPoutreX == 1)
            {
                tracerPoutreX(myPlan);
            }
            else if (idPoutreX == 2)
            {
                tracerMoisesTraverseX(myPlan);
            }

            if (idPoutreY == 1 && idPoutreX != 2)
            {
                tracerPoutreY(myPlan);
            }
            else if (idPoutreY == 2 && idPoutreX == 0)
            {
                tracerMoisesTraverseY(myPlan);
            }
        }

        /// <summary>
        /// One beam covers this maille and the next level's maille, so 2.0 and 3.0 give "25p500",
        /// placed at X1 with rotation 0.
        /// </summary>
        public void tracerPoutreX(Plan myPlan)
        {
            float Long_poutre = myMaille.longueur + myMaille.getNextNiveau(this).myMaille.longueur;
            string nom_poutre = "25p" + (Long_poutre * 100.0f).ToString();
            myPlan.AddEntity(nom_poutre, myMaille.X1, myMaille.myFile.Y1, ZPoutreX, 0f);

            // The second line at Y2 is skipped when the level before is a beam level with a
            // nonzero X code; the cast runs only after the type test has passed.
            var prev = myMaille.getBeforeNiveau(this);
            if (!(prev is NiveauPoutreCrab) || ((NiveauPoutreCrab)prev).idPoutreX == 0)
            {
                myPlan.AddEntity(nom_poutre, myMaille.X1, myMaille.myFile.Y2, ZPoutreX, 0f);
            }
        }

        /// <summary>
        /// The Y beam runs along the width of two files, rotated 270 and placed at X1, Y2.
        /// </summary>
        public void tracerPoutreY(Plan myPlan)
        {
            float Long_poutre = myMaille.myFile.largeur + myMaille.getBeforeNiveau(this).myMaille.myFile.largeur;
            string nom_poutre = "25p" + (Long_poutre * 100.0f).ToString();
            myPlan.AddEntity(nom_poutre, myMaille.X1, myMaille.myFile.Y2, ZPoutreY, 270f);

            // The beam at X2 is left out when the next level is a beam level with a Y code, since
            // that level draws the shared line from its own X1.
            var next = myMaille.getNextNiveau(this);
            if (!(next is NiveauPoutreCrab) || ((NiveauPoutreCrab)next).idPoutreY == 0)
            {
                myPlan.AddEntity(nom_poutre, myMaille.X2, myMaille.myFile.Y2, ZPoutreY, 270f);
            }
        }

        /// <summary>
        /// Draws two X moises 0.5 apart. The upper one at ZPoutreX is dropped when the offset is
        /// exactly 2 and the level above has a deck.
        /// </summary>
        public void tracerMoisesTraverseX(Plan myPlan)
        {

            if (!(decalagePoutreX == 2 && myMaille.getUpperNiveau(this).isPlancher))
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, ZPoutreX, 90f);
            }
            // The lower moise is always drawn.
            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, ZPoutreX - 0.5f, 90f);
        }

        /// <summary>
        /// Same pattern along Y, using the maille's BlocMoise_X with rotation 0 at X1, Y2.
        /// </summary>
        public void tracerMoisesTraverseY(Plan myPlan)
        {
            if (!(decalagePoutreY == 2 && myMaille.getUpperNiveau(this).isPlancher))
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, ZPoutreY, 0f);
            }
            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, ZPoutreY - 0.5f, 0f);
        }

        /// <summary>
        /// This level shows up in the 2D face only as a beam.
        /// </summary>
        public override void ParamNiveau2DFace(IParamNiveau2D niv2Df)
        {
            niv2Df.createPoutre();
        }
        /// <summary>
        /// Builds the copy with the parameterless constructor, so its hauteur starts at 2.0 before
        /// copierINiv runs.
        /// </summary>
        public override INiveau copier()
        {
            NiveauPoutreCrab NouveauNiveauNav = new NiveauPoutreCrab();
            copierINiv(NouveauNiveauNav);
            // A deck of this level is removed and added again with its access and span before a
            // copy of it is handed to the copy.
            bool acces = this.isAcces;
            bool porteeX = this.isPorteeX;
            if (this.isPlancher)
            {
                rmPlancher();
                this.addPlancher(acces, porteeX);
            }
            // Checked again after the re-add, and the deck copied here is the re-added one.
            if (this.isPlancher)
            {
                NouveauNiveauNav.plancher = this.plancher.copier();
            }
            // Each tie gets a copied point, but the bloc value and isLong flag are passed through
            // as they are.
            if (this.isAmarrageG)
            {
                NouveauNiveauNav.amarrageG = new Amarrage(this.amarrageG.point.copier(), this.amarrageG.bloc, this.amarrageG.isLong);
            }
            if (this.isAmarrageD)
            {
                NouveauNiveauNav.amarrageD = new Amarrage(this.amarrageD.point.copier(), this.amarrageD.bloc, this.amarrageD.isLong);
            }
            // Beam codes and offsets are copied last; the amarrage field is not carried over.
            NouveauNiveauNav.idPoutreX = this.idPoutreX;
            NouveauNiveauNav.decalagePoutreX = this.decalagePoutreX;
            NouveauNiveauNav.idPoutreY = this.idPoutreY;
            NouveauNiveauNav.decalagePoutreY = this.decalagePoutreY;
            return NouveauNiveauNav;
        }
    }
}
