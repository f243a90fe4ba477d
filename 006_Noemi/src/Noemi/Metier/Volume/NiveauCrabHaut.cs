/*
 * Builds the corner posts of a high crabane level and handles its copying and its floor. Each of
 * the four corner overrides first checks whether the corner gets a post, using the cell's
 * degagement flag and the neighbouring cells on the lateral side and the depth side. It then works
 * out a length, extra, from decalage, decalageFutur and hauteur, and stacks one to three pieces
 * into that corner's list through addPoteauListe. Adjacent cells are then told through
 * setPetitsPoteauxMaillesAdjacentes. The methods share myMaille, Z1, hauteur and the inherited
 * corner lists, and they read neighbours through myMaille.myFile.
 */
using System;
using Noemi.Metier.Volume;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Classe regroupant les maintiens des crabanes hautes
    /// </summary>
    public class NiveauCrabHaut : NiveauCrab
    {
        public float HauteurPlancher;

        /// <summary>
        /// Constructeur d'un niveau de crabane haute
        /// </summary>
        
        public NiveauCrabHaut()
        {
            // With hauteur at 1, the term hauteur * 100 - 100 in the post formulas is zero, so the
            // full formula and its hauteur != 100 override give the same extra. The copy
            // constructor does not chain to this one, so it does not set this value.
            this.hauteur = 1;
        }

        /// <summary>
        /// Builds a high level from any IMultidirectionnel and adds a floor at once, whereas
        /// copier() only copies an existing floor.
        /// </summary>
        public NiveauCrabHaut(IMultidirectionnel nivCopie)
        {
            // copierINiv is called on the source with this new instance as the target, so the
            // shared level data flows from nivCopie into this object.
            nivCopie.copierINiv(this);
            // Links this level to the source's cell, so the neighbour lookups in the post methods
            // run against that cell.
            this.myMaille = nivCopie.myMaille;
            // The floor flags come from the source cell's isAcces and isPorteeX, not from this
            // level's own fields.
            this.addPlancher(nivCopie.myMaille.isAcces, nivCopie.myMaille.isPorteeX);
        }

        /// <summary>
        /// Méthode assurant l'ajout et la creation du poteau avant droit pour  une crabane haute
        /// </summary>
        /// <param name="embase">Base du poteau à laquelle doit être retranché le décalage</param>
        /// <param name="decalage">Décalage du centre du poteau</param>
        /// <param name="premierMontantListe">Memo, premier montant de la liste permettant de voir si le proeau existe déjà</param>
        /// <param name="decalageFutur">Décalage supplémentaire à ajouté quand il y aura des poteaux à l'avant, surtout pour éviter que plsuieurs poteaux soient à moins de 25 du précédent</param>
        /// <returns> Décalage </returns>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // True when there is no next cell in the file, when that cell is empty, or when the
            // level beside this one is a NiveauVide.
            bool degagementProfondeur = myMaille.myFile.getNextMaille(myMaille) == null || myMaille.myFile.getNextMaille(myMaille).isVide || myMaille.getNextNiveau(this) is NiveauVide;

            //vérification s'il y a un degagement arrière
            bool degagementProfondeurArriere = (myMaille.myFile.getAfterMaille(myMaille) == null || myMaille.myFile.getAfterMaille(myMaille).isVide || myMaille.getAfterNiveau(this) is NiveauVide || myMaille.myFile.getAfterMaille(myMaille).isDegagement);

            // The || short-circuits, so getNextMaille(...).isDegagement is only read when
            // degagementProfondeur is false. That case implies the next cell is not null. Swapping
            // the two operands could dereference null.
            bool isMailleAdjacenteDegagPorteeLibre = degagementProfondeur || myMaille.myFile.getNextMaille(myMaille).isDegagement;

            // A cell that is not a degagement always gets the post. A degagement cell gets it only
            // when both the depth side and the lateral side are clear or are degagements
            // themselves. Otherwise nothing is added, and decalage is returned as is.
            if (!myMaille.isDegagement || (degagementProfondeurArriere && isMailleAdjacenteDegagPorteeLibre))
            {
                // Code of the top piece. Only the finition branch below stacks it.
                string polNeg50 = "25e27";
                //Finition avec la base du poteau à l'arrière

                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1 && decalageFutur == 1 || myMaille.myFile.myStructure.configPoteau.finitionMontantInt.idMontant == 1 && decalageFutur == 0)
                {
                    // Finition branch. It applies when the exterior finition has idMontant 1 and
                    // decalageFutur is 1, or the interior finition has idMontant 1 and
                    // decalageFutur is 0, since && binds tighter than ||. Its extra is 50 shorter
                    // than in the plain branch, which leaves room for the top piece.
                    float extra = 0;
                    // Example with decalage 0.75, decalageFutur 0 and hauteur 1: |0.75 - 0.25| =
                    // 0.5, so 200 - (0 - 0.5) * 100 - 50 + 0 = 200. Each hundredth of extra is
                    // 0.01 in Z, as the extra / 100 offsets below show.
                    extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100 - 50 + hauteur * 100 - 100;
                    // When decalageFutur is 0 and hauteur is not 100, the hauteur term is dropped
                    // entirely. With hauteur 1 this changes nothing, because that term is already
                    // zero.
                    if (hauteur != 100 && decalageFutur == 0)
                    {
                        extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100 - 50;
                    }
                    // Values above 300 are brought down in steps of 200, for example 450 to 250 or
                    // 350 to 150. Values of 300 or less, including negatives, are left as they
                    // are.
                    while (extra > 300)
                    {
                        extra -= 200;
                    }
                    // The piece code is the prefix followed by extra as printed by
                    // float-to-string, for example "25m200". It is only used in the general case
                    // below.
                    string embaseffinale = "25m" + extra;
					// The two comparisons are exact float tests. The 150 case is split into a 100
					// piece at the base and a 50 piece at +1.00, then the top piece at +1.50. Its
					// Z offsets add up to the length of the pieces under it.
					if (extra == 150) {
                        addPoteauListe(polNeg50, listePetitsPoteauxAvantDroit, Z1 + decalage + 1.50f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage + 0.00f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 1.00f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    }
                    else if (extra == 250) {
                        // The 250 case is split into a 200 piece at the base, a 50 piece at +2.00
                        // and the top piece at +2.50.
                        addPoteauListe(polNeg50, listePetitsPoteauxAvantDroit, Z1 + decalage + 2.50f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage + 0.00f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 2.00f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    }
					else {
                        // Any other length: one piece of length extra at Z1 + decalage, with the
                        // top piece placed right above it at + extra / 100. For extra 200 that
                        // puts it at Z1 + decalage + 2.00.
                        addPoteauListe(polNeg50, listePetitsPoteauxAvantDroit, Z1 + decalage + extra / 100, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe(embaseffinale, listePetitsPoteauxAvantDroit, Z1 + decalage + 0.00f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    }

                }
                else
                {
                    // Plain branch, used when the finition condition fails. It uses the same
                    // formula without the -50 and adds no top piece.
                    float extra = 0;
                    // Example with decalage 0.75, decalageFutur 0 and hauteur 1: 200 + 50 + 0 =
                    // 250, so the 250 case below applies. With decalage 0.25 and decalageFutur 0
                    // the result is 200, which gives a single "25m200" piece.
                    extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100 + hauteur * 100 - 100;
                    if (hauteur != 100 && decalageFutur == 0)
                    {
                        extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100;
                    }
                    while (extra > 300)
                    {
                        extra -= 200;
                    }
                    string embaseffinale = "25m" + extra;

					// Here the short piece goes first: "25m50" at the base and "25m100" starting
					// 0.50 higher. This is the reverse of the order in the finition branch.
					if (extra == 150) {
                        addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 0.00f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage + 0.50f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    } 
					else if (extra == 250) {
                        // The 250 case follows the same pattern: a 50 piece at the base, then a
                        // 200 piece from +0.50.
                        addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 0.00f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage + 0.50f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    } 
					else {
                        // One piece of length extra at Z1 + decalage. No further piece is stacked
                        // on it.
                        addPoteauListe(embaseffinale, listePetitsPoteauxAvantDroit, Z1 + decalage + 0.00f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    }

                }
                
                // Only runs when a post was actually added, so neighbours are never told about a
                // corner that was skipped.
                setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            }
            // Front corners return decalage unchanged, whether or not a post was placed. Only the
            // rear corners add decalageFutur.
            return decalage;
        }

        /// <summary>
        /// Méthode assurant l'ajout et la creation du poteau avant gauche pour  une crabane haute
        /// </summary>
        /// <param name="embase">Base du poteau à laquelle doit être retranché le décalage</param>
        /// <param name="decalage">Décalage du centre du poteau</param>
        /// <param name="premierMontantListe">Memo, premier montant de la liste permettant de voir si le poteau existe déjà</param>
        /// <param name="decalageFutur">Décalage supplémentaire à ajouté quand il y aura des poteaux à l'avant, surtout pour éviter que plsuieurs poteaux soient à moins de 25 du précédent</param>
        /// <returns> Décalage </returns>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Mirror of addPoteauAvantDroit for the left side. The lateral neighbour is the
            // previous cell (getPrevMaille/getPrevNiveau), and X1 replaces X2. The depth test
            // still looks at the cell after.
            bool degagementProfondeur = myMaille.myFile.getPrevMaille(myMaille) == null || myMaille.myFile.getPrevMaille(myMaille).isVide || myMaille.getPrevNiveau(this) is NiveauVide;

            //vérification s'il y a un degagement arrière
            bool degagementProfondeurArriere = (myMaille.myFile.getAfterMaille(myMaille) == null || myMaille.myFile.getAfterMaille(myMaille).isVide || myMaille.getAfterNiveau(this) is NiveauVide || myMaille.myFile.getAfterMaille(myMaille).isDegagement);

            // The same short-circuit guard as on the right side: getPrevMaille(...).isDegagement
            // is only read when the previous cell exists.
            bool isMailleAdjacenteDegagPorteeLibre = degagementProfondeur || myMaille.myFile.getPrevMaille(myMaille).isDegagement;

            if (!myMaille.isDegagement || (degagementProfondeurArriere && isMailleAdjacenteDegagPorteeLibre))
            {
                string polNeg50 = "25e27";
                //Finition avec la base du poteau à l'arrière
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1 && decalageFutur == 1 || myMaille.myFile.myStructure.configPoteau.finitionMontantInt.idMontant == 1 && decalageFutur == 0)
                {
                    float extra = 0;
                    // Same length formula as the other corners. For example, decalage 1.25,
                    // decalageFutur 0 and hauteur 1 give 200 + 100 - 50 = 250, which takes the
                    // three-piece 250 case.
                    extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100 - 50 + hauteur * 100 - 100;
                    if (hauteur != 100 && decalageFutur == 0)
                    {
                        extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100 - 50;
                    }
                    while (extra > 300)
                    {
                        extra -= 200;
                    }
                    string embaseffinale = "25m" + extra;
					if (extra == 150) {
                        addPoteauListe(polNeg50, listePetitsPoteauxAvantGauche, Z1 + decalage + 1.50f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage + 0.00f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 1.00f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    }
                    else if (extra == 250) {
                        addPoteauListe(polNeg50, listePetitsPoteauxAvantGauche, Z1 + decalage + 2.50f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage + 0.00f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 2.00f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    }
					else{
                        // The top piece sits at the end of the single piece, at the same X1, Y1
                        // corner.
                        addPoteauListe(polNeg50, listePetitsPoteauxAvantGauche, Z1 + decalage + extra / 100, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe(embaseffinale, listePetitsPoteauxAvantGauche, Z1 + decalage + 0.00f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    }

                }
                else
                {
                    float extra = 0;
                    // Example with decalage 0.25 and decalageFutur 1, with hauteur 1: (1 - 0) *
                    // 100 = 100, so extra = 200 - 100 = 100. The override does not apply because
                    // decalageFutur is not 0, and the result is a single "25m100" piece.
                    extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100 + hauteur * 100 - 100;
                    if (hauteur != 100 && decalageFutur == 0)
                    {
                        extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100;
                    }
                    while (extra > 300)
                    {
                        extra -= 200;
                    }
                    string embaseffinale = "25m" + extra;
					if (extra == 150) {
                        addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 0.00f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage + 0.50f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    } else if (extra == 250) {
                        addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 0.00f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage + 0.50f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    } 
					else {
                        // Each piece for this corner goes into listePetitsPoteauxAvantGauche at
                        // X1, Y1.
                        addPoteauListe(embaseffinale, listePetitsPoteauxAvantGauche, Z1 + decalage + 0.00f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    }
                }

                // The key string tells setPetitsPoteauxMaillesAdjacentes which corner was filled.
                setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
            }
            return decalage;
        }

        /// <summary>
        /// Méthode assurant l'ajout et la creation du poteau arriere gauche pour  une crabane haute
        /// </summary>
        /// <param name="embase">Base du poteau à laquelle doit être retranché le décalage</param>
        /// <param name="decalage">Décalage du centre du poteau</param>
        /// <param name="premierMontantListe">Memo, premier montant de la liste permettant de voir si le poteau existe déjà</param>
        /// <param name="decalageFutur">Décalage supplémentaire à ajouté quand il y aura des poteaux à l'avant, surtout pour éviter que plsuieurs poteaux soient à moins de 25 du précédent</param>
        /// <returns> Décalage </returns>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Rear left corner. The lateral side uses the previous cell, as the front left does,
            // but the depth side looks at the cell before (getBeforeMaille/getBeforeNiveau)
            // instead of after, and the posts use Y2.
            bool degagementProfondeur = myMaille.myFile.getPrevMaille(myMaille) == null || myMaille.myFile.getPrevMaille(myMaille).isVide || myMaille.getPrevNiveau(this) is NiveauVide;

            //vérification s'il y a un degagement arrière
            bool degagementProfondeurArriere = (myMaille.myFile.getBeforeMaille(myMaille) == null || myMaille.myFile.getBeforeMaille(myMaille).isVide || myMaille.getBeforeNiveau(this) is NiveauVide || myMaille.myFile.getBeforeMaille(myMaille).isDegagement);

            // getPrevMaille(...).isDegagement is only reached when the previous cell is not null,
            // because of the short-circuit.
            bool isMailleAdjacenteDegagPorteeLibre = degagementProfondeur || myMaille.myFile.getPrevMaille(myMaille).isDegagement;

            if (!myMaille.isDegagement || (degagementProfondeurArriere && isMailleAdjacenteDegagPorteeLibre))
            {
                string polNeg50 = "25e27";
                //Finition avec la base du poteau à l'arrière
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1 && decalageFutur == 1 || myMaille.myFile.myStructure.configPoteau.finitionMontantInt.idMontant == 1 && decalageFutur == 0)
                {
                    float extra = 0;
                    // Same formula as the front corners. Only the target list and the Y2
                    // coordinate differ in what follows.
                    extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100 - 50 + hauteur * 100 - 100;
                    if (hauteur != 100 && decalageFutur == 0)
                    {
                        extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100 - 50;
                    }
                    while (extra > 300)
                    {
                        extra -= 200;
                    }
                    string embaseffinale = "25m" + extra;
                    if (extra == 150) {
                        addPoteauListe(polNeg50, listePetitsPoteauxArriereGauche, Z1 + decalage + 1.50f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage + 0.00f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 1.00f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    }
                    else if (extra == 250) {
                        addPoteauListe(polNeg50, listePetitsPoteauxArriereGauche, Z1 + decalage + 2.50f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage + 0.00f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 2.00f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    }
					else {
                        // General finition case: the piece of length extra goes at the base and
                        // the top piece at Z1 + decalage + extra / 100, both at X1, Y2.
                        addPoteauListe(polNeg50, listePetitsPoteauxArriereGauche, Z1 + decalage + extra / 100, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe(embaseffinale, listePetitsPoteauxArriereGauche, Z1 + decalage + 0.00f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    }

                }
                else
                {
                    float extra = 0;
                    // Same formula without the -50. For example, decalage 0.25, decalageFutur 0
                    // and hauteur 1 give 200, which yields a single "25m200" piece.
                    extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100 + hauteur * 100 - 100;
                    if (hauteur != 100 && decalageFutur == 0)
                    {
                        extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100;
                    }
                    while (extra > 300)
                    {
                        extra -= 200;
                    }
                    string embaseffinale = "25m" + extra;
                    if (extra == 150) {
                        addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 0.00f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage + 0.50f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    } else if (extra == 250) {
                        addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 0.00f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage + 0.50f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    }
					else {
                        // Single piece for this rear corner, at X1, Y2.
                        addPoteauListe(embaseffinale, listePetitsPoteauxArriereGauche, Z1 + decalage + 0.00f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    }
                }

                // Only called once the rear left post has been added.
                setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
            }
            // Rear corners return decalage + decalageFutur, for example 0.25 + 1 = 1.25, even when
            // the degagement test added no post. Front corners return decalage alone.
            return decalage + decalageFutur;
        }

        /// <summary>
        /// Méthode assurant l'ajout et la creation du poteau arriere droit pour  une crabane haute
        /// </summary>
        /// <param name="embase">Base du poteau à laquelle doit être retranché le décalage</param>
        /// <param name="decalage">Décalage du centre du poteau</param>
        /// <param name="premierMontantListe">Memo, premier montant de la liste permettant de voir si le poteau existe déjà</param>
        /// <param name="decalageFutur">Décalage supplémentaire à ajouté quand il y aura des poteaux à l'avant, surtout pour éviter que plsuieurs poteaux soient à moins de 25 du précédent</param>
        /// <returns> Décalage </returns>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Rear right corner. The lateral side uses the next cell, as the front right does, the
            // depth side uses the cell before, and the posts sit at X2, Y2.
            bool degagementProfondeur = myMaille.myFile.getNextMaille(myMaille) == null || myMaille.myFile.getNextMaille(myMaille).isVide || myMaille.getNextNiveau(this) is NiveauVide;

            //vérification s'il y a un degagement arrière
            bool degagementProfondeurArriere = (myMaille.myFile.getBeforeMaille(myMaille) == null || myMaille.myFile.getBeforeMaille(myMaille).isVide || myMaille.getBeforeNiveau(this) is NiveauVide || myMaille.myFile.getBeforeMaille(myMaille).isDegagement);

            // The short-circuit means getNextMaille(...).isDegagement is only read when the next
            // cell exists.
            bool isMailleAdjacenteDegagPorteeLibre = degagementProfondeur || myMaille.myFile.getNextMaille(myMaille).isDegagement;

            if (!myMaille.isDegagement || (degagementProfondeurArriere && isMailleAdjacenteDegagPorteeLibre))
            {
                string polNeg50 = "25e27";
                //Finition avec la base du poteau à l'arrière
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1 && decalageFutur == 1 || myMaille.myFile.myStructure.configPoteau.finitionMontantInt.idMontant == 1 && decalageFutur == 0)
                {
                    float extra = 0;
                    // Same length formula as the other three corners, including the -50 for the
                    // top piece and the hauteur term.
                    extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100 - 50 + hauteur * 100 - 100;
                    if (hauteur != 100 && decalageFutur == 0)
                    {
                        extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100 - 50;
                    }
                    while (extra > 300)
                    {
                        extra -= 200;
                    }
                    string embaseffinale = "25m" + extra;
                    if (extra == 150) {
                        addPoteauListe(polNeg50, listePetitsPoteauxArriereDroit, Z1 + decalage + 1.50f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage + 0.00f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 1.00f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    }
                    else if (extra == 250) {
                        addPoteauListe(polNeg50, listePetitsPoteauxArriereDroit, Z1 + decalage + 2.50f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage + 0.00f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 2.00f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    }
					else {
                        // General finition case at X2, Y2: the length-extra piece at the base with
                        // the top piece above it.
                        addPoteauListe(polNeg50, listePetitsPoteauxArriereDroit, Z1 + decalage + extra / 100, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe(embaseffinale, listePetitsPoteauxArriereDroit, Z1 + decalage + 0.00f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    }

                }
                else
                {
                    float extra = 0;
                    // Plain-branch formula. decalage 0.75 and decalageFutur 0 give 250 here, which
                    // leads to the "25m50" and "25m200" pair below.
                    extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100 + hauteur * 100 - 100;
                    if (hauteur != 100 && decalageFutur == 0)
                    {
                        extra = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage - 25f / 100)) * 100;
                    }
                    while (extra > 300)
                    {
                        extra -= 200;
                    }
                    string embaseffinale = "25m" + extra;
                    if (extra == 150) {
                        addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 0.00f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage + 0.50f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    } else if (extra == 250) {
                        addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 0.00f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage + 0.50f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    } 
					else {
                        // Single piece of length extra for the rear right corner.
                        addPoteauListe(embaseffinale, listePetitsPoteauxArriereDroit, Z1 + decalage + 0.00f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    }
                }

                setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
            }
            // Like the rear left corner, this adds decalageFutur to the returned offset whether or
            // not a post was placed.
            return decalage + decalageFutur;
        }

        /// <summary>
        /// Méthode assurant la copie d'une crabane haute
        /// </summary>
        /// <returns> Copie de la crabane haute actuelle</returns>
        public override INiveau copier()
        {
            // The new instance starts with hauteur 1 from the default constructor, and copierINiv
            // then copies this level's data onto it.
            NiveauCrabHaut retour = new NiveauCrabHaut();
            this.copierINiv(retour);
            // The floor is only copied when isPlancher is set. Unlike the copy constructor, no new
            // floor is built here and myMaille is not assigned directly.
            if (this.isPlancher)
            {
                retour.plancher = this.plancher.copier();
            }
            return retour;
        }

        /// <summary>
        /// Méthode permettant la mise à jour du plancher de la crabane haute
        /// </summary>
        /// <param name="isPlancherToutNiv">Si le plancher doit se retrouver à chaque niveau</param>
        public override void majPlancherToutNiv(bool isPlancherToutNiv)
        {
            // The cast truncates before the comparison: a longueurNiv of 35.9 gives 35 and counts,
            // while 34.99 gives 34 and does not. Only lengths that truncate to 35 or 50 turn the
            // span flag on.
            bool portee = ((int)this.longueurNiv == 35 || (int)this.longueurNiv == 50) ? true : false;
            // The span flag is the same in both cases. Only the source of the access flag changes:
            // this level's isAcces when every level gets a floor, otherwise the cell's isAcces,
            // which requires myMaille to be set.
            if (isPlancherToutNiv)
            {
                this.addPlancher(this.isAcces, portee);
            } else
            { 
                this.addPlancher(this.myMaille.isAcces, portee);
            }
        }
    }
}
