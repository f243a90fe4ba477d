/*
 * Builds a plan of a tower ring by placing named blocks into a Plan at positions derived from four
 * corner points A, B, C and D. The cell towers compute their corners from a radial distance, a
 * cell length and width, and a rotation in radians. TourFausseMaille instead receives its corners
 * in tracerBase and derives its rotation from the D→C edge. tracerBase sets
 * hauteurEnCourApresDepart, and tracerTour reads it as the start height, so tracerBase has to run
 * before tracerTour. Each tracerTour then walks down from the top floor in 2-unit steps, adding
 * entities at every level and, for cell towers, posts and anchors first.
 */
using System;

using Noemi.Utilitaires.DAO;

namespace Noemi.Metier.Circulaire
{
	/// <summary>
	/// Cell tower that keeps TourCelluleSimple's corners and adds its own post, anchor and
	/// per-level drawing. When there is a ladder (isEchelle), it also switches the access block
	/// between the C and A sides at each level.
	/// </summary>
	internal class TourCelluleFaibleLongueur : TourCelluleSimple
	{
		/// <summary>
		/// Only compared with "amarrageMilieu" in tracerAmarrageInt, where that value lowers the
		/// first anchor by half a spacing. Any other value, including null, leaves the first anchor
		/// at the top level.
		/// </summary>
		protected string typeAmarrageMontant;

		public TourCelluleFaibleLongueur(double distance, double rotationTour, double longueurCellule, double largeurCellule)
			: base(distance, rotationTour, longueurCellule, largeurCellule)
		{
			// Before rotation, A and B sit on the outer line x = distance, and C and D sit on x =
			// distance − largeurCellule; the cell is centred on y = 0. Example: distance 5, length
			// 2.5, width 0.7 give A(5,−1.25), B(5,1.25), C(4.3,1.25) and D(4.3,−1.25), which are
			// then rotated by rotationTour.
			var point = new Point(distance, (0.0 - longueurCellule) / 2.0);
			point = point.rotate(rotationTour);
			setA(point);
			point = new Point(distance, longueurCellule / 2.0);
			point = point.rotate(rotationTour);
			setB(point);
			point = new Point(distance - largeurCellule, longueurCellule / 2.0);
			point = point.rotate(rotationTour);
			setC(point);
			point = new Point(distance - largeurCellule, (0.0 - longueurCellule) / 2.0);
			point = point.rotate(rotationTour);
			setD(point);
		}

		/// <summary>
		/// Walks from plancherHaut down in 2-unit steps while above departPlancher + 0.5, placing
		/// an anchor every pas units. Example with pas 4, from 10 down to 0: anchors at 10, 6 and
		/// 2. With "amarrageMilieu", compteur starts at 2, so the anchors fall at 8 and 4.
		/// </summary>
		protected override void tracerAmarrageInt(Plan myPlan, float departPlancher, Point pos, float plancherHaut, TypeAmarrage typeAmarrage, TypeBache typeBache, bool isSecondPassage, float rotation, float distancePlancherFacade, bool isAmarrageDroite)
		{
			var hauteur = plancherHaut;
			// The spacing doubles to 8 only when typeBache.idp is exactly "nonBache".
			var pas = 4;
			if (typeBache.idp == "nonBache")
			{
				pas = 8;
			}

			var compteur = pas;
			if (typeAmarrageMontant == "amarrageMilieu")
			{
				// pas / 2 is integer division: 4 gives 2 and 8 gives 4, so this starts the counter
				// half a spacing early.
				compteur -= pas / 2;
			}

			while (hauteur > departPlancher + 0.5f)
			{
				// The counter is reset before it is incremented, so after a placement it reads 2
				// at the next level. It reaches pas again after pas / 2 levels.
				if (compteur == pas)
				{
					compteur = 0;
					positionAmarrage.placerAmarrage(myPlan, pos, hauteur, typeAmarrage, rotation, true, distancePlancherFacade, blocCaleButon, isAmarrageDroite, rotationTourCelulle);
				}

				hauteur -= 2f;
				compteur += 2;
			}
		}

		/// <summary>
		/// Posts at A and B always use the exterior configuration and end at top + 1. typeDeTour
		/// chooses the C/D layout. "depart" gives C interior with interior anchors and D exterior
		/// with exterior anchors. "arrivee" mirrors this. Any other value gives two interior posts,
		/// with interior anchors on C only.
		/// </summary>
		protected override void positionnerEnsemblePoteauAmarrage(Plan myPlan, float hauteurPlancherHaut)
		{
			float departPlancher = hauteurEnCourApresDepart;
			float hauteurPoteauInt = hauteurPlancherHaut;
			tracerPoteau(myPlan, hauteurPlancherHaut, A, depart.departMontantExt, depart.finitionMontantExt, hauteurPlancherHaut + 1f);
			tracerPoteau(myPlan, hauteurPlancherHaut, B, depart.departMontantExt, depart.finitionMontantExt, hauteurPlancherHaut + 1f);
			// Interior posts end 1 unit above the top floor only in the "GC Ext./Int." mode;
			// otherwise they stop at the top floor.
			if (typeGC == TypeGCIntExt)
			{
				hauteurPoteauInt += 1f;
			}

			if (typeDeTour == "depart")
			{
				tracerPoteau(myPlan, hauteurPlancherHaut, C, depart.departMontantInt, depart.finitionMontantInt, hauteurPoteauInt);
				// rotationTour is in radians and is converted to degrees for the anchor rotation,
				// as it is for every entity angle in this file.
				tracerAmarrageInt(myPlan, departPlancher, C, hauteurPlancherHaut, amarrage.typeAmarrage, amarrage.typeBache, isSecondPassage: false, (float)(rotationTour * 180.0 / Math.PI), distanceMontantFacade, isAmarrageDroite: false);
				tracerPoteau(myPlan, hauteurPlancherHaut, D, depart.departMontantExt, depart.finitionMontantExt, hauteurPlancherHaut + 1f);
				tracerAmarrageExt(myPlan, departPlancher, D, hauteurPlancherHaut, amarrage.typeAmarrage, amarrage.typeBache, (float)(rotationTour * 180.0 / Math.PI), distanceMontantFacade, isAmarrageDroite: true);
			}
			else if (typeDeTour == "arrivee")
			{
				tracerPoteau(myPlan, hauteurPlancherHaut, D, depart.departMontantInt, depart.finitionMontantInt, hauteurPoteauInt);
				tracerAmarrageInt(myPlan, departPlancher, D, hauteurPlancherHaut, amarrage.typeAmarrage, amarrage.typeBache, isSecondPassage: true, (float)(rotationTour * 180.0 / Math.PI), distanceMontantFacade, isAmarrageDroite: true);
				tracerPoteau(myPlan, hauteurPlancherHaut, C, depart.departMontantExt, depart.finitionMontantExt, hauteurPlancherHaut + 1f);
				tracerAmarrageExt(myPlan, departPlancher, C, hauteurPlancherHaut, amarrage.typeAmarrage, amarrage.typeBache, (float)(rotationTour * 180.0 / Math.PI), distanceMontantFacade, isAmarrageDroite: false);
			}
			else
			{
				tracerPoteau(myPlan, hauteurPlancherHaut, C, depart.departMontantInt, depart.finitionMontantInt, hauteurPoteauInt);
				tracerAmarrageInt(myPlan, departPlancher, C, hauteurPlancherHaut, amarrage.typeAmarrage, amarrage.typeBache, isSecondPassage: false, (float)(rotationTour * 180.0 / Math.PI), distanceMontantFacade, isAmarrageDroite: false);
				tracerPoteau(myPlan, hauteurPlancherHaut, D, depart.departMontantInt, depart.finitionMontantInt, hauteurPoteauInt);
			}
		}

		/// <summary>
		/// Draws posts and anchors first, then the four "lc" edges at the start height, then each
		/// floor level from the top down. Block names carry sizes in centimetres; a length of 2.57
		/// gives "lc257". Edge angles are 90° for A, 180° for B, 270° for C and 0° for D, each plus
		/// the tower rotation.
		/// </summary>
		public override void tracerTour(Plan myPlan, float hauteurPlancherHaut)
		{
			float hauteurDepart = hauteurEnCourApresDepart;
			positionnerEnsemblePoteauAmarrage(myPlan, hauteurPlancherHaut);
			myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100.0), (float)A.X, (float)A.Y, hauteurDepart, (float)(90.0 + rotationTour * 180.0 / Math.PI));
			myPlan.AddEntity("lc" + Math.Round(largeurCellule * 100.0), (float)B.X, (float)B.Y, hauteurDepart, (float)(180.0 + rotationTour * 180.0 / Math.PI));
			myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100.0), (float)C.X, (float)C.Y, hauteurDepart, (float)(270.0 + rotationTour * 180.0 / Math.PI));
			myPlan.AddEntity("lc" + Math.Round(largeurCellule * 100.0), (float)D.X, (float)D.Y, hauteurDepart, (float)(0.0 + rotationTour * 180.0 / Math.PI));
			// First level is 0.0192 below the top. Example: top 10, start 0, not facade: the
			// levels are 9.9808, 7.9808 … −0.0192, because the limit is −0.25. With isDepartFacade
			// the limit is 0.25, so the last level is 1.9808.
			float hauteurPlancher = hauteurPlancherHaut - 0.0192f;
			float hauteurLimite = hauteurEnCourApresDepart;
			if (!depart.isDepartFacade)
			{
				hauteurLimite -= 0.25f;
			}
			else
			{
				hauteurLimite += 0.25f;
			}

			// Starts false, so with a ladder the top level's access block goes on C, the next on
			// A, and so on alternately.
			bool isCoteA = false;
			while (hauteurPlancher > hauteurLimite)
			{
				// In "GC Ext./Int." mode, the inner C edge also gets a GC and a "pl" block at each
				// level.
				if (typeGC == TypeGCIntExt)
				{
					addGC(myPlan, choixGC, (float)longueurCellule, C, (float)(270.0 + rotationTour * 180.0 / Math.PI), hauteurPlancher + 1f);
					myPlan.AddEntity("pl" + Math.Round(longueurCellule * 100.0), (float)C.X, (float)C.Y, hauteurPlancher, (float)(270.0 + rotationTour * 180.0 / Math.PI));
				}

				addGC(myPlan, choixGC, (float)longueurCellule, A, (float)(90.0 + rotationTour * 180.0 / Math.PI), hauteurPlancher + 1f);
				myPlan.AddEntity("pl" + Math.Round(longueurCellule * 100.0), (float)A.X, (float)A.Y, hauteurPlancher, (float)(90.0 + rotationTour * 180.0 / Math.PI));
				myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100.0), (float)A.X, (float)A.Y, hauteurPlancher, (float)(90.0 + rotationTour * 180.0 / Math.PI));
				myPlan.AddEntity("lc" + Math.Round(largeurCellule * 100.0), (float)B.X, (float)B.Y, hauteurPlancher, (float)(180.0 + rotationTour * 180.0 / Math.PI));
				myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100.0), (float)C.X, (float)C.Y, hauteurPlancher, (float)(270.0 + rotationTour * 180.0 / Math.PI));
				myPlan.AddEntity("lc" + Math.Round(largeurCellule * 100.0), (float)D.X, (float)D.Y, hauteurPlancher, (float)(0.0 + rotationTour * 180.0 / Math.PI));
				// "arrivee" puts the 0.7-length side pieces on B and "depart" puts them on D. Any
				// other type adds none. The "d70200" block sits one level (2 units) below the
				// current floor.
				if (typeDeTour == "arrivee")
				{
					addGC(myPlan, choixGC, 0.7f, B, (float)(180.0 + rotationTour * 180.0 / Math.PI), hauteurPlancher + 1f);
					myPlan.AddEntity("d70200", (float)B.X, (float)B.Y, hauteurPlancher - 2f, (float)(180.0 + rotationTour * 180.0 / Math.PI));
					myPlan.AddEntity("pl70", (float)B.X, (float)B.Y, hauteurPlancher, (float)(180.0 + rotationTour * 180.0 / Math.PI));
				}
				else if (typeDeTour == "depart")
				{
					addGC(myPlan, choixGC, 0.7f, D, (float)(0.0 + rotationTour * 180.0 / Math.PI), hauteurPlancher + 1f);
					myPlan.AddEntity("d70200", (float)D.X, (float)D.Y, hauteurPlancher - 2f, (float)(0.0 + rotationTour * 180.0 / Math.PI));
					myPlan.AddEntity("pl70", (float)D.X, (float)D.Y, hauteurPlancher, (float)(0.0 + rotationTour * 180.0 / Math.PI));
				}

				// Skips the top level, since 9.9808 + 2 is not below 10. Diagonals go on every
				// lower level, and one more is added at the start height after the loop.
				if (hauteurPlancher + 2f < hauteurPlancherHaut)
				{
					placerDiago(myPlan, (float)longueurCellule, A, B, C, D, hauteurPlancher, (float)rotationTour, isDiagoAC, posDiag);
				}

				if (isEchelle)
				{
					string blocAcces;
					// A level at least 2 above the start uses the configured trap type; lower
					// levels fall back to plancherClassique.
					if (hauteurPlancher - 2f >= hauteurEnCourApresDepart)
					{
						blocAcces = getBlocAcces((float)Math.Round(longueurCellule * 100.0), (float)Math.Round(largeurCellule * 100.0), typeTrappe);
						// Strictly more than 2 above the start adds an extra "lc" at half a unit
						// below the floor on A. In the Ext./Int. mode it also adds one at D, with
						// the same 90° angle.
						if (hauteurPlancher - 2f > hauteurEnCourApresDepart)
						{
							myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100.0), (float)A.X, (float)A.Y, hauteurPlancher - 0.5f, (float)(90.0 + rotationTour * 180.0 / Math.PI));
							if (typeGC == TypeGCIntExt)
							{
								myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100.0), (float)D.X, (float)D.Y, hauteurPlancher - 0.5f, (float)(90.0 + rotationTour * 180.0 / Math.PI));
							}
						}
					}
					else
					{
						blocAcces = getBlocAcces((float)Math.Round(longueurCellule * 100.0), (float)Math.Round(largeurCellule * 100.0), TourCellule.typePlancher.plancherClassique);
					}

					if (isCoteA)
					{
						myPlan.AddEntity(blocAcces, (float)A.X, (float)A.Y, hauteurPlancher, (float)(90.0 + rotationTour * 180.0 / Math.PI));
					}
					else
					{
						myPlan.AddEntity(blocAcces, (float)C.X, (float)C.Y, hauteurPlancher, (float)(270.0 + rotationTour * 180.0 / Math.PI));
					}

					isCoteA = !isCoteA;
				}
				else if (Math.Round(hauteurPlancher, 2) - 0.5 >= Math.Round(hauteurEnCourApresDepart, 2))
				{
					string blocAcces = getBlocAcces((float)Math.Round(longueurCellule * 100.0), (float)Math.Round(largeurCellule * 100.0), TourCellule.typePlancher.plancherClassique);
					myPlan.AddEntity(blocAcces, (float)A.X, (float)A.Y, hauteurPlancher, (float)(90.0 + rotationTour * 180.0 / Math.PI));
				}

				hauteurPlancher -= 2f;
			}

			// After the loop, hauteurPlancher is one step below the last level drawn. Its absolute
			// value is compared with the start height to decide whether a classique access block
			// is added on A at the start height.
			if (isEchelle && Math.Abs(hauteurPlancher) <= hauteurEnCourApresDepart)
			{
				string blocAcces = getBlocAcces((float)Math.Round(longueurCellule * 100.0), (float)Math.Round(largeurCellule * 100.0), TourCellule.typePlancher.plancherClassique);
				myPlan.AddEntity(blocAcces, (float)A.X, (float)A.Y, hauteurEnCourApresDepart, (float)(90.0 + rotationTour * 180.0 / Math.PI));
			}

			placerDiago(myPlan, (float)longueurCellule, A, B, C, D, hauteurEnCourApresDepart, (float)rotationTour, isDiagoAC, posDiag);
		}
	}
	/// <summary>
	/// Only sets the centred corners; all drawing comes from TourCellule.
	/// </summary>
	internal class TourCelluleSimple : TourCellule
	{
		public TourCelluleSimple(double distance, double rotationTour, double longueurCellule, double largeurCellule)
			: base(distance, rotationTour, longueurCellule, largeurCellule)
		{
			// Same corner layout as TourCelluleFaibleLongueur: A and B on the outer line, C and D
			// largeurCellule further in, spanning y from −L/2 to L/2 before rotation.
			var point = new Point(distance, (0.0 - longueurCellule) / 2.0);
			point = point.rotate(rotationTour);
			setA(point);
			point = new Point(distance, longueurCellule / 2.0);
			point = point.rotate(rotationTour);
			setB(point);
			point = new Point(distance - largeurCellule, longueurCellule / 2.0);
			point = point.rotate(rotationTour);
			setC(point);
			point = new Point(distance - largeurCellule, (0.0 - longueurCellule) / 2.0);
			point = point.rotate(rotationTour);
			setD(point);
		}
	}
	/// <summary>
	/// Cell whose corners run from y = 0 to y = L instead of being centred. It has posts only on B
	/// and C, and no D edge, no diagonals and no anchors.
	/// </summary>
	internal class TourCelluleDoubleDeuxiemePartie : TourCellule
	{
		public TourCelluleDoubleDeuxiemePartie(double distance, double rotationTour, double longueurCellule, double largeurCellule)
			: base(distance, rotationTour, longueurCellule, largeurCellule)
		{
			// Example: distance 5, length 2.5, width 0.7 give A(5,0), B(5,2.5), C(4.3,2.5) and
			// D(4.3,0) before rotation.
			var point = new Point(distance, 0.0);
			point = point.rotate(rotationTour);
			setA(point);
			point = new Point(distance, longueurCellule);
			point = point.rotate(rotationTour);
			setB(point);
			point = new Point(distance - largeurCellule, longueurCellule);
			point = point.rotate(rotationTour);
			setC(point);
			point = new Point(distance - largeurCellule, 0.0);
			point = point.rotate(rotationTour);
			setD(point);
		}

		/// <summary>
		/// Runs depart.calculSR_Apres_select with the top height before depart.hauteurPlancherBas
		/// is read. It draws bases only at B and C, then sets the start height that tracerTour
		/// uses.
		/// </summary>
		public override void tracerBase(Plan myPlan, float hauteurPlancherBas, float hauteurPlancherHaut, Point A, Point B, Point C, Point D)
		{
			depart.calculSR_Apres_select(hauteurPlancherHaut);
			tracerBasePoint(myPlan, getB(), rotationTour * 180.0 / Math.PI);
			tracerBasePoint(myPlan, getC(), rotationTour * 180.0 / Math.PI);
			hauteurEnCourApresDepart = hauteurPlancherBas + depart.hauteurPlancherBas;
		}

		/// <summary>
		/// The B post is exterior and ends at top + 1. The C post is interior and ends at top, or
		/// top + 1 in Ext./Int. mode.
		/// </summary>
		protected override void positionnerEnsemblePoteauAmarrage(Plan myPlan, float hauteurPlancherHaut)
		{
			float hauteurPoteauInt = hauteurPlancherHaut;
			if (typeGC == TypeGCIntExt)
			{
				hauteurPoteauInt += 1f;
			}

			tracerPoteau(myPlan, hauteurPlancherHaut, B, depart.departMontantExt, depart.finitionMontantExt, hauteurPlancherHaut + 1f);
			tracerPoteau(myPlan, hauteurPlancherHaut, C, depart.departMontantInt, depart.finitionMontantInt, hauteurPoteauInt);
		}

		/// <summary>
		/// Same level walk as TourCelluleFaibleLongueur, but with three "lc" edges (A, B, C), no
		/// diagonals and the access block always on A. With a ladder, the trap type applies from
		/// 0.5 above the start, not 2.
		/// </summary>
		public override void tracerTour(Plan myPlan, float hauteurPlancherHaut)
		{
			float hauteurDepart = hauteurEnCourApresDepart;
			positionnerEnsemblePoteauAmarrage(myPlan, hauteurPlancherHaut);
			myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100.0), (float)A.X, (float)A.Y, hauteurDepart, (float)(90.0 + rotationTour * 180.0 / Math.PI));
			myPlan.AddEntity("lc" + Math.Round(largeurCellule * 100.0), (float)B.X, (float)B.Y, hauteurDepart, (float)(180.0 + rotationTour * 180.0 / Math.PI));
			myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100.0), (float)C.X, (float)C.Y, hauteurDepart, (float)(270.0 + rotationTour * 180.0 / Math.PI));
			float hauteurLimite = hauteurEnCourApresDepart;
			if (!depart.isDepartFacade)
			{
				hauteurLimite -= 0.25f;
			}
			else
			{
				hauteurLimite += 0.25f;
			}

			// The loop stops strictly above hauteurLimite, which is the start ± 0.25 depending on
			// isDepartFacade.
			for (float hauteurPlancher = hauteurPlancherHaut - 0.0192f; hauteurPlancher > hauteurLimite; hauteurPlancher -= 2f)
			{
				if (typeGC == TypeGCIntExt)
				{
					addGC(myPlan, choixGC, (float)longueurCellule, C, (float)(270.0 + rotationTour * 180.0 / Math.PI), hauteurPlancher + 1f);
					myPlan.AddEntity("pl" + Math.Round(longueurCellule * 100.0), (float)C.X, (float)C.Y, hauteurPlancher, (float)(270.0 + rotationTour * 180.0 / Math.PI));
				}

				addGC(myPlan, choixGC, (float)longueurCellule, A, (float)(90.0 + rotationTour * 180.0 / Math.PI), hauteurPlancher + 1f);
				myPlan.AddEntity("pl" + Math.Round(longueurCellule * 100.0), (float)A.X, (float)A.Y, hauteurPlancher, (float)(90.0 + rotationTour * 180.0 / Math.PI));
				myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100.0), (float)A.X, (float)A.Y, hauteurPlancher, (float)(90.0 + rotationTour * 180.0 / Math.PI));
				myPlan.AddEntity("lc" + Math.Round(largeurCellule * 100.0), (float)B.X, (float)B.Y, hauteurPlancher, (float)(180.0 + rotationTour * 180.0 / Math.PI));
				myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100.0), (float)C.X, (float)C.Y, hauteurPlancher, (float)(270.0 + rotationTour * 180.0 / Math.PI));
				if (typeDeTour == "arrivee")
				{
					addGC(myPlan, choixGC, 0.7f, B, (float)(180.0 + rotationTour * 180.0 / Math.PI), hauteurPlancher + 1f);
					myPlan.AddEntity("d70200", (float)B.X, (float)B.Y, hauteurPlancher - 2f, (float)(180.0 + rotationTour * 180.0 / Math.PI));
					myPlan.AddEntity("pl70", (float)B.X, (float)B.Y, hauteurPlancher, (float)(180.0 + rotationTour * 180.0 / Math.PI));
				}
				else if (typeDeTour == "depart")
				{
					addGC(myPlan, choixGC, 0.7f, D, (float)(0.0 + rotationTour * 180.0 / Math.PI), hauteurPlancher + 1f);
					myPlan.AddEntity("d70200", (float)D.X, (float)D.Y, hauteurPlancher - 2f, (float)(0.0 + rotationTour * 180.0 / Math.PI));
					myPlan.AddEntity("pl70", (float)D.X, (float)D.Y, hauteurPlancher, (float)(0.0 + rotationTour * 180.0 / Math.PI));
				}

				if (isEchelle)
				{
					string blocAcces;
					if (hauteurPlancher - 0.5f >= hauteurEnCourApresDepart)
					{
						blocAcces = getBlocAcces((float)Math.Round(longueurCellule * 100.0), (float)Math.Round(largeurCellule * 100.0), typeTrappe);
					}
					else
					{
						blocAcces = getBlocAcces((float)Math.Round(longueurCellule * 100.0), (float)Math.Round(largeurCellule * 100.0), TourCellule.typePlancher.plancherClassique);
					}

					myPlan.AddEntity(blocAcces, (float)A.X, (float)A.Y, hauteurPlancher, (float)(90.0 + rotationTour * 180.0 / Math.PI));
				}
				else if (hauteurPlancher - 0.5f >= hauteurEnCourApresDepart)
				{
					string blocAcces = getBlocAcces((float)Math.Round(longueurCellule * 100.0), (float)Math.Round(largeurCellule * 100.0), TourCellule.typePlancher.plancherClassique);
					myPlan.AddEntity(blocAcces, (float)A.X, (float)A.Y, hauteurPlancher, (float)(90.0 + rotationTour * 180.0 / Math.PI));
				}
			}
		}
	}
	/// <summary>
	/// Holds a tube block name, its nominal length in centimetres and the gap width in metres.
	/// longueurDiagMoyen is half the difference between the two.
	/// </summary>
	internal class DiagRose
	{
		public string nomDiag;

		public int longueurDiag;

		public float longueurDiagMoyen;

		public float longueurEcart;

		public DiagRose(string nomDiag, int longueurDiag, float longueurEcart)
		{
			this.longueurDiag = longueurDiag;
			this.nomDiag = nomDiag;
			this.longueurEcart = longueurEcart;
			longueurDiagMoyen = calculMoyenDiag(this.longueurDiag, this.longueurEcart);
		}

		/// <summary>
		/// The width is scaled by 100 to compare it with the centimetre length. Example: ("t090",
		/// 90, 0.6) gives |90 − 60| / 2 = 15. The result is never negative.
		/// </summary>
		private float calculMoyenDiag(int longueurDiag, float longueurFM)
		{
			float ecart = Math.Abs(longueurDiag - longueurFM * 100f);
			return ecart / 2f;
		}
	}

	/// <summary>
	/// Shared base for towers: a radial distance, a rotation in radians and four corner points.
	/// Subclasses fill the corners either in their constructor or in tracerBase, and implement
	/// drawing and copying.
	/// </summary>
	public abstract class TourCirculaire
	{
		protected double distance;

		protected double rotationTour;

		protected Point A;

		protected Point B;

		protected Point C;

		protected Point D;

		/// <summary>
		/// typeGC strings are compared against this value to switch on the extra inner-edge parts
		/// and taller interior posts.
		/// </summary>
		protected internal static string TypeGCIntExt => "GC Ext./Int.";

		public TourCirculaire(double distance, double rotationTour)
		{
			this.distance = distance;
			this.rotationTour = rotationTour;
		}

		public abstract void tracerBase(Plan myPlan, float hauteurPlancherBas, float hauteurPlancherHaut, Point A, Point B, Point C, Point D);

		public abstract void tracerTour(Plan myPlan, float hauteurPlancherHaut);

		public Point getA()
		{
			return A;
		}

		public Point getB()
		{
			return B;
		}

		public Point getC()
		{
			return C;
		}

		public Point getD()
		{
			return D;
		}

		public void setA(Point A)
		{
			this.A = A;
		}

		public void setB(Point B)
		{
			this.B = B;
		}

		public void setC(Point C)
		{
			this.C = C;
		}

		public void setD(Point D)
		{
			this.D = D;
		}

		public abstract TourCirculaire copier();

		/// <summary>
		/// Writes this tower's corners, distance and rotation into the given tower. copier
		/// implementations call it after constructing the new instance.
		/// </summary>
		protected void copierTourCirculaire(ref TourCirculaire tour)
		{
			tour.A = A;
			tour.B = B;
			tour.C = C;
			tour.D = D;
			tour.distance = distance;
			tour.rotationTour = rotationTour;
		}
	}
	/// <summary>
	/// Plank block name paired with its length in centimetres. TourFausseMaille uses the length to
	/// centre the block on the outer gap.
	/// </summary>
	internal class Planchacier
	{
		public float longueur;

		public string nom;

		public Planchacier(string nom, float longueur)
		{
			this.longueur = longueur;
			this.nom = nom;
		}
	}
	/// <summary>
	/// Tower that gets its corners from tracerBase rather than computing them. It places tubes
	/// across the outer A–B and inner D–C gaps, plus a plank block at each level.
	/// </summary>
	internal class TourFausseMaille : TourCirculaire
	{
		private ConfigurationPoteau depart;

		private float hauteurEnCourApresDepart;

		private string typeGC;

		private DiagRose tubeInt;

		private DiagRose tubeExt;

		private float angleFM;

		private float largeurFMInt;

		private float largeurFMExt;

		private Planchacier planchacierBlock;

		/// <summary>
		/// Chooses tubes by width in centimetres. The inner tube is t060 below 50, t090 below 80,
		/// t125 below 115, otherwise t180. The outer tube adds t180 below 170, t200 below 190,
		/// otherwise t220. Negative widths fall into the last branch. Example: outer width 1.2 →
		/// 120 cm → t180 with a 200 plank, and mean offset |180 − 120| / 2 = 30.
		/// </summary>
		public TourFausseMaille(double distance, double rotationTour, ConfigurationPoteau depart, string typeGC, float LargeurFMExt, float LargeurFMInt, float angleFM)
			: base(distance, rotationTour)
		{
			this.depart = depart;
			hauteurEnCourApresDepart = 0f;
			this.typeGC = typeGC;
			this.angleFM = angleFM;
			largeurFMExt = LargeurFMExt;
			largeurFMInt = LargeurFMInt;
			if (LargeurFMInt * 100f >= 0f && LargeurFMInt * 100f < 50f)
			{
				tubeInt = new DiagRose("t060", 60, LargeurFMInt);
			}
			else if (LargeurFMInt * 100f >= 50f && LargeurFMInt * 100f < 80f)
			{
				tubeInt = new DiagRose("t090", 90, LargeurFMInt);
			}
			else if (LargeurFMInt * 100f >= 80f && LargeurFMInt * 100f < 115f)
			{
				tubeInt = new DiagRose("t125", 125, LargeurFMInt);
			}
			else
			{
				tubeInt = new DiagRose("t180", 180, LargeurFMInt);
			}

			if (LargeurFMExt * 100f >= 0f && LargeurFMExt * 100f < 50f)
			{
				tubeExt = new DiagRose("t060", 60, LargeurFMExt);
				planchacierBlock = new Planchacier("planc100x3-6clous", 100f);
			}
			else if (LargeurFMExt * 100f >= 50f && LargeurFMExt * 100f < 80f)
			{
				tubeExt = new DiagRose("t090", 90, LargeurFMExt);
				planchacierBlock = new Planchacier("planc100x3-6clous", 100f);
			}
			else if (LargeurFMExt * 100f >= 80f && LargeurFMExt * 100f < 115f)
			{
				tubeExt = new DiagRose("t125", 125, LargeurFMExt);
				planchacierBlock = new Planchacier("planc150x3-6clous", 150f);
			}
			else if (LargeurFMExt * 100f >= 115f && LargeurFMExt * 100f < 170f)
			{
				tubeExt = new DiagRose("t180", 180, LargeurFMExt);
				planchacierBlock = new Planchacier("planc200x3-6clous", 200f);
			}
			else if (LargeurFMExt * 100f >= 170f && LargeurFMExt * 100f < 190f)
			{
				tubeExt = new DiagRose("t200", 200, LargeurFMExt);
				planchacierBlock = new Planchacier("planc200x3-6clous", 200f);
			}
			else
			{
				tubeExt = new DiagRose("t220", 220, LargeurFMExt);
				planchacierBlock = new Planchacier("planc250x3-6clous", 250f);
			}
		}

		/// <summary>
		/// Uses absolute differences, so the result lies in [0, π/2] whatever the direction of the
		/// edge. Example: from (0,0) to (1,1) gives π/4. With equal X and non-zero ΔY, the float
		/// division gives infinity and the result is π/2.
		/// </summary>
		private double calculRotatTour(Point point1, Point point2)
		{
			float ecartX = (float)Math.Abs(point2.X - point1.X);
			float ecartY = (float)Math.Abs(point2.Y - point1.Y);
			return (float)Math.Atan(ecartY / ecartX);
		}

		/// <summary>
		/// Stores the given corners and replaces the constructor rotation with the D→C edge angle.
		/// It also sets the start height that tracerTour reads, and draws nothing.
		/// </summary>
		public override void tracerBase(Plan myPlan, float hauteurPlancherBas, float hauteurPlancherHaut, Point A, Point B, Point C, Point D)
		{
			setA(A);
			setB(B);
			setC(C);
			setD(D);
			rotationTour = calculRotatTour(D, C);
			hauteurEnCourApresDepart = hauteurPlancherBas + depart.hauteurPlancherBas;
		}

		/// <summary>
		/// Centres the plank on the outer gap, adds one tube pair at start + 0.1, then walks the
		/// levels. Unlike the cell towers, the loop keeps a level that equals the limit.
		/// </summary>
		public override void tracerTour(Plan myPlan, float hauteurPlancherHaut)
		{
			float hauteurDepart = hauteurEnCourApresDepart;
			float hauteurLimite = hauteurEnCourApresDepart;
			if (!depart.isDepartFacade)
			{
				hauteurLimite -= 0.25f;
			}
			else
			{
				hauteurLimite += 0.25f;
			}

			// Example: plank 200, width 1.2 → |200 − 120| / 2 = 40 cm, so the plank origin is B
			// moved 0.4 back along the rotated X axis.
			float decalage = Math.Abs(planchacierBlock.longueur - largeurFMExt * 100f) / 2f;
			Point positionPlanchacier = B.mooveXPointRotate(rotationTour, -decalage / 100f);
			var hauteurInitiale = hauteurDepart;
			placerTube(myPlan, hauteurDepart + 0.1f, D, C, tubeInt.nomDiag, (float)(rotationTour * 180.0 / Math.PI), isExt: false, tubeInt.longueurDiagMoyen / 100f);
			placerTube(myPlan, hauteurDepart + 0.1f, A, B, tubeExt.nomDiag, (float)(rotationTour * 180.0 / Math.PI), isExt: true, tubeExt.longueurDiagMoyen / 100f);
			float hauteurPlancher = hauteurPlancherHaut - 0.0192f;
			while (hauteurPlancher >= hauteurLimite)
			{
				placerTube(myPlan, hauteurPlancher + 0.6f, A, B, tubeExt.nomDiag, (float)(rotationTour * 180.0 / Math.PI), isExt: true, tubeExt.longueurDiagMoyen / 100f);
				placerTube(myPlan, hauteurPlancher + 1.1f, A, B, tubeExt.nomDiag, (float)(rotationTour * 180.0 / Math.PI), isExt: true, tubeExt.longueurDiagMoyen / 100f);
				// Without Ext./Int., each level has one inner tube 0.18 below the floor. With it,
				// the inner edge gets tubes at +0.6 and +1.1, like the outer edge.
				if (typeGC != TypeGCIntExt)
				{
					placerTube(myPlan, hauteurPlancher - 0.18f, D, C, tubeInt.nomDiag, (float)(rotationTour * 180.0 / Math.PI), isExt: false, tubeInt.longueurDiagMoyen / 100f);
				}

				myPlan.AddEntity(planchacierBlock.nom, (float)positionPlanchacier.X, (float)positionPlanchacier.Y, hauteurPlancher, (float)(rotationTour * 180.0 / Math.PI));
				if (typeGC == TypeGCIntExt)
				{
					placerTube(myPlan, hauteurPlancher + 0.6f, D, C, tubeInt.nomDiag, (float)(rotationTour * 180.0 / Math.PI), isExt: false, tubeInt.longueurDiagMoyen / 100f);
					placerTube(myPlan, hauteurPlancher + 1.1f, D, C, tubeInt.nomDiag, (float)(rotationTour * 180.0 / Math.PI), isExt: false, tubeInt.longueurDiagMoyen / 100f);
				}

				hauteurPlancher -= 2f;
			}

			// Reduces to hauteurPlancher ≥ start. The loop leaves hauteurPlancher below the limit,
			// so this can only hold when isDepartFacade raised the limit to start + 0.25. In that
			// case it adds a tube at start + 1.9.
			if (hauteurPlancher + 2f >= hauteurInitiale + 2f)
			{
				placerTube(myPlan, hauteurInitiale + 1.9f, A, B, tubeExt.nomDiag, (float)(rotationTour * 180.0 / Math.PI), isExt: true, tubeExt.longueurDiagMoyen / 100f);
				if (typeGC == TypeGCIntExt)
				{
					placerTube(myPlan, hauteurInitiale + 1.9f, D, C, tubeInt.nomDiag, (float)(rotationTour * 180.0 / Math.PI), isExt: false, tubeInt.longueurDiagMoyen / 100f);
				}
			}
		}

		/// <summary>
		/// Marks both gap ends with "TORT4049" and places the tube from to2. The tube is shifted
		/// −0.055 along the rotated Y axis, then back by EcartMoyen (in metres) along X. Angles
		/// come from the field rotationTour, and the local B hides the corner field B in this
		/// method.
		/// </summary>
		private void placerTube(Plan myPlan, float hauteurPlancherEnCours, Point to1, Point to2, string tube, float rotation, bool isExt, float EcartMoyen)
		{
			myPlan.AddEntity("TORT4049", (float)to1.X, (float)to1.Y, hauteurPlancherEnCours, (float)(rotationTour * 180.0 / Math.PI));
			myPlan.AddEntity("TORT4049", (float)to2.X, (float)to2.Y, hauteurPlancherEnCours, (float)(rotationTour * 180.0 / Math.PI));
			Point B;
			if (isExt)
			{
				B = to2.mooveYPointRotate(rotationTour, -0.054999999701976776);
			}
			else
			{
				B = to2.mooveYPointRotate(rotationTour, -0.054999999701976776);
			}

			B = B.mooveXPointRotate(rotationTour, 0.0 - EcartMoyen);
			myPlan.AddEntity(tube, (float)B.X, (float)B.Y, hauteurPlancherEnCours, (float)(rotationTour * 180.0 / Math.PI));
		}

		/// <summary>
		/// The constructor resets hauteurEnCourApresDepart to 0 and copierTourCirculaire does not
		/// copy it. So a copy needs tracerBase again before tracerTour.
		/// </summary>
		public override TourCirculaire copier()
		{
			TourCirculaire tour = new TourFausseMaille(distance, rotationTour, depart, typeGC, largeurFMExt, largeurFMInt, angleFM);
			copierTourCirculaire(ref tour);
			return tour;
		}
	}
}
