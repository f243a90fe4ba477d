/*
 * Builds and draws one stair level inside a scaffold bay. It decides which side the flight leaves
 * from, places the corner posts, adds guardrails where neighbouring levels carry decks, and emits
 * ledgers, deck, guardrails, diagonals and anchors into a Plan. The exit side comes from the four
 * isSortie properties, which compare the bay's length with its file width and combine isPorteeX
 * with the evenness of the bay's level count. majPoteau calls the four addPoteau overrides, which
 * read those properties to choose post pieces and heights, and it stores the returned offsets; a
 * level above can read them through getLowerNiveau, as majPoteau itself does here. tracer draws
 * everything, ledgers first and posts last, each optional part behind its inherited flag.
 */
namespace Noemi.Metier.Volume
{
	/// <summary>
	/// Stair variant of NiveauCrabHaut: the overrides replace post placement and drawing, while the
	/// guardrail, diagonal and anchor objects, the isRenforcee flag and the four post lists are
	/// inherited members that this class fills or reads.
	/// </summary>
	public class NiveauEscalier10pAcierHaut : NiveauCrabHaut
	{
		public float HauteurPlancher;

		/// <summary>
		/// True only when the bay is longer than its file is wide and isPorteeX differs from the
		/// evenness of nbNiveaux, that is isPorteeX XOR isPair. isSortieDroite tests the opposite,
		/// so for a long bay exactly one of the two holds. Example: isPorteeX false and nbNiveaux 4
		/// (even) gives true here and false for isSortieDroite.
		/// </summary>
		public bool isSortieGauche
		{
			get
			{
				bool sortie = false;
				if (myMaille.longueur > myMaille.myFile.largeur && ((!myMaille.isPorteeX && isPair(myMaille.nbNiveaux)) || (myMaille.isPorteeX && !isPair(myMaille.nbNiveaux))))
				{
					sortie = true;
				}
				return sortie;
			}
		}

		/// <summary>
		/// Complement of isSortieGauche for long bays: true when isPorteeX and the evenness of
		/// nbNiveaux agree. Example: isPorteeX true with nbNiveaux 4 gives true, with nbNiveaux 3
		/// gives false. Both are false when longueur does not exceed largeur.
		/// </summary>
		public bool isSortieDroite
		{
			get
			{
				bool sortie = false;
				if (myMaille.longueur > myMaille.myFile.largeur && ((myMaille.isPorteeX && isPair(myMaille.nbNiveaux)) || (!myMaille.isPorteeX && !isPair(myMaille.nbNiveaux))))
				{
					sortie = true;
				}
				return sortie;
			}
		}

		/// <summary>
		/// Same parity rule as isSortieGauche, but for bays shorter than they are wide, where the
		/// exit is on the Y1 or Y2 side instead. When longueur equals largeur all four exit
		/// properties are false, so the post methods below place no pieces at all.
		/// </summary>
		public bool isSortieArriere
		{
			get
			{
				bool sortie = false;
				if (myMaille.longueur < myMaille.myFile.largeur && ((!myMaille.isPorteeX && isPair(myMaille.nbNiveaux)) || (myMaille.isPorteeX && !isPair(myMaille.nbNiveaux))))
				{
					sortie = true;
				}
				return sortie;
			}
		}

		/// <summary>
		/// Pairs with isSortieArriere: for a short bay exactly one of the two is true. Example:
		/// isPorteeX false and nbNiveaux 3 (odd) makes this true.
		/// </summary>
		public bool isSortieAvant
		{
			get
			{
				bool sortie = false;
				if (myMaille.longueur < myMaille.myFile.largeur && ((myMaille.isPorteeX && isPair(myMaille.nbNiveaux)) || (!myMaille.isPorteeX && !isPair(myMaille.nbNiveaux))))
				{
					sortie = true;
				}
				return sortie;
			}
		}

		/// <summary>
		/// Creates up to four guardrails at height Z1, one per bay side, each only where the
		/// neighbouring level on that side exists and has a deck. Front and rear rails along X are
		/// possible only in a bay longer than wide, and left and right rails along Y only
		/// otherwise, so a long bay never gets side rails from this method.
		/// </summary>
		public void addGCEscalier(bool isLastNiv)
		{
			// The after and before neighbours pair with the X-direction rails on Y1 and Y2, and
			// the prev and next neighbours pair with the Y-direction rails on X1 and X2.
			INiveau afterNiveau = myMaille.getAfterNiveau(this);
			INiveau beforeNiveau = myMaille.getBeforeNiveau(this);
			INiveau prevNiveau = myMaille.getPrevNiveau(this);
			INiveau nextNiveau = myMaille.getNextNiveau(this);
			// Each flag is false when its neighbour is null, so a missing neighbour never gets a
			// rail.
			bool plancherApres = afterNiveau != null && afterNiveau.isPlancher;
			bool plancherAvant = beforeNiveau != null && beforeNiveau.isPlancher;
			bool plancherPrec = prevNiveau != null && prevNiveau.isPlancher;
			bool plancherSuiv = nextNiveau != null && nextNiveau.isPlancher;
			// gcIntPossible and gcExtPossible perform the same test and gcCotesPossible is its negation, so each guardrail
			// pair depends only on the bay orientation and on the neighbour having a deck.
			bool gcIntPossible = myMaille.longueur > myMaille.myFile.largeur;
			bool gcExtPossible = myMaille.longueur > myMaille.myFile.largeur;
			bool gcCotesPossible = !(myMaille.longueur > myMaille.myFile.largeur);
			// The front rail starts at corner (X1, Y1) with no angle set and runs along X, using
			// the bay's ledger and toe-board blocks.
			PointInsert pointGCExt = new PointInsert
			{
				X = myMaille.X1,
				Y = myMaille.myFile.Y1,
				Z = Z1
			};
			if (plancherApres && gcExtPossible && afterNiveau != null && afterNiveau.isPlancher)
				gardeCorpsExt = new GardeCorps(pointGCExt, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X);
			// The rear rail is inserted from the opposite corner (X2, Y2) turned 180 degrees, so
			// it uses the same X blocks laid the other way.
			PointInsert pointGCInt = new PointInsert
			{
				X = myMaille.X2,
				Y = myMaille.myFile.Y2,
				Z = Z1,
				angle = 180f
			};
			if (plancherAvant && gcIntPossible && beforeNiveau != null && beforeNiveau.isPlancher)
				gardeCorpsInt = new GardeCorps(pointGCInt, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X);
			// The left rail starts at corner (X1, Y2) at 270 degrees and uses the file's
			// Y-direction blocks.
			PointInsert pointGCG = new PointInsert
			{
				X = myMaille.X1,
				Y = myMaille.myFile.Y2,
				Z = Z1,
				angle = 270f
			};
			if (plancherPrec && gcCotesPossible && prevNiveau != null && prevNiveau.isPlancher)
			{
				gardeCorpsG = new GardeCorps(pointGCG, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, 1f, 1f, true);
				gardeCorpsG = new GardeCorps(pointGCG, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y);
			}
			// The right rail starts at corner (X2, Y1) at 90 degrees, diagonally opposite the left
			// rail's start.
			PointInsert pointGCD = new PointInsert
			{
				X = myMaille.X2,
				Y = myMaille.myFile.Y1,
				Z = Z1,
				angle = 90f
			};
			if (plancherSuiv && gcCotesPossible && nextNiveau != null && nextNiveau.isPlancher)
			{
				gardeCorpsD = new GardeCorps(pointGCD, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, 1f, 1f, true);
				gardeCorpsD = new GardeCorps(pointGCD, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y);
			}
		}

		/// <summary>
		/// Recomputes this level's posts. Start offsets default to -0.25 when the configuration's
		/// typeDepart is "Poteau classique" and to 0.25 otherwise, and are replaced by the lower
		/// level's offsets when a lower level exists. The results go into decalageAvG, decalageAvD,
		/// decalageArG and decalageArD.
		/// </summary>
		public override void majPoteau(int index)
		{
            float decalageDepart = ((myMaille.configurationPoteau.typeDepart == "Poteau classique") ? (-0.25f) : 0.25f);
            float decalageBasAvG = decalageDepart;
            float decalageBasAvD = decalageDepart;
            float decalageBasArG = decalageDepart;
            float decalageBasArD = decalageDepart;
            // With a lower level, both left start values come from its decalageArG and both right
            // ones from its decalageArD, so the front and rear corners on one side begin from the
            // same offset.
            INiveau lowerNiveau = myMaille.getLowerNiveau(this);
			if (lowerNiveau != null)
			{
				decalageBasAvG = lowerNiveau.decalageArG;
				decalageBasAvD = lowerNiveau.decalageArD;
				decalageBasArG = lowerNiveau.decalageArG;
				decalageBasArD = lowerNiveau.decalageArD;
			}
			// A null lower level is not a NiveauDepartCrab, so with no level below the posts are
			// still built from decalageDepart. Each list is cleared before its add method refills
			// it, which discards pieces left from an earlier call.
			if (!(myMaille.getLowerNiveau(this) is NiveauDepartCrab))
			{
				listePetitsPoteauxAvantGauche.Clear();
				// Each add method receives the bay's embase, its depart value for that corner and
				// its futurDecalage for that corner. Only the two rear methods add the futur value
				// into their result.
				decalageAvG = addPoteauAvantGauche(myMaille.embase, decalageBasAvG, myMaille.departAvG, myMaille.futurDecalageAvG);
				listePetitsPoteauxAvantDroit.Clear();
				decalageAvD = addPoteauAvantDroit(myMaille.embase, decalageBasAvD, myMaille.departAvD, myMaille.futurDecalageAvD);
				listePetitsPoteauxArriereGauche.Clear();
				decalageArG = addPoteauArriereGauche(myMaille.embase, decalageBasArG, myMaille.departArG, myMaille.futurDecalageArG);
				listePetitsPoteauxArriereDroit.Clear();
				decalageArD = addPoteauArriereDroit(myMaille.embase, decalageBasArD, myMaille.departArD, myMaille.futurDecalageArD);
			}
			else
			{
				// Example: with decalageBasAvG = -0.25 and hauteur = 2, decalageAvG becomes -2.25.
				decalageAvG = decalageBasAvG - hauteur;
				decalageAvD = decalageBasAvD - hauteur;
				decalageArG = decalageBasArG - hauteur;
				decalageArD = decalageBasArD - hauteur;
			}
		}

		/// <summary>
		/// Places the pieces for the front-right corner (X2, Y1) into listePetitsPoteauxAvantDroit,
		/// at heights counted from Z1 + decalage. The exit properties exclude one another, so at
		/// most one of the four blocks runs, and with longueur equal to largeur none runs. Returns
		/// decalage unchanged; decalageFutur is not added here, unlike the two rear-corner methods.
		/// </summary>
		public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
		{
			// Head piece that tops a stack when finitionMontantExt.idMontant is 1; it always sits
			// at that stack's highest offset.
			string blocPoteauHaut = "25e27";
			if (isSortieArriere)
			{
				// getNextNiveau is called again for every test, and so are the other neighbour
				// lookups in this method and its siblings. A non-null check is done before each
				// member access.
				if (myMaille.getNextNiveau(this) != null && !myMaille.getNextNiveau(this).myMaille.isVide && !myMaille.getNextNiveau(this).myMaille.isStabilisateur)
				{
					// With idMontant 1 the stack is a segment at +0, another at +1 and the head at
					// +1.5. Otherwise a single 25m200 piece at +0 is placed and there is no head.
					if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
					{
						addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantDroit, Z1 + decalage + 1.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
						addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
						addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					}
					else
					{
						addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					}
				}
				else if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					// With no usable next neighbour the post is shorter: the head at +0.5 over a
					// 25m50 at +0, or a single 25m100 without a head.
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
				}
				else
				{
					addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
				}
			}
			// Front exit: this corner takes the tallest stack, with the head at +2.5 over segments
			// at +0 and +2, and a second stack of the same height is added at mid-length X1 +
			// longueur / 2 on the Y1 line. Example: X1 = 0 and longueur = 2 put it at X = 1.
			if (isSortieAvant)
			{
				if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantDroit, Z1 + decalage + 2.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 2f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantDroit, Z1 + decalage + 2.5f, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 2f, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y1, Mirror.none);
				}
				else
				{
					addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage + 2f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage + 2f, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y1, Mirror.none);
				}
			}
			// Right exit: a medium stack with the head at +1.5, and no neighbour check.
			if (isSortieDroite)
			{
				if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantDroit, Z1 + decalage + 1.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
				}
				else
				{
					addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
				}
			}
			// Left exit: the corner height depends on the after neighbour. In every case a further
			// stack with its head at +1 is added halfway along the X2 edge, at Y1 + largeur / 2.
			if (isSortieGauche)
			{
				if (myMaille.getAfterNiveau(this) != null && !myMaille.getAfterNiveau(this).myMaille.isVide && !myMaille.getAfterNiveau(this).myMaille.isStabilisateur)
				{
					if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
					{
						addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantDroit, Z1 + decalage + 1.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
						addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
						addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					}
					else
					{
						addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					}
				}
				else if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
				}
				else
				{
					addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
				}
				addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y1 + myMaille.myFile.largeur / 2f, Mirror.none);
				addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1 + myMaille.myFile.largeur / 2f, Mirror.none);
			}
			// Called only after every piece for this corner is in the list.
			setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
			return decalage;
		}

		/// <summary>
		/// Front-left counterpart at (X1, Y1), filling listePetitsPoteauxAvantGauche. Here a left
		/// exit gets the tallest stack and the mid-edge post, and a front exit a medium stack.
		/// Returns decalage unchanged.
		/// </summary>
		public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
		{
			string blocPoteauHaut = "25e27";
			// Rear exit: with a usable prev neighbour a medium stack. Without one, idMontant 1
			// gives a head at +1 over a 25m100, and the other finish stacks a 25m100 and a 25m50
			// at +1. Either way, a post with its head at +1 is added at X1 + longueur / 2 on the
			// Y1 line.
			if (isSortieArriere)
			{
				if (myMaille.getPrevNiveau(this) != null && !myMaille.getPrevNiveau(this).myMaille.isVide && !myMaille.getPrevNiveau(this).myMaille.isStabilisateur)
				{
					if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
					{
						addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantGauche, Z1 + decalage + 1.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
						addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
						addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					}
					else
					{
						addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					}
				}
				else if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
				}
				else
				{
					addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
				}
				addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantGauche, Z1 + decalage + 1f, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y1, Mirror.none);
				addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y1, Mirror.none);
			}
			if (isSortieAvant)
			{
				if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantGauche, Z1 + decalage + 1.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
				}
				else
				{
					addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
				}
			}
			// Left exit: the tallest stack at the corner and a second one halfway along the left
			// edge at (X1, Y1 + largeur / 2).
			if (isSortieGauche)
			{
				if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantGauche, Z1 + decalage + 2.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 2f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
				}
				else
				{
					addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage + 2f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
				}
				addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantGauche, Z1 + decalage + 2.5f, myMaille.X1, myMaille.myFile.Y1 + myMaille.myFile.largeur / 2f, Mirror.none);
				addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1 + myMaille.myFile.largeur / 2f, Mirror.none);
				addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 2f, myMaille.X1, myMaille.myFile.Y1 + myMaille.myFile.largeur / 2f, Mirror.none);
			}
			if (isSortieDroite)
			{
				if (myMaille.getAfterNiveau(this) != null && !myMaille.getAfterNiveau(this).myMaille.isVide && !myMaille.getAfterNiveau(this).myMaille.isStabilisateur)
				{
					if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
					{
						addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantGauche, Z1 + decalage + 1.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
						addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
						addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					}
					else
					{
						addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					}
				}
				else if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					// Right exit with no usable after neighbour: a short stack, with the head at
					// +0.5 above a 25m50.
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxAvantGauche, Z1 + decalage + 0.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
				}
				else
				{
					addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
				}
			}
			setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
			return decalage;
		}

		/// <summary>
		/// Rear-left corner (X1, Y2), filling listePetitsPoteauxArriereGauche. A rear exit gives
		/// the tallest stack here and at X1 + longueur / 2 on the Y2 line. A front exit depends on
		/// the prev neighbour, and a right exit on the before neighbour. Returns decalage +
		/// decalageFutur; for example -0.25 and 0.5 give 0.25, which majPoteau stores in
		/// decalageArG.
		/// </summary>
		public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
		{
			string blocPoteauHaut = "25e27";
			if (isSortieArriere)
			{
				if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereGauche, Z1 + decalage + 2.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 2f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereGauche, Z1 + decalage + 2.5f, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 2f, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y2, Mirror.none);
				}
				else
				{
					addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage + 2f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage + 2f, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y2, Mirror.none);
				}
			}
			if (isSortieAvant)
			{
				if (myMaille.getPrevNiveau(this) != null && !myMaille.getPrevNiveau(this).myMaille.isVide && !myMaille.getPrevNiveau(this).myMaille.isStabilisateur)
				{
					if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
					{
						addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereGauche, Z1 + decalage + 1.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
						addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
						addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					}
					else
					{
						addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					}
				}
				else if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereGauche, Z1 + decalage + 0.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
				}
				else
				{
					addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
				}
			}
			// Left exit: a medium stack with no neighbour check.
			if (isSortieGauche)
			{
				if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereGauche, Z1 + decalage + 1.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
				}
				else
				{
					addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
				}
			}
			if (isSortieDroite)
			{
				if (myMaille.getBeforeNiveau(this) != null && !myMaille.getBeforeNiveau(this).myMaille.isVide && !myMaille.getBeforeNiveau(this).myMaille.isStabilisateur)
				{
					if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
					{
						addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereGauche, Z1 + decalage + 1.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
						addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
						addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					}
					else
					{
						addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					}
				}
				else if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
				}
				else
				{
					addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
				}
				// The extra post for a right exit stands at (X1, Y1 + largeur / 2), halfway along
				// the left edge, with its head at +1.
				addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y1 + myMaille.myFile.largeur / 2f, Mirror.none);
				addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1 + myMaille.myFile.largeur / 2f, Mirror.none);
			}
			setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
			return decalage + decalageFutur;
		}

		/// <summary>
		/// Rear-right corner (X2, Y2), filling listePetitsPoteauxArriereDroit. A right exit puts
		/// the tallest stack here and at the mid-edge point (X2, Y1 + largeur / 2). A front exit
		/// adds a post at X1 + longueur / 2 on the Y2 line. Like the rear-left method, it returns
		/// decalage + decalageFutur.
		/// </summary>
		public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
		{
			string blocPoteauHaut = "25e27";
			if (isSortieArriere)
			{
				if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereDroit, Z1 + decalage + 1.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
				}
				else
				{
					addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
				}
			}
			if (isSortieAvant)
			{
				if (myMaille.getNextNiveau(this) != null && !myMaille.getNextNiveau(this).myMaille.isVide && !myMaille.getNextNiveau(this).myMaille.isStabilisateur)
				{
					if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
					{
						addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereDroit, Z1 + decalage + 1.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
						addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
						addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
					}
					else
					{
						addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
					}
				}
				else if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
				}
				else
				{
					addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
				}
				// The extra post for a front exit stands halfway along the rear edge, with its
				// head at +1.
				addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereDroit, Z1 + decalage + 1f, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y2, Mirror.none);
				addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X1 + myMaille.longueur / 2f, myMaille.myFile.Y2, Mirror.none);
			}
			// Left exit: the height depends on the before neighbour, and a short stack with the
			// head at +0.5 is placed when that neighbour is missing, void or a stabiliser.
			if (isSortieGauche)
			{
				if (myMaille.getBeforeNiveau(this) != null && !myMaille.getBeforeNiveau(this).myMaille.isVide && !myMaille.getBeforeNiveau(this).myMaille.isStabilisateur)
				{
					if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
					{
						addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereDroit, Z1 + decalage + 1.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
						addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
						addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
					}
					else
					{
						addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
					}
				}
				else if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
				}
				else
				{
					addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
				}
			}
			if (isSortieDroite)
			{
				if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1f)
				{
					addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereDroit, Z1 + decalage + 2.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 2f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
				}
				else
				{
					addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
					addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage + 2f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
				}
				addPoteauListe(blocPoteauHaut, listePetitsPoteauxArriereDroit, Z1 + decalage + 2.5f, myMaille.X2, myMaille.myFile.Y1 + myMaille.myFile.largeur / 2f, Mirror.none);
				addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1 + myMaille.myFile.largeur / 2f, Mirror.none);
				addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 2f, myMaille.X2, myMaille.myFile.Y1 + myMaille.myFile.largeur / 2f, Mirror.none);
			}
			setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
			return decalage + decalageFutur;
		}

		/// <summary>
		/// Draws three half ledgers at heights +0.5, +1 and +2 on the side chosen by
		/// isSortieAvant. The isPorteeX parameter is not read, and the parameter isSortieAvant
		/// hides the property of the same name.
		/// </summary>
		public void addMoiseNiveauFin(Plan myPlan, bool isPorteeX, bool isSortieAvant)
		{
			// A bay longer than wide takes Y-direction half ledgers from the file, at 90 or 270
			// degrees. Otherwise it takes X-direction half ledgers from the bay, at 0 degrees.
			if (myMaille.longueur > myMaille.myFile.largeur)
			{
				if (isSortieAvant)
				{
					myPlan.AddEntity(myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 0.5f, 90f);
					myPlan.AddEntity(myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1f, 90f);
					// The +2 half is inserted from Y2 at 270 degrees, so it faces back toward Y1.
					myPlan.AddEntity(myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y2, Z1 + 2f, 270f);
				}
				else
				{
					// Y2 - largeur / 2 is the middle of the file width; for example Y1 = 0 and Y2
					// = 2 give 1.
					myPlan.AddEntity(myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2f, Z1 + 0.5f, 90f);
					myPlan.AddEntity(myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2f, Z1 + 1f, 90f);
					myPlan.AddEntity(myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 2f, 90f);
				}
			}
			else if (isSortieAvant)
			{
				myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 0.5f, 0f);
				myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1f, 0f);
				// X2 - longueur / 2 is mid-length; for example X1 = 0 and X2 = 3 give 1.5.
				myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2f, myMaille.myFile.Y1, Z1 + 2f, 0f);
			}
			else
			{
				myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2f, myMaille.myFile.Y2, Z1 + 0.5f, 0f);
				myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2f, myMaille.myFile.Y2, Z1 + 1f, 0f);
				myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 2f, 0f);
			}
		}

		/// <summary>
		/// Draws this level into myPlan: ledgers first, then the deck, guardrails, diagonals and
		/// anchors, each behind its own flag, and the posts last through tracerPoteau.
		/// tracerMoisePlancherX and tracerMoisePlancherY also update isRenforcee, which the X and Y
		/// ledger methods of this class read from adjacent levels.
		/// </summary>
		public override void tracer(Plan myPlan)
		{
			tracerMoisePlancherX(myPlan);
			tracerMoisePlancherY(myPlan);
			tracerMoiseEscalierCentre(myPlan);
			// The 1m ledgers need both the structure-wide isMoise1m and a level above. They read
			// the guardrail flags, so a side that has a guardrail gets no 1m ledger.
			if (myMaille.myFile.myStructure.isMoise1m && myMaille.getUpperNiveau(this) != null)
			{
				tracerMoise1mX(myPlan);
				tracerMoise1mY(myPlan);
			}
			if (isPlancher)
			{
				plancher.tracer(myPlan);
			}
			if (isGardeCorpsExt)
			{
				gardeCorpsExt.tracer(myPlan);
			}
			if (isGardeCorpsInt)
			{
				gardeCorpsInt.tracer(myPlan);
			}
			if (isGardeCorpsG)
			{
				gardeCorpsG.tracer(myPlan);
			}
			if (isGardeCorpsD)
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
			tracerPoteau(myPlan);
		}

		/// <summary>
		/// Draws the front (Y1) and rear (Y2) ledgers running along X. Nothing is drawn when this
		/// level has a deck resting on a NiveauPoutreCrab whose decalagePoutreX is exactly 2.
		/// </summary>
		private void tracerMoisePlancherX(Plan myPlan)
		{
			if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab)
			{
				NiveauPoutreCrab niveauPoutreCrab = (NiveauPoutreCrab)myMaille.getLowerNiveau(this);
				if (niveauPoutreCrab.decalagePoutreX == 2f)
					return;
			}
			// isMoiseRenforcee picks the block for this drawing, while isRenforcee is the
			// inherited flag that adjacent levels read. A deck spanning X in a bay of at least 2
			// by 2 sets both. Otherwise a reinforced, X-spanning after level makes this ledger
			// reinforced but clears this level's own flag if it spans X.
			bool isMoiseRenforcee = false;
			INiveau afterNiveau = myMaille.getAfterNiveau(this);
			if (myMaille.longueur >= 2f && myMaille.myFile.largeur >= 2f && isPorteeX && isPlancher)
			{
				isMoiseRenforcee = true;
				isRenforcee = true;
			}
			else if (afterNiveau != null && afterNiveau.isRenforcee && afterNiveau.isPorteeX)
			{
				// afterNiveau.isRenforcee is read as it stands when this runs; it is not
				// recomputed here.
				isMoiseRenforcee = true;
				if (isPorteeX)
				{
					isRenforcee = false;
				}
			}
			else
			{
				isMoiseRenforcee = false;
				if (isPorteeX)
				{
					isRenforcee = false;
				}
			}
			// In a bay shorter than it is wide, the ledgers are split into halves. The index of
			// this level in niveaux, together with isPorteeX, picks which half is raised by 0.5 so
			// that it follows the stair flight. If this level is not in the list, index equals the
			// count.
			if (myMaille.longueur < myMaille.myFile.largeur)
			{
				int index = 0;
				foreach (INiveau niveau in myMaille.niveaux)
				{
					if (niveau == this)
					{
						break;
					}
					index++;
				}
				// Example: myMaille.isPorteeX true and this level at index 0 give false, so the
				// front-left half is raised to Z1 + 0.5 and the rear-right half stays at Z1. At
				// index 1 the raised half moves to the rear right.
				bool isPorteeXPlancher = myMaille.isPorteeX;
				if (index % 2 == 0)
				{
					isPorteeXPlancher = !isPorteeXPlancher;
				}
				if (!isPorteeXPlancher)
				{
					myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 0.5f, 0f);
				}
				else
				{
					myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y1, Z1, 0f);
				}
				myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2f, myMaille.myFile.Y1, Z1, 0f);
				myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y2, Z1, 0f);
				if (isPorteeXPlancher)
				{
					myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2f, myMaille.myFile.Y2, Z1 + 0.5f, 0f);
				}
				else
				{
                    // Only this rear-right half can switch to the reinforced half block; the other
                    // three always use BlocMoiseDemi_X.
                    myPlan.AddEntity(isMoiseRenforcee ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2f, myMaille.myFile.Y2, Z1, 0f);
				}
			}
			else
			{
				// Full-length ledgers are used when the bay is not shorter than it is wide, square
				// bays included. The front one follows isMoiseRenforcee, and the rear one follows
				// isRenforcee as just updated, only for an X-spanning level.
				myPlan.AddEntity(isMoiseRenforcee ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1, 0f);
                myPlan.AddEntity(isRenforcee && isPorteeX ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1, 0f);
            }
		}

		/// <summary>
		/// Mirror of tracerMoisePlancherX for the left (X1) and right (X2) ledgers along Y. It uses
		/// the file's Y blocks at 90 degrees, the prev neighbour, !isPorteeX and decalagePoutreY.
		/// Here halves are used only when the bay is longer than wide, so a square bay gets full
		/// ledgers in both directions.
		/// </summary>
		private void tracerMoisePlancherY(Plan myPlan)
		{
			if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab)
			{
				NiveauPoutreCrab niveauPoutreCrab = (NiveauPoutreCrab)myMaille.getLowerNiveau(this);
				if (niveauPoutreCrab.decalagePoutreY == 2f)
					return;
			}
			bool isMoiseRenforcee = false;
			INiveau prevNiveau = myMaille.getPrevNiveau(this);
			if (myMaille.longueur >= 2f && myMaille.myFile.largeur >= 2f && !isPorteeX && isPlancher)
			{
				isMoiseRenforcee = true;
				isRenforcee = true;
			}
			else if (prevNiveau != null && prevNiveau.isRenforcee && !prevNiveau.isPorteeX)
			{
				isMoiseRenforcee = true;
				if (!isPorteeX)
				{
					isRenforcee = false;
				}
			}
			else
			{
				isMoiseRenforcee = false;
				if (!isPorteeX)
				{
					isRenforcee = false;
				}
			}
			if (myMaille.longueur > myMaille.myFile.largeur)
			{
				int index = 0;
				foreach (INiveau niveau in myMaille.niveaux)
				{
					if (niveau == this)
					{
						break;
					}
					index++;
				}
				// Same index parity as the X method: the left half at Y2 - largeur / 2 is raised
				// when the flag is true, and the right half at Y1 when it is false, while the
				// other two halves stay at Z1. Unlike the X method, every half follows
				// isMoiseRenforcee.
				bool isPorteeXPlancher = myMaille.isPorteeX;
				if (index % 2 == 0)
				{
					isPorteeXPlancher = !isPorteeXPlancher;
				}
				myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y1, Z1, 90f);
				if (isPorteeXPlancher)
				{
					myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2f, Z1 + 0.5f, 90f);
				}
				else
				{
                    myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2f, Z1, 90f);
                }
				if (!isPorteeXPlancher)
				{
					myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 0.5f, 90f);
				}
				else
				{
                    myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y1, Z1, 90f);
                }
                myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2f, Z1, 90f);
			}
			else
			{
                myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1, 90f);
                // The X2 ledger follows isRenforcee as updated above, and is reinforced only for a
                // level that does not span X.
                myPlan.AddEntity(isRenforcee && !isPorteeX ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1, 90f);
            }
		}

		/// <summary>
		/// Draws one full ledger across the middle of the bay. It runs along X at mid Y when the
		/// bay is longer than wide, and otherwise along Y at mid X, inserted from Y2 at 270
		/// degrees. Example: X1 = 0 and X2 = 2 place it at X = 1.
		/// </summary>
		private void tracerMoiseEscalierCentre(Plan myPlan)
		{
			if (myMaille.longueur > myMaille.myFile.largeur)
			{
				myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, (myMaille.myFile.Y2 + myMaille.myFile.Y1) / 2f, Z1, 0f);
			}
			else
			{
				myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, (myMaille.X1 + myMaille.X2) / 2f, myMaille.myFile.Y2, Z1, 270f);
			}
		}

		/// <summary>
		/// Adds a ledger 1 above Z1 on the front and rear lines, on each side with no guardrail
		/// where the neighbour beyond is missing, a wall, a void or a beam level. Nothing is added
		/// when the deck rests on a NiveauPoutreCrab with decalagePoutreX 2.
		/// </summary>
		private void tracerMoise1mX(Plan myPlan)
		{
			if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab)
			{
				NiveauPoutreCrab niveauPoutreCrab = (NiveauPoutreCrab)myMaille.getLowerNiveau(this);
				if (niveauPoutreCrab.decalagePoutreX == 2f)
					return;
			}
			if (!isGardeCorpsExt)
			{
				INiveau afterNiveau = myMaille.getAfterNiveau(this);
				// A neighbour of any other level type leaves this side without the 1m ledger.
				if (afterNiveau == null || afterNiveau is NiveauMur || afterNiveau is NiveauVide || afterNiveau is NiveauPoutreCrab)
				{
					myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1f, 0f);
				}
			}
			if (!isGardeCorpsInt)
			{
				INiveau beforeNiveau = myMaille.getBeforeNiveau(this);
				if (beforeNiveau == null || beforeNiveau is NiveauMur || beforeNiveau is NiveauVide || beforeNiveau is NiveauPoutreCrab)
				{
					myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1f, 0f);
				}
			}
		}

		/// <summary>
		/// Same rule for the left (X1) and right (X2) lines, using the prev and next neighbours,
		/// the side guardrail flags and decalagePoutreY.
		/// </summary>
		private void tracerMoise1mY(Plan myPlan)
		{
			if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab)
			{
				NiveauPoutreCrab niveauPoutreCrab = (NiveauPoutreCrab)myMaille.getLowerNiveau(this);
				if (niveauPoutreCrab.decalagePoutreY == 2f)
					return;
			}
			if (!isGardeCorpsG)
			{
				INiveau prevNiveau = myMaille.getPrevNiveau(this);
				if (prevNiveau == null || prevNiveau is NiveauMur || prevNiveau is NiveauVide || prevNiveau is NiveauPoutreCrab)
				{
					myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 1f, 90f);
				}
			}
			if (!isGardeCorpsD)
			{
				INiveau nextNiveau = myMaille.getNextNiveau(this);
				if (nextNiveau == null || nextNiveau is NiveauMur || nextNiveau is NiveauVide || nextNiveau is NiveauPoutreCrab)
				{
					myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1f, 90f);
				}
			}
		}

		/// <summary>
		/// Tests evenness by subtracting 2 until the value drops below 2, then accepting a
		/// remainder in [0, 1). Examples: 4 goes 4, 2, 0 and gives true; 3 goes 3, 1 and gives
		/// false; 2.5 ends at 0.5 and gives true. A negative input skips the loop and gives false,
		/// and the loop runs about nombre / 2 times.
		/// </summary>
		public bool isPair(float nombre)
		{
			bool result = false;
			float i;
			for (i = nombre; i >= 2.0; i -= 2f)
			{
			}
			if (i >= 0.0 && i < 1.0)
			{
				result = true;
			}
			return result;
		}
	}
}
