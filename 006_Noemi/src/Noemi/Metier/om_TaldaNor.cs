/*
 * Builds a level-by-level model of a grid scaffold tower and writes it as a DXF plan with three
 * viewports, dimension blocks, title blocks and extra part counts, and picks a prepared picture
 * for a PDF view. CreerDocumentDxf sets the order: monterStructure resolves block names for each
 * row and cell and fills each cell's niveaux list from the top down, then ChargementCalquesBlocks
 * builds the foot and head jack blocks from values that monterStructure left in structure, then
 * the structure draws itself and the page layout is added. The steps share the structure field
 * (rows, cells, levels and block names), the isMD flag that Cartouches reads, and the ecrireDxf
 * document that every step writes into. Static helpers turn a size in centimetres into a block
 * name and return an empty string or null when no block exists for that size.
 */
using System.Linq;
using Noemi.DXF;
using Noemi.Metier.TaldaNor;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Resources;
using System.Text;
using System.Windows.Forms;

namespace Noemi.Metier
{
	/// <summary>
	/// Holds the settings of one tower (grid, level count, foot and head jacks, options) and turns
	/// them into a DXF plan, a part list and an optional PDF view.
	/// </summary>
	public class om_TaldaNor : om_Structure
	{
		#region Constantes
		protected const float ConstXSol = 1.0f;
		/// <summary>
		/// Wall thickness in metres for the DessinerMur* methods, and the extra height added to the
		/// head-level pole or beam pieces in monterStructure.
		/// </summary>
		protected const float DistanceMur = 0.20f;
		public static readonly Color color = Color.Red;
		public override Color getColor => color;
		#endregion

		#region Attriburs
		/// <summary>
		/// Grid of rows and cells that monterStructure fills with levels. Initialisation creates a
		/// 3 × 3 default grid, and copier replaces it with a deep copy.
		/// </summary>
		public StructureTec structure;

		public TecType tecType;

		/// <summary>
		/// Number of one-metre working levels stacked below the optional head level. In the add*
		/// methods, indexNiv runs from nbNiv for the topmost working level down to 1 for the
		/// lowest.
		/// </summary>
		public int nbNiv;

		/// <summary>
		/// Top height in metres, kept as decimal and cast to float wherever heights are computed.
		/// It sets the head level height, the wall height and the flank dimension.
		/// </summary>
		public decimal HauteurFFourche;

		public bool isUserHauteurPl = false;

		/// <summary>
		/// Default cell sizes in centimetres. copier copies them to the new instance.
		/// </summary>
		public int cmDefLongueurTec = 150;
		public int cmDefLargeurTec = 150;
		public int cmDefLongueurLiaison = 150;
		public int cmDefLargeurLiaison = 150;
		public bool isPlancherRAuto;

		public bool isPlatelage;
		public bool isPlintheAcier;

		/// <summary>
		/// Backing field. The piedType setter also replaces vPied: baseFix picks foot jack id 1 and
		/// every other type picks id 0. First throws if the library holds no entry with that id.
		/// </summary>
		private PiedType _piedType;
		/**
		 * Type du pied 
		 * 0 : Verin base à vis
		 * 1 : Verin base fixe
		 * 2 : Galet
		 */
		public PiedType piedType { get => _piedType; set { _piedType = value; if (piedType == PiedType.baseFix) vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 1).First(); else vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 0).First(); } }
		/**
		 * Verin du pied 
		 */
		public Verin vPied;
		/**
		 * Reglage des verins Tiges
		 */
		public bool reglagePied;
		/**
		 * Options 50 
		 */
		public bool isNiv50;
		/**
		 * Definition de la fourche
		 */
		public bool isFourche;
		/// <summary>
		/// Makes initBlocsStruct set structure.AngleFourche to 90 instead of 0.
		/// </summary>
		public bool isFourcheVerticale;
		/// <summary>
		/// Reads the id of the current head jack. Setting it replaces vFourche with the library
		/// entry of that id, and First throws when none matches.
		/// </summary>
		public int idTypeFourche { get => vFourche.idInt; set { vFourche = S_BibVerin.Instance.lVerinTete.Where(v => v.idInt == value).First(); } }
		/**
		 * Verin tete 
		 */
		public Verin vFourche;
		/**
		 * Reglage des verins Tiges
		 */
		public bool reglageTete;
		/**
		 * Valeurs XML
		 */
		public bool isPlancher1Niv = true;

		/// <summary>
		/// A value of 0 makes addNiveauConsole pass a diagonal height offset of -1. Any other value
		/// passes 0.
		/// </summary>
		public int idTypeConsole = 1;
		/// <summary>
		/// copier rebuilds each of these lists as a new list, so an original and its copy do not
		/// share them.
		/// </summary>
		public List<int> indexConsoleWidth = new List<int>();
		public List<int> indexConsoleHeight = new List<int>();
		public List<int> indexExtensionWidth = new List<int>();
		public List<int> indexExtensionHeight = new List<int>();

		public bool isVueRealiste = false;

		/// <summary>
		/// Piece count that selects the picture in CreationPlan3DRealiste*. A count with no
		/// matching picture makes that method return without producing a PDF.
		/// </summary>
		public int nbPieds = 0;
		/// <summary>
		/// monterStructure resets this to false. addNiveauTec sets it when any cell level gets a
		/// diagonal brace of type MD, and Cartouches then adds the diagonal information block.
		/// </summary>
		protected bool isMD = false;

		/// <summary>
		/// Plan area in square metres of the cells that are not void, wall or beam, recomputed from
		/// zero on each build. For example, the default nine 1.5 × 1.5 cells sum to 20.25.
		/// </summary>
		private float surface = 0.0f;

		public bool isMiniTour;
		#endregion  

		#region Accesseurs
		/// <summary>
		/// Excluded from XML serialization, so only the stored settings are saved and the colour
		/// always comes from the static field.
		/// </summary>
		[System.Xml.Serialization.XmlIgnore]
		public override Color ForeColor => color;

		public override bool AfficherHauteur => true;

		public override bool AfficherLongueurLargeur => true;

		public override bool AUnPlanDXF => true;

		public override bool AUnPlanRVT => true;

		/// <summary>
		/// A PDF plan is offered only when the realistic view option is on.
		/// </summary>
		public override bool AUnPlanPDF => isVueRealiste;

		/// <summary>
		/// Label text comes from the resource manager under the key HautMax.
		/// </summary>
		public override string Plan_champ_nom_diago => maRM.GetString("HautMax");
		#endregion

		#region Constructeurs
		/// <summary>
		/// Parameterless constructor. Deserialization and copier use it, and copier then overwrites
		/// the defaults.
		/// </summary>
		public om_TaldaNor()
		{
			Initialisation();
		}

		/// <summary>
		/// Lets the base class set up the index and the piece catalogues, then applies the same
		/// defaults as the parameterless constructor.
		/// </summary>
		public om_TaldaNor(int index, CollectionPiece catalogue, CollectionPiece uneCollection)
			: base(index, catalogue, uneCollection)
		{
			Initialisation();
		}


		/// <summary>
		/// Sets defaults: volume type, top height 4.5, foot jack id 0, head jack id 2, decking on,
		/// and a 3 × 3 grid of 1.5 m cells.
		/// </summary>
		private void Initialisation()
		{
			this.NomMateriel = "TOURECHAF";
			this.tecType = TecType.volume;
			this.HauteurFFourche = 4.5m;
			this.HauteurPlancher = 5;
			this.idGoupilles = 0;

			this.piedType = PiedType.verin;
			this.vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 0).First();
			this.isFourche = true;
			// Head jack id 2 selects the third branch of LireFichierTypeFourche.
			this.vFourche = S_BibVerin.Instance.lVerinTete.Where(v => v.idInt == 2).First();
			this.isPlatelage = true;
			this.isPlancherRAuto = true;

			// With liaisonDecHaut 2, liaisonIdHeight 1 and liaisonPitch 4, addNiveauLiaison places
			// the first linking level two levels below the top and repeats it every 4 + 1 + 1 = 6
			// levels.
			this.structure = new StructureTec();
			this.structure.isGC = true;
			this.structure.liaisonDecHaut = 2;
			this.structure.liaisonIdHeight = 1;
			this.structure.liaisonPitch = 4;
			this.structure.isLiaisonInf = false;
			this.isNiv50 = false;
			this.isPlancher1Niv = true;

			// Builds three rows of three 1.5 m cells. All offsets are zero and every cell starts
			// with a deck.
			for (int rIndex = 0; rIndex < 3; rIndex++)
			{
				var row = new StructureRowTec();
				this.structure.rows.Add(row);

				row.largeur = 1.5f;
				row.Y1 = 0;
				row.cmLargeurMaille = 150;

				for (int mIndex = 0; mIndex < 3; mIndex++)
				{
					var maille = new MailleVolumeTec();
					row.mailles.Add(maille);
					// A cell is a linking cell when its row or column index is odd. In the 3 × 3
					// grid this leaves the four corners (0,0), (0,2), (2,0) and (2,2) as tower
					// cells, and all five others are links.
					maille.isLiaison = rIndex % 2 == 1 || mIndex % 2 == 1;
					maille.longueur = 1.5f;
					maille.X1 = 0f;
					maille.cmLongeurMaille = 150;

					maille.isPlancher = true;
				}
			}
		}
		#endregion

		#region Initialisation
		/// <summary>
		/// Fills the title block fields after the base class. Heights and sizes get a " m" suffix,
		/// and the head jack name is left empty when there is no head jack.
		/// </summary>
		public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
		{
			base.InitCartouche(nomPlan, date, nomClient, nomChantier);

			ecrireDxf.cartouche.ch_Materiel = "Tourechaf";
			ecrireDxf.cartouche.ch_hautmin = this.HauteurMin.ToString() + " m";
			ecrireDxf.cartouche.ch_hautmax = this.HauteurMax.ToString() + " m";
			if (this.isFourche)
			{
				ecrireDxf.cartouche.ch_fourche = this.vFourche.nom;
			}
			else
			{
				ecrireDxf.cartouche.ch_fourche = "";
			}

			ecrireDxf.cartouche.ch_nbniv = this.nbNiv.ToString();
			ecrireDxf.cartouche.ch_Longueur = this.LongueurStructure.ToString() + " m";
			ecrireDxf.cartouche.ch_Largeur = this.LargeurStructure.ToString() + " m";
			ecrireDxf.cartouche.ch_Hauteur = this.HauteurFFourche.ToString() + " m";
		}

		#endregion

		#region Methodes Monter Structure
		/// <summary>
		/// Rebuilds every cell's levels from the current settings. It must run before
		/// ChargementCalquesBlocks, which reads BlocPied, BlocFourche and ZMoiseSol set here, and
		/// before Cartouches, which reads isMD.
		/// </summary>
		protected void monterStructure()
		{
			surface = 0;
			isMD = false;
			// Sizes are taken from the grid first, because the floor and wall drawing below uses
			// LongueurStructure and LargeurStructure.
			LongueurStructure = structure.getLongueurStructure();
			LargeurStructure = structure.getLargeurStructure();
			if (structure.isSol)
				DessinerSol();
			if (structure.isMurTop)
				DessinerMurTop();
			if (structure.isMurBottom)
				DessinerMurBottom();
			if (structure.isMurLeft)
				DessinerMurLeft();
			if (structure.isMurRight)
				DessinerMurRight();

			// Sets the foot and head block names once for the whole structure. The per-row and
			// per-cell block names follow in the loop.
			initBlocsStruct();

			foreach (var row in structure.rows)
			{
				initBlocsRow(row);

				foreach (var maille in row.mailles)
				{
					initBlocsMaille(maille);
					// Cleared so that a repeated build does not stack new levels on top of old
					// ones.
					maille.niveaux.Clear();
					if (!maille.isVide && !maille.isMur && !maille.isPoutre)
						surface += maille.longueur * maille.myFile.largeur;

					// Z is the bottom of the level being built. It starts one above
					// HauteurPlancher because each pass subtracts 1 first. With HauteurPlancher
					// 3.6, nbNiv 3 and a head jack, the passes use Z = 3.6 (head), 2.6, 1.6 and
					// 0.6, and Z is 0.6 after the loop.
					float Z = HauteurPlancher + 1;
					int _iNbNiv = this.nbNiv;
					// The head jack adds one pass. That extra first pass is the only one where
					// _iNbNiv exceeds nbNiv, and the branches below use that test to build the
					// head level.
					if (isFourche)
						_iNbNiv++;
					while (_iNbNiv > 0)
					{
						Z -= 1;

						if (maille.isMur)
						{
							float hauteur = 1f;
							// The head level of a wall reaches from Z up to the top height. Every
							// other wall level is 1 m tall.
							if (_iNbNiv > this.nbNiv)
							{
								hauteur = (float)HauteurFFourche - Z;
							}
							this.addNiveauMur(maille, Z, hauteur);
						}
						else if (maille.isPoutre || maille.isPoteau)
						{
							float hauteur = 1f;
							if (_iNbNiv > this.nbNiv)
							{
								// Pole and beam pieces at the head level rise DistanceMur (0.20 m)
								// above the top height. Which level class is used depends on
								// whether the cell is a pole, a beam or both.
								hauteur = (float)HauteurFFourche - Z + DistanceMur;
								if (maille.isPoteau && maille.isPoutre)
								{
									this.addNiveauPoteauPoutre(maille, Z, hauteur);
								}
								else if (maille.isPoteau)
								{
									this.addNiveauPoteau(maille, Z, hauteur);
								}
								else if (maille.isPoutre)
								{
									this.addNiveauPoutre(maille, Z, hauteur);
								}
							}
							else
							{
								// Below the head level, a pole cell gets pole levels and a
								// beam-only cell gets empty levels.
								if (maille.isPoteau)
								{
									this.addNiveauPoteau(maille, Z, hauteur);
								}
								else
								{
									this.addNiveauVide(maille, Z, hauteur);
								}
							}
						}
						else if (maille.isVide)
						{
							float hauteur = 1f;
							if (_iNbNiv > this.nbNiv)
							{
								hauteur = (float)this.HauteurFFourche - Z;
							}
							addNiveauVide(maille, Z, hauteur);
						}
						else if (maille.isLiaison)
						{
							// A linking cell decides per level, from the pitch settings, whether
							// it carries bracing.
							addNiveauLiaison(maille, Z, _iNbNiv, this.nbNiv);
						}
						else if (maille.isExtension)
						{
							if (_iNbNiv > this.nbNiv)
							{
								addNiveauFin(maille, Z, (float)this.HauteurFFourche - Z);
							}
							else
							{
								addNiveauExtension(maille, Z, _iNbNiv, this.nbNiv);
							}
						}
						else if (maille.isConsole)
						{
							if (_iNbNiv > this.nbNiv)
							{
								addNiveauFin(maille, Z, (float)this.HauteurFFourche - Z);
							}
							else
							{
								addNiveauConsole(maille, Z, _iNbNiv, this.nbNiv);
							}
						}
						else if (_iNbNiv > this.nbNiv)
						{
							addNiveauFin(maille, Z, (float)this.HauteurFFourche - Z);
						}
						else
						{
							addNiveauTec(maille, Z, _iNbNiv, this.nbNiv);
						}

						_iNbNiv--;
					}

					// Optional half-metre level under the lowest working level. Only ordinary
					// tower cells get real pieces. Walls and poles keep their own type, and every
					// other special cell gets an empty level.
					if (isNiv50)
					{
						Z = Z - 0.5f;
						if (maille.isMur)
						{
							this.addNiveauMur(maille, Z, 0.5f);
						}
						else if (maille.isPoteau)
						{
							this.addNiveauPoteau(maille, Z, 0.5f);
						}
						else if (maille.isPoutre)
						{
							this.addNiveauVide(maille, Z, 0.5f);
						}
						else if (maille.isVide)
						{
							this.addNiveauVide(maille, Z, 0.5f);
						}
						else if (maille.isLiaison)
						{
							this.addNiveauVide(maille, Z, 0.5f);
						}
						else if (maille.isConsole)
						{
							this.addNiveauVide(maille, Z, 0.5f);
						}
						else
						{
							this.addNiveau50(maille, Z);
						}
					}

					// Base level from the ground (0) up to the last Z, for example 0 to 0.6 in the
					// trace above, or 0 to 0.1 with the half level. Levels are inserted at index
					// 0, so after this call each niveaux list runs from the bottom up.
					if (maille.isMur)
					{
						this.addNiveauMur(maille, 0, Z);
					}
					else if (maille.isPoteau)
					{
						this.addNiveauPoteau(maille, 0, Z);
					}
					else if (maille.isPoutre)
					{
						this.addNiveauVide(maille, 0, Z);
					}
					else if (maille.isVide)
					{
						this.addNiveauVide(maille, 0, Z);
					}
					else if (maille.isLiaison)
					{
						this.addNiveauVide(maille, 0, Z);
					}
					else if (maille.isConsole)
					{
						this.addNiveauVide(maille, 0, Z);
					}
					else
					{
						// Every cell ends with the same Z, because Z depends only on nbNiv,
						// isFourche, isNiv50 and HauteurPlancher. So whichever ordinary cell sets
						// this value last, the value is the same, and LireFichierTypeBase later
						// reads it for the foot block.
						this.structure.ZMoiseSol = Z;
						addNiveauDepart(maille, 0, Z);
					}
				}
			}
			// Guardrail and plinth updates run once all cells have their levels.
			structure.majGC();
			if (isPlintheAcier)
			{
				structure.majPlinthe();
			}
		}
		#endregion

		#region Calculs
		/// <summary>
		/// Builds one working level of an ordinary tower cell. isHaut is true only for the lowest
		/// level (indexNiv 1), and isBas only for the topmost level when decking is on. These flags
		/// decide whether frames get the entrance variant.
		/// </summary>
		private void addNiveauTec(MailleVolumeTec maille, float Z, int indexNiv, int nbNiv)
		{
			bool isHaut = indexNiv == 1;
			bool isBas = this.isPlatelage && indexNiv == nbNiv;

			var niv = new NiveauTec();
			maille.niveaux.Insert(0, niv);
			niv.Z1 = Z;

			// Deck rule: the cell must be decked and either decking is on or the cell is an
			// access. The lowest level gets no deck unless the tower has a single level and
			// decking or isPlancher1Niv is on. With nbNiv 3, decks go on levels 3 and 2.
			if (maille.isPlancher && (this.isPlatelage || maille.isAcces)
				&& (indexNiv > 1 || (this.nbNiv == 1 && (this.isPlatelage || this.isPlancher1Niv))))
			{
				niv.addPlancher(maille.isAcces, maille.isPorteeX);
				// Rolling towers get inner and outer plinths on their topmost working level, and
				// side plinths only where a side frame exists.
				if (tecType == TecType.roulant && indexNiv == nbNiv)
				{
					niv.addPlintheInt();
					niv.addPlintheExt();
					if (maille.isCadreG)
						niv.addPlintheG();
					if (maille.isCadreD)
						niv.addPlintheD();
				}
			}

			// Each side frame is marked as an entrance on the lowest level when its lower-entrance
			// flag is set, or on the topmost decked level when its upper-entrance flag is set.
			if (maille.isCadreInt)
				niv.addCadreInt(maille.isReversCadreMDInt, (isHaut && maille.isEntreeBasInt) || (isBas && maille.isEntreeHautInt));
			if (maille.isCadreG)
				niv.addCadreG(maille.isReversCadreMDG, (isHaut && maille.isEntreeBasG) || (isBas && maille.isEntreeHautG));
			if (maille.isCadreExt)
				niv.addCadreExt(maille.isReversCadreMDExt, (isHaut && maille.isEntreeBasExt) || (isBas && maille.isEntreeHautExt));
			if (maille.isCadreD)
				niv.addCadreD(maille.isReversCadreMDD, (isHaut && maille.isEntreeBasD) || (isBas && maille.isEntreeHautD));

			// Each MD brace also sets isMD, so Cartouches adds the diagonal information block.
			if (maille.isMDInt)
			{
				niv.addMDInt(maille.isReversCadreMDInt);
				isMD = true;
			}
			if (maille.isMDG)
			{
				niv.addMDG(maille.isReversCadreMDG);
				isMD = true;
			}
			if (maille.isMDExt)
			{
				niv.addMDExt(maille.isReversCadreMDExt);
				isMD = true;
			}
			if (maille.isMDD)
			{
				niv.addMDD(maille.isReversCadreMDD);
				isMD = true;
			}
		}

		/// <summary>
		/// Builds one working level of an extension cell. Frames never get the entrance variant
		/// here, and braces of type MD add a ledger plus a diagonal.
		/// </summary>
		private void addNiveauExtension(MailleVolumeTec maille, float Z, int indexNiv, int nbNiv)
		{
			var niv = new NiveauExtension();
			maille.niveaux.Insert(0, niv);
			niv.Z1 = Z;

			// An extension deck goes only on the topmost working level, and only with decking on.
			if (this.isPlatelage && maille.isPlancher && indexNiv == nbNiv)
			{
				niv.addPlancher(maille.isAcces, maille.isPorteeX);
			}

			if (maille.isCadreInt)
				niv.addCadreInt(maille.isReversCadreMDInt, false);
			if (maille.isCadreG)
				niv.addCadreG(maille.isReversCadreMDG, false);
			if (maille.isCadreExt)
				niv.addCadreExt(maille.isReversCadreMDExt, false);
			if (maille.isCadreD)
				niv.addCadreD(maille.isReversCadreMDD, false);

			if (maille.isExtensionInt)
				niv.addMoiseInt(maille.isReversCadreMDInt);
			if (maille.isExtensionG)
				niv.addMoiseG(maille.isReversCadreMDG);
			if (maille.isExtensionExt)
				niv.addMoiseExt(maille.isReversCadreMDExt);
			if (maille.isExtensionD)
				niv.addMoiseD(maille.isReversCadreMDD);

			if (maille.isMDInt)
			{
				niv.addMoiseInt(maille.isReversCadreMDInt);
				niv.addDiagoInt(maille.isReversCadreMDInt);
			}
			if (maille.isMDG)
			{
				niv.addMoiseG(maille.isReversCadreMDG);
				niv.addDiagoG(maille.isReversCadreMDG);
			}
			if (maille.isMDExt)
			{
				niv.addMoiseExt(maille.isReversCadreMDExt);
				niv.addDiagoExt(maille.isReversCadreMDExt);
			}
			if (maille.isMDD)
			{
				niv.addMoiseD(maille.isReversCadreMDD);
				niv.addDiagoD(maille.isReversCadreMDD);
			}

			// The four single-pole flags map to pole positions 0 to 3 in the order IntG, IntD,
			// ExtD, ExtG.
			if (maille.isPoteauSimpleIntG)
			{
				niv.addPoteau(0);
			}
			if (maille.isPoteauSimpleIntD)
			{
				niv.addPoteau(1);
			}
			if (maille.isPoteauSimpleExtD)
			{
				niv.addPoteau(2);
			}
			if (maille.isPoteauSimpleExtG)
			{
				niv.addPoteau(3);
			}
		}

		/// <summary>
		/// Builds one level of a linking cell. The pitch settings come from the owning structure,
		/// reached through the cell's row.
		/// </summary>
		private void addNiveauLiaison(MailleVolumeTec maille, float Z, int indexNiv, int nbNiv)
		{
			int pitch = maille.myFile.myStructure.liaisonPitch;
			int idHeight = maille.myFile.myStructure.liaisonIdHeight;
			int decHaut = maille.myFile.myStructure.liaisonDecHaut;

			bool isLiaison;
			// With decking on, the topmost level of a decked linking cell is a 1 m level that
			// holds only a deck and no bracing.
			if (this.isPlatelage && maille.isPlancher && indexNiv == nbNiv)
			{
				var niv = new NiveauLiaison();
				maille.niveaux.Insert(0, niv);
				niv.Z1 = Z;
				niv.hauteur = 1;

				niv.addPlancher(false, maille.isPorteeX);
				return;
			}
			else
			{
				isLiaison = false;
				// Walks down from nbNiv - decHaut in steps of pitch + idHeight + 1. With nbNiv 10
				// and the defaults (2, 1, 4), the candidates are 8 and 2, so only indexNiv 8 and 2
				// get bracing. When decHaut is at least nbNiv, no level matches.
				int indexLiaisonCourante = nbNiv - decHaut;
				while (indexLiaisonCourante >= indexNiv)
				{
					if (indexLiaisonCourante == indexNiv)
					{
						isLiaison = true;
						break;
					}
					indexLiaisonCourante -= (pitch + idHeight + 1);
				}
			}
			if (isLiaison)
			{
				// Without lower linking, towers of three levels or fewer get an empty level
				// instead of bracing.
				if (!maille.myFile.myStructure.isLiaisonInf && nbNiv <= 3)
				{
					addNiveauVide(maille, Z, 1);
				}
				else
				{
					var niv = new NiveauLiaison();
					maille.niveaux.Insert(0, niv);
					// The bracing level reaches idHeight levels below Z and is idHeight + 1 tall.
					// At Z 5 with idHeight 1 it spans 4 to 6. At the lowest level with idHeight 1
					// it starts at Z instead.
					if (indexNiv == 1 && idHeight == 1)
					{
						niv.Z1 = Z - idHeight + 1;
						niv.hauteur = idHeight + 1;
					}
					else
					{
						niv.Z1 = Z - idHeight;
						niv.hauteur = idHeight + 1;
					}

					// The upper ledger is left out only on the level just below the topmost one,
					// and only when decking is on.
					bool isHaut = !this.isPlatelage || !(indexNiv == nbNiv - 1);

					if (maille.isLiaisonInt)
					{
						addLiaisonInt(maille, niv, isHaut);
					}
					if (maille.isLiaisonG)
					{
						niv.addMoiseG(maille.isReversCadreMDG, isHaut);
						niv.addDiagoG(maille.isReversCadreMDG);
					}
					if (maille.isLiaisonExt)
					{
						addLiaisonExt(maille, niv, isHaut);
					}
					if (maille.isLiaisonD)
					{
						niv.addMoiseD(maille.isReversCadreMDD, isHaut);
						niv.addDiagoD(maille.isReversCadreMDD);
					}
				}
			}
			else
			{
				addNiveauVide(maille, Z, 1);
			}
		}

		/// <summary>
		/// Virtual so that a derived tower can change the outer linking pieces. The base version
		/// adds a ledger and a diagonal.
		/// </summary>
		protected virtual void addLiaisonExt(MailleVolumeTec maille, NiveauLiaison niv, bool addMoiseHaut)
		{
			niv.addMoiseExt(maille.isReversCadreMDExt, addMoiseHaut);
			niv.addDiagoExt(maille.isReversCadreMDExt);
		}

		/// <summary>
		/// Virtual counterpart for the inner linking pieces, with the same default ledger and
		/// diagonal.
		/// </summary>
		protected virtual void addLiaisonInt(MailleVolumeTec maille, NiveauLiaison niv, bool addMoiseHaut)
		{
			niv.addMoiseInt(maille.isReversCadreMDInt, addMoiseHaut);
			niv.addDiagoInt(maille.isReversCadreMDInt);
		}

		/// <summary>
		/// Builds one level of a console cell. Only the topmost working level gets pieces, and
		/// every lower level of a console cell becomes an empty 1 m level.
		/// </summary>
		private void addNiveauConsole(MailleVolumeTec maille, float Z, int indexNiv, int nbNiv)
		{
			if (indexNiv == nbNiv)
			{
				var niv = new NiveauConsole();
				maille.niveaux.Insert(0, niv);
				niv.Z1 = Z;
				niv.hauteur = 1;

				if (maille.isPlancher)
				{
					niv.addPlancher(false, maille.isPorteeX);
				}

				bool isHaut = true;
				float decalageHauteurGCConsole = 0f;

				// Console type 0 lowers the diagonals placed on this level by one unit through the
				// offset passed to addDiago*.
				if (idTypeConsole == 0)
				{
					decalageHauteurGCConsole = -1;
				}

				// Each frame side gets its frame plus a ledger without the upper part.
				if (maille.isCadreInt)
				{
					niv.addCadreInt();
					niv.addMoiseInt(maille.isReversCadreMDInt, false);
				}
				if (maille.isCadreExt)
				{
					niv.addCadreExt();
					niv.addMoiseExt(maille.isReversCadreMDExt, false);
				}
				if (maille.isCadreG)
				{
					niv.addCadreG();
					niv.addMoiseG(maille.isReversCadreMDG, false);
				}
				if (maille.isCadreD)
				{
					niv.addCadreD();
					niv.addMoiseD(maille.isReversCadreMDD, false);
				}


				// Sides with MD bracing get an upper ledger and a diagonal that uses the cell's
				// isIntMD* flag and the console offset.
				if (maille.isMDInt)
				{
					niv.addMoiseInt(maille.isReversCadreMDInt, isHaut);
					niv.addDiagoInt(maille.isReversCadreMDInt, maille.isIntMDInt, decalageHauteurGCConsole);
				}
				if (maille.isMDG)
				{
					niv.addMoiseG(maille.isReversCadreMDG, isHaut);
					niv.addDiagoG(maille.isReversCadreMDG, maille.isIntMDG, decalageHauteurGCConsole);
				}
				if (maille.isMDExt)
				{
					niv.addMoiseExt(maille.isReversCadreMDExt, isHaut);
					niv.addDiagoExt(maille.isReversCadreMDExt, maille.isIntMDExt, decalageHauteurGCConsole);
				}
				if (maille.isMDD)
				{
					niv.addMoiseD(maille.isReversCadreMDD, isHaut);
					niv.addDiagoD(maille.isReversCadreMDD, maille.isIntMDD, decalageHauteurGCConsole);
				}

				// Sides with a guardrail add the guardrail, a diagonal and a ledger without the
				// upper part.
				if (maille.isGcInt)
				{
					niv.addGardeCorpsInt();
					niv.addDiagoInt(maille.isReversCadreMDInt, maille.isIntMDInt, decalageHauteurGCConsole);
					niv.addMoiseInt(maille.isReversCadreMDInt, false);
				}
				if (maille.isGcExt)
				{
					niv.addGardeCorpsExt();
					niv.addDiagoExt(maille.isReversCadreMDExt, maille.isIntMDExt, decalageHauteurGCConsole);
					niv.addMoiseExt(maille.isReversCadreMDExt, false);
				}
				if (maille.isGcG)
				{
					niv.addGardeCorpsG();
					niv.addDiagoG(maille.isReversCadreMDG, maille.isIntMDG, decalageHauteurGCConsole);
					niv.addMoiseG(maille.isReversCadreMDG, false);
				}
				if (maille.isGcD)
				{
					niv.addGardeCorpsD();
					niv.addDiagoD(maille.isReversCadreMDD, maille.isIntMDD, decalageHauteurGCConsole);
					niv.addMoiseD(maille.isReversCadreMDD, false);
				}

				// Single poles use dedicated methods here, unlike the numbered positions used by
				// the extension and half levels.
				if (maille.isPoteauSimpleIntG)
				{
					niv.addPoteauIntG();
				}
				if (maille.isPoteauSimpleIntD)
				{
					niv.addPoteauIntD();
				}
				if (maille.isPoteauSimpleExtD)
				{
					niv.addPoteauExtD();
				}
				if (maille.isPoteauSimpleExtG)
				{
					niv.addPoteauExtG();
				}
			}
			else
			{
				addNiveauVide(maille, Z, 1);
			}
		}

		/// <summary>
		/// Builds the head level of a cell from Z up to the top height. For types other than
		/// clavetage it holds no pieces, only its height.
		/// </summary>
		private void addNiveauFin(MailleVolumeTec maille, float Z, float hauteur)
		{
			var niv = new NiveauTecHaut();
			maille.niveaux.Insert(0, niv);
			niv.Z1 = Z;
			niv.hauteur = hauteur;

			// The clavetage type gets guardrails on all four sides, and a deck where the cell is
			// decked and decking is on or the cell is an access.
			if (this.tecType == TecType.clavetage)
			{
				niv.addGardeCorpsInt();
				niv.addGardeCorpsExt();
				niv.addGardeCorpsG();
				niv.addGardeCorpsD();

				if (maille.isPlancher)
				{
					if (this.isPlatelage || maille.isAcces)
						niv.addPlancher(maille.isAcces, maille.isPorteeX);
				}
			}
		}

		/// <summary>
		/// Builds the half-metre level of an ordinary cell. Frames become the 50 variants, and MD
		/// braces, extension ledgers and single poles follow the same per-side flags as the other
		/// levels.
		/// </summary>
		private void addNiveau50(MailleVolumeTec maille, float Z)
		{
			var niv = new NiveauTec50();
			maille.niveaux.Insert(0, niv);
			niv.Z1 = Z;

			// A single-level tower gets no deck on the half level.
			if (this.nbNiv > 1)
			{
				niv.addPlancher(maille.isPorteeX);
			}

			if (maille.isCadreInt)
				niv.addBloc50Int(maille.isReversCadreMDInt);
			if (maille.isCadreG)
				niv.addBloc50G(maille.isReversCadreMDG);
			if (maille.isCadreExt)
				niv.addBloc50Ext(maille.isReversCadreMDExt);
			if (maille.isCadreD)
				niv.addBloc50D(maille.isReversCadreMDD);

			if (maille.isMDInt)
				niv.addMDInt(maille.isReversCadreMDInt);
			if (maille.isMDG)
				niv.addMDG(maille.isReversCadreMDG);
			if (maille.isMDExt)
				niv.addMDExt(maille.isReversCadreMDExt);
			if (maille.isMDD)
				niv.addMDD(maille.isReversCadreMDD);

			if (maille.isExtensionInt)
				niv.addMoiseInt(maille.isReversCadreMDInt);
			if (maille.isExtensionG)
				niv.addMoiseG(maille.isReversCadreMDG);
			if (maille.isExtensionExt)
				niv.addMoiseExt(maille.isReversCadreMDExt);
			if (maille.isExtensionD)
				niv.addMoiseD(maille.isReversCadreMDD);

			if (maille.isPoteauSimpleIntG)
			{
				niv.addPoteau(0);
			}
			if (maille.isPoteauSimpleIntD)
			{
				niv.addPoteau(1);
			}
			if (maille.isPoteauSimpleExtD)
			{
				niv.addPoteau(2);
			}
			if (maille.isPoteauSimpleExtG)
			{
				niv.addPoteau(3);
			}

		}

		private void addNiveauDepart(MailleVolumeTec maille, float Z, float hauteur)
		{
			var niv = new NiveauTecBas();
			maille.niveaux.Insert(0, niv);
			niv.Z1 = Z;
			niv.hauteur = hauteur;
		}

		/// <summary>
		/// These helpers each insert one level of a fixed class at index 0 with its bottom and
		/// height. Inserting at the front is what keeps each list ordered from the bottom up once
		/// monterStructure finishes.
		/// </summary>
		private void addNiveauMur(MailleVolumeTec maille, float Z, float hauteur)
		{
			var niv = new NiveauMur();
			maille.niveaux.Insert(0, niv);
			niv.Z1 = Z;
			niv.hauteur = hauteur;
		}

		private void addNiveauPoteau(MailleVolumeTec maille, float Z, float hauteur)
		{
			var niv = new NiveauPoteau();
			maille.niveaux.Insert(0, niv);
			niv.Z1 = Z;
			niv.hauteur = hauteur;
		}

		private void addNiveauPoutre(MailleVolumeTec maille, float Z, float hauteur)
		{
			var niv = new NiveauPoutre();
			maille.niveaux.Insert(0, niv);
			niv.Z1 = Z;
			niv.hauteur = hauteur;
		}

		private void addNiveauPoteauPoutre(MailleVolumeTec maille, float Z, float hauteur)
		{
			var niv = new NiveauPoteauPoutre();
			maille.niveaux.Insert(0, niv);
			niv.Z1 = Z;
			niv.hauteur = hauteur;
		}

		private void addNiveauVide(MailleVolumeTec maille, float Z, float hauteur)
		{
			var niv = new NiveauVide();
			maille.niveaux.Insert(0, niv);
			niv.Z1 = Z;
			niv.hauteur = hauteur;
		}
		#endregion Calculs

		#region Initialisation Blocs
		/// <summary>
		/// Chooses the foot and head block names for the whole structure. Fixed-base and wheel feet
		/// reuse library blocks. Jack feet and every head jack get names that LireFichierTypeBase
		/// and LireFichierTypeFourche later create.
		/// </summary>
		private void initBlocsStruct()
		{
			if (this.piedType == PiedType.baseFix)
			{
				this.structure.BlocPied = "TOEC-base";
			}
			else if (this.piedType == PiedType.galet)
			{
				this.structure.BlocPied = "TOEC-galet";
			}
			else
			{
				// The current tick count gives a new block name on each build, and the same name
				// is then used to create the composite block.
				this.structure.BlocPied = "TOEC_Embase_" + DateTime.Now.Ticks.ToString();
			}
			this.structure.BlocFourche = "TOEC_Fourche_" + DateTime.Now.Ticks.ToString();
			this.structure.AngleFourche = isFourcheVerticale ? 90 : 0;
		}

		/// <summary>
		/// Resolves the block names along the Y direction for one row and copies their files into
		/// the document.
		/// </summary>
		private void initBlocsRow(StructureRowTec row)
		{
			int cmWLargeur = row.cmLargeurMaille;

			// The working width is corrected by the third cell's offsets, in centimetres. For 150
			// with decalageY1 10 and decalageY2 0 it becomes 140, and getBlocCadre(140) then
			// returns an empty string.
			if (row.mailles.Count > 2 && row.mailles[2] != null)
			{
				cmWLargeur = cmWLargeur - row.mailles[2].decalageY1 + row.mailles[2].decalageY2;
			}

			row.BlocCadre_Y = om_TaldaNor.getBlocCadre(cmWLargeur);
			row.BlocCadreE_Y = om_TaldaNor.getBlocCadreE(cmWLargeur);
			row.BlocMoise_Y = om_TaldaNor.getBlocMoise(cmWLargeur);
			row.BlocMoiseR_Y = om_TaldaNor.getBlocMoiseR(cmWLargeur);
			row.BlocDiago_Y = om_TaldaNor.getBlocDiago(cmWLargeur);
			row.BlocDiago_Y2m = om_TaldaNor.getBlocDiago2m(cmWLargeur);
			// Linking ledgers and diagonals always use the uncorrected row width.
			row.BlocMoiseLiaison_Y = om_TaldaNor.getBlocMoise(row.cmLargeurMaille);
			row.BlocMoiseRLiaison_Y = om_TaldaNor.getBlocMoiseR(row.cmLargeurMaille);
			row.BlocDiagoLiaison_Y = om_TaldaNor.getBlocDiago(row.cmLargeurMaille);
			row.BlocDiagoLiaison_Y2m = om_TaldaNor.getBlocDiago2m(row.cmLargeurMaille);
			row.BlocGardeCorps_Y = om_TaldaNor.getBlocGardeCorps(cmWLargeur, true);
			row.BlocGCTube_Y = om_TaldaNor.getBlocGCTube(cmWLargeur);
			row.BlocGCClavetage_Y = om_TaldaNor.getBlocGCClavetage(cmWLargeur);
			row.BlocPlinthe_Y = om_TaldaNor.getBlocPlinthe(cmWLargeur, this.isPlintheAcier);
			row.BlocDiago50_Y = om_TaldaNor.getBlocDiago50(cmWLargeur);

			ecrireDxf.CopierFichier(row.BlocCadre_Y, false);
			ecrireDxf.CopierFichier(row.BlocCadreE_Y, false);
			ecrireDxf.CopierFichier(row.BlocMoise_Y, false);
			ecrireDxf.CopierFichier(row.BlocMoiseR_Y, false);
			ecrireDxf.CopierFichier(row.BlocDiago_Y, false);
			ecrireDxf.CopierFichier(row.BlocDiago_Y2m, false);
			// For the 50 diagonal, the second argument comes from isBlocImbrique instead of being
			// fixed.
			ecrireDxf.CopierFichier(row.BlocDiago50_Y, ecrireDxf.isBlocImbrique(row.BlocDiago50_Y));
			ecrireDxf.CopierFichier(row.BlocGardeCorps_Y, false);
			ecrireDxf.CopierFichier(row.BlocGCTube_Y, true);
			ecrireDxf.CopierFichier(row.BlocGCClavetage_Y, false);
			ecrireDxf.CopierFichier(row.BlocPlinthe_Y, false);
		}

		/// <summary>
		/// Resolves the block names along the X direction, the horizontal diagonal, the deck and
		/// the access blocks for one cell, then copies their files. Virtual so that a derived tower
		/// can use other blocks.
		/// </summary>
		protected virtual void initBlocsMaille(MailleVolumeTec maille)
		{
			int cmWLongeur = maille.cmLongeurMaille;

			maille.BlocCadre_X = om_TaldaNor.getBlocCadre(cmWLongeur);
			maille.BlocCadreE_X = om_TaldaNor.getBlocCadreE(cmWLongeur);
			maille.BlocMoise_X = om_TaldaNor.getBlocMoise(cmWLongeur);
			maille.BlocMoiseR_X = om_TaldaNor.getBlocMoiseR(cmWLongeur);
			maille.BlocDiago_X = om_TaldaNor.getBlocDiago(cmWLongeur);
			maille.BlocDiago50_X = om_TaldaNor.getBlocDiago50(cmWLongeur);
			maille.BlocDiago_X2m = om_TaldaNor.getBlocDiago2m(cmWLongeur);
			// Cell width in metres is the row width minus decalageY1 plus decalageY2, both
			// converted from centimetres. For example, 1.5 - 0.10 + 0 = 1.4.
			maille.BlocDiago_H = om_TaldaNor.getBlocDiagoHorizontale(maille.longueur, maille.myFile.largeur - (maille.decalageY1 / 100.0f) + (maille.decalageY2 / 100.0f));
			maille.BlocGardeCorps_X = om_TaldaNor.getBlocGardeCorps(cmWLongeur, true);
			maille.BlocGCTube_X = om_TaldaNor.getBlocGCTube(cmWLongeur);
			maille.BlocGCClavetage_X = om_TaldaNor.getBlocGCClavetage(cmWLongeur);

			maille.BlocPlancher = om_TaldaNor.getBlocPlancher(maille.longueur, maille.myFile.largeur - (maille.decalageY1 / 100.0f) + (maille.decalageY2 / 100.0f));
			maille.BlocAcces = om_TaldaNor.getBlocAcces(maille.longueur, maille.myFile.largeur - (maille.decalageY1 / 100.0f) + (maille.decalageY2 / 100.0f));
			// The PortX deck and access blocks swap length and width, giving the name for the
			// other span direction of the same cell.
			maille.BlocPlancherPortX = om_TaldaNor.getBlocPlancher(maille.myFile.largeur - (maille.decalageY1 / 100.0f) + (maille.decalageY2 / 100.0f), maille.longueur);
			maille.BlocAccesPortX = om_TaldaNor.getBlocAcces(maille.myFile.largeur - (maille.decalageY1 / 100.0f) + (maille.decalageY2 / 100.0f), maille.longueur);
			maille.BlocPlinthe_X = om_TaldaNor.getBlocPlinthe(cmWLongeur, this.isPlintheAcier);

			ecrireDxf.CopierFichier(maille.BlocCadre_X, false);
			ecrireDxf.CopierFichier(maille.BlocCadreE_X, false);
			ecrireDxf.CopierFichier(maille.BlocMoise_X, false);
			ecrireDxf.CopierFichier(maille.BlocMoiseR_X, false);
			ecrireDxf.CopierFichier(maille.BlocDiago_X, false);
			ecrireDxf.CopierFichier(maille.BlocDiago_X2m, false);
			ecrireDxf.CopierFichier(maille.BlocDiago50_X, ecrireDxf.isBlocImbrique(maille.BlocDiago50_X));
			ecrireDxf.CopierFichier(maille.BlocDiago_H, true);
			ecrireDxf.CopierFichier(maille.BlocGardeCorps_X, false);
			ecrireDxf.CopierFichier(maille.BlocGCTube_X, true);
			ecrireDxf.CopierFichier(maille.BlocGCClavetage_X, false);
			ecrireDxf.CopierFichier(maille.BlocPlancher, true);
			ecrireDxf.CopierFichier(maille.BlocAcces, true);
			ecrireDxf.CopierFichier(maille.BlocPlancherPortX, true);
			ecrireDxf.CopierFichier(maille.BlocAccesPortX, true);
			ecrireDxf.CopierFichier(maille.BlocPlinthe_X, false);
			// Guardrail offset is reset to 1.0 on each build.
			maille.decalageGardeCorps = 1.0f;
		}

		#endregion

		#region Gestion de structure
		/**
		 * Ajoute un element sol à la structure
		 */
		protected void DessinerSol()
		{
			// Floor block inserted 1 m beyond the structure on each side. Its scale is the total
			// length + 2 by the total width + 2, with a thickness of 0.2.
			float XP_Sol = -1f;
			float YP_Sol = LargeurStructure + 1;
			float E_LSol = this.LongueurTotale() + 2;
			float E_lSol = this.LargeurTotale() + 2;
			ecrireDxf.AddEntity(new Insert("BlockSol", XP_Sol, YP_Sol, 0, E_LSol, E_lSol, 0.2f));
		}

		/**
		 * Ajoute les murs haut à la structure
		 */
		protected virtual void DessinerMurTop()
		{
			// The top wall starts 1 m before the structure and runs its length + 2. It sits 0.35 m
			// (0.15 + DistanceMur) beyond the structure width and rises to the top height.
			float XMur = -1f;
			float YMur = LargeurStructure + 0.15f + DistanceMur;
			float EXMur = this.LongueurTotale() + 2;
			float EYMur = DistanceMur;
			float EZMur = (float)HauteurFFourche;

			// When side walls exist, the wall is trimmed by 0.65 m at each end that has one. For
			// length 3 with both side walls, it runs 3.7 m from -0.35.
			if (structure.isMurLeft)
			{
				XMur += 0.5f + 0.15f;
				EXMur -= (0.5f + 0.15f);
			}
			if (structure.isMurRight)
			{
				EXMur -= (0.5f + 0.15f);
			}

			DessinerMur(XMur, YMur, 0, EXMur, EYMur, EZMur);
		}

		/**
		 * Ajoute les murs bas à la structure
		 */
		protected virtual void DessinerMurBottom()
		{
			float XMur = -1f;
			// The bottom wall sits at Y -0.15 and is trimmed at its ends in the same way as the
			// top wall.
			float YMur = -0.15f;
			float EXMur = this.LongueurTotale() + 2;
			float EYMur = DistanceMur;
			float EZMur = (float)HauteurFFourche;

			if (structure.isMurLeft)
			{
				XMur += 0.5f + 0.15f;
				EXMur -= (0.5f + 0.15f);
			}
			if (structure.isMurRight)
			{
				EXMur -= (0.5f + 0.15f);
			}

			DessinerMur(XMur, YMur, 0, EXMur, EYMur, EZMur);
		}

		/**
		 * Ajoute les murs gauches a la structures
		 */
		protected virtual void DessinerMurLeft()
		{
			// The left wall is DistanceMur thick and ends 0.15 m before X 0. It starts at width +
			// 1 and runs width + 2.
			float XMur = -0.15f - DistanceMur;
			float YMur = LargeurStructure + 1;
			float EXMur = DistanceMur;
			float EYMur = this.LargeurTotale() + 2;
			float EZMur = (float)HauteurFFourche;

			// With a top wall, the start moves down by 0.85 and the length shortens by 0.85. A
			// bottom wall shortens the length by another 0.85.
			if (structure.isMurTop)
			{
				YMur -= 0.85f;
				EYMur -= 0.85f;
			}
			if (structure.isMurBottom)
			{
				EYMur -= 0.85f;
			}

			DessinerMur(XMur, YMur, 0, EXMur, EYMur, EZMur);
		}

		/**
		 * Ajoute les murs droits à la structures
		 */
		protected virtual void DessinerMurRight()
		{
			// The right wall starts 0.15 m beyond the structure length and is trimmed by the top
			// and bottom walls like the left wall.
			float XMur = LongueurStructure + 0.15f;
			float YMur = LargeurStructure + 1;
			float EXMur = DistanceMur;
			float EYMur = this.LargeurTotale() + 2;
			float EZMur = (float)HauteurFFourche;

			if (structure.isMurTop)
			{
				YMur -= 0.85f;
				EYMur -= 0.85f;
			}
			if (structure.isMurBottom)
			{
				EYMur -= 0.85f;
			}

			DessinerMur(XMur, YMur, 0, EXMur, EYMur, EZMur);
		}

		/// <summary>
		/// Each wall inserts two blocks with the same position and scale.
		/// </summary>
		protected void DessinerMur(float XMur, float YMur, float ZMur, float EXMur, float EYMur, float EZMur)
		{
			ecrireDxf.AddEntity(new Insert("BlockMur", XMur, YMur, ZMur, EXMur, EYMur, EZMur));
			ecrireDxf.AddEntity(new Insert("BlockMurEO", XMur, YMur, ZMur, EXMur, EYMur, EZMur));
		}
		#endregion
		#region Calcul Dimensions

		/// <summary>
		/// Both added terms are zero, so the result equals LargeurStructure. The floor and the side
		/// walls use it.
		/// </summary>
		public float LargeurTotale()
		{
			float largeurFourche = 0;
			float largeurPied = 0;

			return largeurPied + largeurFourche + LargeurStructure;
		}

		/// <summary>
		/// Same as LargeurTotale for the length: the result equals LongueurStructure.
		/// </summary>
		public float LongueurTotale()
		{
			float longueurFourche = 0;
			float longueurPied = 0;

			return longueurPied + longueurFourche + LongueurStructure;
		}
		#endregion


		/**
		 * Creer un plan dxf
		 */
		public override void CreerDocumentDxf()
		{
			// The first orientation test reduces to LongueurStructure < HauteurPlancher + 2, and
			// it is set before the base class opens the document. For L 4.5 and HauteurPlancher 4
			// it gives portrait.
			ecrireDxf.portrait = LongueurStructure + LargeurStructure < HauteurPlancher + 2 + LargeurStructure;
			//Ouverture du document DXF
			base.CreerDocumentDxf();

			// The structure is built before the blocks are loaded, because the foot and head
			// blocks need BlocPied, BlocFourche and ZMoiseSol from this step.
			monterStructure();
			ChargementCalquesBlocks();

			//Tracer la structure
			structure.tracer(this.mesPlans);

			ajouterPieceSupplementaire();

			// Orientation is recomputed for the title blocks and viewports: portrait only if both
			// length and width are below HauteurPlancher. For L 4.5 and HauteurPlancher 4 this
			// switches to landscape.
			ecrireDxf.portrait = LongueurStructure < HauteurPlancher && LargeurStructure < HauteurPlancher;
			Cartouches();

			Vues();
			ecrireDxf.GelerCalqueGabarit("NOEMIALSAZO");


			this.ecrireDxf.lastCodeDXF = Constante.LastCodeDXF;
		}

		/// <summary>
		/// Plan extent is the structure length and width and the top height, plus 1 m of height for
		/// the clavetage type.
		/// </summary>
		protected override void initDimensionPlan()
		{
			float hauteur = (float)this.HauteurFFourche;
			if (this.tecType == TecType.clavetage)
			{
				hauteur += 1.0f;
			}

			dxfLongueur = this.LongueurStructure;
			dxfLargeur = this.LargeurStructure;
			dxfHauteur = hauteur;
		}

		#region Mise en page du plan
		/// <summary>
		/// Adds three paper-space viewports centred on the middle of the structure: a main view at
		/// the top left, one to its right and one below it. It then adds the plan and flank
		/// dimensions at their positions.
		/// </summary>
		private void Vues()
		{
			float xVue = LongueurStructure / 2;
			float yVue = LargeurStructure / 2;
			float zVue = (float)(HauteurFFourche) / 2;

			float wMax, hMax;
			// The usable drawing area swaps its width and height between portrait and landscape.
			if (ecrireDxf.portrait)
			{
				wMax = 18.0f;
				hMax = 20.2f;
			}
			else
			{
				wMax = 20.2f;
				hMax = 18.0f;
			}

			// Default view offsets. The first access cell found replaces them with values from its
			// far corner, otherwise the first cell that is neither wall nor void uses its near
			// corner.
			float xDessus = xVue - 0.1f;
			float yDessus = yVue - 0.1f;
			bool foundCurrentMaille = false;
			foreach (var row in this.structure.rows)
			{
				foreach (var maille in row.mailles)
				{
					if (maille.isAcces)
					{
						xDessus = xVue - maille.X2 + 0.1f;
						yDessus = yVue - row.Y2 + 0.1f;
						foundCurrentMaille = true;
						break;
					}
				}
				if (foundCurrentMaille)
					break;
			}
			if (!foundCurrentMaille)
			{
				bool foundDefaultMaille = false;
				foreach (var row in this.structure.rows)
				{
					foreach (var maille in row.mailles)
					{
						if (!maille.isMur && !maille.isVide)
						{
							xDessus = xVue - maille.X1 - 0.1f;
							yDessus = yVue - row.Y1 - 0.1f;
							foundDefaultMaille = true;
							break;
						}
					}
					if (foundDefaultMaille)
						break;
				}
			}

			// Each extent gets 3 m of margin, and one scale fits the length-plus-width and
			// height-plus-width sums. Portrait with L 3, W 3 and H 4.5 gives 18/12 = 1.5 and
			// 20.2/13.5 ≈ 1.496, so Coef ≈ 1.496.
			float pathLongueur = LongueurStructure + 3 * 1.0f;
			float pathLargeur = LargeurStructure + 3 * 1.0f;
			float pathZ = (float)(HauteurFFourche) + 3 * 1.0f;
			float Coef1 = wMax / (pathLongueur + pathLargeur);
			float Coef2 = hMax / (pathZ + pathLargeur);
			float Coef = Math.Min(Coef1, Coef2);

			// The main view takes pathLongueur × Coef by pathZ × Coef, about 8.98 × 11.22 in that
			// example. The other views take what remains of the area, about 9.02 wide and 8.98
			// tall.
			float largeurFVue1 = (pathLongueur) * Coef;
			float largeurF1 = wMax - largeurFVue1;
			float hauteurFVue1 = (pathZ) * Coef;
			float hauteurF1 = hMax - hauteurFVue1;

			float xVue1;
			float yVue1;
			if (ecrireDxf.portrait)
			{
				// The main view's centre is half its size plus 0.5 from the left edge and from the
				// top edge, at 27.7 in portrait and 19 in landscape.
				xVue1 = largeurFVue1 / 2 + 0.5f;
				yVue1 = 27.7f - hauteurFVue1 / 2 - 0.5f;
			}
			else
			{
				xVue1 = largeurFVue1 / 2 + 0.5f;
				yVue1 = 19 - hauteurFVue1 / 2 - 0.5f;
			}

			// Scans the first table's entries, whose group code 2 is the layer name, and keeps the
			// group 5 handles of three named layers. Two of them are frozen in the viewports, and
			// the third is the text layer.
			List<string> calqueGele = new List<string>();
			string calqueTexte = null;
			foreach (var entity in this.ecrireDxf.documentDxf.tables.elements[0].elements)
			{
				if ((string)entity.GetDataFor(2).value == "YTexteMR")
				{
					calqueGele.Add((string)entity.GetDataFor(5).value);
				}
				if ((string)entity.GetDataFor(2).value == "YFlecheplanDiagCrab")
				{
					calqueGele.Add((string)entity.GetDataFor(5).value);
				}
				if ((string)entity.GetDataFor(2).value == "NoemiAlsazo")
				{
					calqueTexte = (string)entity.GetDataFor(5).value;
				}
			}

			// Group codes 10 and 20 place the viewport centre on paper, 40 and 41 give its size,
			// and 45 its view height. The 331 entries list the layers frozen in it.
			var vue1 = new Viewport(xVue, yVue, zVue, 26);
			vue1.AddReplace(10, xVue1);
			vue1.AddReplace(20, yVue1);
			vue1.AddReplace(40, largeurFVue1);
			vue1.AddReplace(41, hauteurFVue1);
			vue1.AddReplace(44, yDessus);
			vue1.AddReplace(45, pathZ);

			vue1.AddReplace(331, ecrireDxf.CalqueGele[0]);
			// The clavetage type keeps the second and third frozen layers visible in this
			// viewport.
			if (tecType != TecType.clavetage)
			{
				vue1.AddData(331, ecrireDxf.CalqueGele[1]);
				vue1.AddData(331, ecrireDxf.CalqueGele[2]);
			}
			if (calqueTexte != null)
				vue1.AddData(331, calqueTexte);
			foreach (var calqueGelDiago in calqueGele)
			{
				vue1.AddData(331, calqueGelDiago);
			}
			ecrireDxf.documentDxf.entities.AddEntity(vue1);

			// The second view sits to the right of the main view, shares its height and vertical
			// centre, and uses xDessus instead of yDessus.
			var vue2 = new Viewport(xVue, yVue, zVue, 16);
			vue2.AddReplace(10, xVue1 + largeurFVue1 / 2 + largeurF1 / 2);
			vue2.AddReplace(20, yVue1);
			vue2.AddReplace(40, largeurF1);
			vue2.AddReplace(41, hauteurFVue1);
			vue2.AddReplace(44, xDessus);
			vue2.AddReplace(45, pathZ);
			vue2.AddReplace(331, ecrireDxf.CalqueGele[0]);
			if (tecType != TecType.clavetage)
			{
				vue2.AddData(331, ecrireDxf.CalqueGele[1]);
				vue2.AddData(331, ecrireDxf.CalqueGele[2]);
			}
			if (calqueTexte != null)
				vue2.AddData(331, calqueTexte);
			foreach (var calqueGelDiago in calqueGele)
			{
				vue2.AddData(331, calqueGelDiago);
			}
			ecrireDxf.documentDxf.entities.AddEntity(vue2);

			// The third view sits under the main view and uses the leftover height.
			var vue3 = new Viewport(xVue, yVue, zVue, 36);
			vue3.AddReplace(10, xVue1);
			vue3.AddReplace(20, yVue1 - hauteurFVue1 / 2 - hauteurF1 / 2);
			vue3.AddReplace(40, largeurFVue1);
			vue3.AddReplace(41, hauteurF1);
			// View height is scaled by hauteurF1 / hauteurFVue1, so this view keeps the main
			// view's drawing scale in a shorter viewport.
			vue3.AddReplace(45, pathZ * hauteurF1 / hauteurFVue1);
			vue3.AddReplace(36, 1);
			vue3.AddReplace(331, ecrireDxf.CalqueGele[0]);
			vue3.AddData(331, ecrireDxf.CalqueGele[3]);
			if (calqueTexte != null)
				vue3.AddData(331, calqueTexte);
			vue3.AddReplace(90, 835616);
			ecrireDxf.documentDxf.entities.AddEntity(vue3);

			// Plan dimensions go at the centre of the third view and flank dimensions at the
			// centre of the second, using the same scale.
			DimensionCoupeDessus(Coef, xVue1, yVue1 - hauteurFVue1 / 2 - hauteurF1 / 2, ecrireDxf.portrait);
			DimensionCoupeFlan(Coef, xVue1 + largeurFVue1 / 2 + largeurF1 / 2, yVue1, ecrireDxf.portrait);
		}

		/// <summary>
		/// Draws chained dimensions along X for each cell of the first row, 0.45 below the scaled
		/// plan. It adds an overall length at 0.85 when the row has more than one cell, then does
		/// the same for row widths on the right side.
		/// </summary>
		private void DimensionCoupeDessus(float Coef, float xVue, float yVue, bool portrait)
		{
			var cpt = 0;
			var Coeff = Coef;
			float xStar = xVue - LongueurStructure * Coeff / 2;
			float ystar = yVue - LargeurStructure * Coeff / 2;
			float xL1 = 0;
			float xL2 = 0;
			float xD1 = 0;
			float xD2 = 0;
			xL2 = xL1 = xStar;

			xD2 = ystar;
			xD1 = xD2 - 0.45f;
			// Each cell's length is scaled by Coef and the chain advances from xStar. Block names
			// count up from *DD0, so they are unique within this method.
			foreach (var row in this.structure.rows[0].mailles)
			{
				float LongBloc = row.longueur;
				float LongDim = LongBloc * Coeff;
				xL2 += LongDim;

				AjouterBlockCotationBas(this.ecrireDxf.documentDxf, "*DD" + cpt.ToString(), LongBloc, xL1, xD2, xL2, xD1);
				cpt = cpt + 1;
				xL1 = xL1 + LongDim;
			}
			if (this.structure.rows[0].mailles.Count > 1)
			{
				xL1 = xStar;
				xD2 = ystar;
				xD1 = xD2 - 0.85f;

				AjouterBlockCotationBas(this.ecrireDxf.documentDxf, "*DD" + cpt.ToString(), LongueurStructure, xL1, xD2, xL2, xD1);
				cpt = cpt + 1;
			}

			//'--Largeur structure
			xD2 = ystar;
			xD1 = xL2;
			xL2 += 0.45f;
			foreach (var row in this.structure.rows)
			{
				float LargBloc = row.largeur;
				float LargDim = LargBloc * Coeff;
				xD2 += LargDim;

				AjouterBlockCotationGauche(this.ecrireDxf.documentDxf, "*DD" + cpt.ToString(), LargBloc, xD1, ystar, xL2, xD2);
				cpt = cpt + 1;
				ystar = ystar + LargDim;
			}
			if (this.structure.rows.Count > 1)
			{
				// The overall width restarts from the bottom of the plan and sits 0.85 out from
				// the chain's base.
				ystar = yVue - LargeurStructure * Coeff / 2;
				xL2 = xD1 + 0.85f;
				AjouterBlockCotationGauche(this.ecrireDxf.documentDxf, "*DD" + cpt.ToString(), LargeurStructure, xD1, ystar, xL2, xD2);
				cpt = cpt + 1;
			}
		}

		/// <summary>
		/// Draws the stacked level heights of the first cell of the first row beside the flank
		/// view, then the total top height 0.85 further out. Block names use the *DF prefix and
		/// count from 0.
		/// </summary>
		private void DimensionCoupeFlan(float Coef, float xVue, float yVue, bool portrait)
		{
			var cpt = 0;
			var Coeff = Coef;
			float xStar = xVue - LargeurStructure * Coeff / 2;
			float yStar = yVue - (float)HauteurFFourche * Coeff / 2;

			float xD1 = 0;
			float xD2 = 0;
			float yD1 = 0;
			float yD2 = 0;
			yD2 = yD1 = yStar;

			xD2 = xStar + LargeurStructure * Coeff;
			xD1 = xD2 + 0.45f;
			// The levels are read in list order, which monterStructure leaves bottom-first, so
			// each height stacks upward from yStar. An empty grid makes the index [0] throw.
			foreach (var niv in structure.rows[0].mailles[0].niveaux)
			{
				float HautBloc = niv.hauteur;
				float HautDim = HautBloc * Coeff;
				yD2 += HautDim;

				AjouterBlockCotationGauche(this.ecrireDxf.documentDxf, "*DF" + cpt.ToString(), HautBloc, xD2, yD1, xD1, yD2);
				cpt = cpt + 1;
				yD1 = yD1 + HautDim;
			}

			yD1 = yStar;
			xD1 = xD2 + 0.85f;
			AjouterBlockCotationGauche(this.ecrireDxf.documentDxf, "*DF" + cpt.ToString(), (float)HauteurFFourche, xD2, yD1, xD1, yD2);
			cpt = cpt + 1;
		}

		/// <summary>
		/// Builds a horizontal dimension block with two extension lines, a dimension line, two
		/// arrow solids and a label, then adds a dimension entity that refers to the block.
		/// </summary>
		private void AjouterBlockCotationBas(Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
		{
			var block = new Block(blockName);
			block.AddElement(new Line("1Cotation", X1, Y1 - 0.15f, X1, Y2 - 0.1f));
			block.AddElement(new Line("1Cotation", X2, Y1 - 0.15f, X2, Y2 - 0.1f));
			block.AddElement(new Line("1Cotation", X1, Y2, X2, Y2));
			block.AddElement(new Solid(X1 + 0.15f, Y2 + 0.04f, X1 + 0.15f, Y2 - 0.04f, X1, Y2));
			block.AddElement(new Solid(X2 - 0.15f, Y2 + 0.04f, X2 - 0.15f, Y2 - 0.04f, X2, Y2));

			float x = X1 + (X2 - X1) / 2;
			// The label is the length in centimetres, for example 1.5 → "150". Lengths of 0.5 m or
			// less get a smaller text height of 0.12.
			var text = new MText(Math.Round(100 * longueur, 0).ToString(), x, Y2 + 0.15f, true);
			if (longueur <= 0.5f)
			{
				text.AddReplace(40, 0.12f);
			}
			block.AddElement(text);

			MonPlanDxf.blocks.addBlock(block);
			MonPlanDxf.entities.AddEntity(new Dimension(blockName, X2, Y2, x, Y2 + 0.1f, X1, Y1));
		}

		/// <summary>
		/// Vertical counterpart of AjouterBlockCotationBas. The label sits left of the dimension
		/// line and the dimension entity is rotated 90 degrees.
		/// </summary>
		private void AjouterBlockCotationGauche(Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
		{
			var block = new Block(blockName);
			block.AddElement(new Line("1Cotation", X1 + 0.15f, Y2, X2 + 0.1f, Y2));
			block.AddElement(new Line("1Cotation", X1 + 0.15f, Y1, X2 + 0.1f, Y1));
			block.AddElement(new Line("1Cotation", X2, Y1, X2, Y2));
			block.AddElement(new Solid(X2 - 0.04f, Y1 + 0.15f, X2 + 0.04f, Y1 + 0.15f, X2, Y1));
			block.AddElement(new Solid(X2 - 0.04f, Y2 - 0.15f, X2 + 0.04f, Y2 - 0.15f, X2, Y2));

			float y = Y1 + (Y2 - Y1) / 2;
			var text = new MText(Math.Round(100 * longueur, 0).ToString(), X2 - 0.15f, y, false);
			if (longueur <= 0.5f)
			{
				text.AddReplace(40, 0.12f);
			}
			block.AddElement(text);

			MonPlanDxf.blocks.addBlock(block);
			MonPlanDxf.entities.AddEntity(new Dimension(blockName, X2, Y1, X2 - 0.1f, y, X1, Y2, 90.0f));
		}

		/// <summary>
		/// Places the frame, schema, client and characteristics title blocks at fixed paper
		/// positions that depend on orientation. The landscape positions are shifted 8.3 beyond 19
		/// and the A4 frame is rotated 90 degrees.
		/// </summary>
		private void Cartouches()
		{
			Insert cartCadreSchema, cartCadreClient, ICart, cartCadreA4;

			float ccw9_10_xStart, ccw9_10_yStart;
			if (ecrireDxf.portrait)
			{
				cartCadreSchema = new Insert("cart_cadre_schema", 6.5f, 0, 0);
				cartCadreClient = new Insert("cart_cadre_client", 12.75f, 0, 0);
				cartCadreA4 = new Insert("cart_cadre_A4", 0, 0, 0);
				ccw9_10_xStart = 19f - 0.4f;
				ccw9_10_yStart = 7f;
			}
			else
			{
				var xIns = 19f + 8.3f;
				cartCadreSchema = new Insert("cart_cadre_schema", xIns + 0.4f, 12.75f - 0.4f, 0);
				cartCadreClient = new Insert("cart_cadre_client", xIns + 0.4f, 6.5f - 0.4f, 0);
				cartCadreA4 = new Insert("cart_cadre_A4", xIns + 0.4f, 0, 0, 90);
				ccw9_10_xStart = xIns - 6.5f;
				ccw9_10_yStart = 0.5f;
			}

			if (ecrireDxf.portrait)
			{
				ICart = new Insert("cart_cadre_caracteristique", 19, 0, 0);
			}
			else
			{
				ICart = new Insert("cart_cadre_caracteristique", 19 + 8.3f + 0.4f, 0, 0);
			}

			// Group code 67 set to 1 puts each insert in paper space instead of model space.
			cartCadreSchema.InsertData(2, new Data(67, 1));
			cartCadreClient.InsertData(2, new Data(67, 1));
			ICart.InsertData(2, new Data(67, 1));
			cartCadreA4.InsertData(2, new Data(67, 1));

			ecrireDxf.documentDxf.entities.AddEntity(cartCadreSchema);
			ecrireDxf.documentDxf.entities.AddEntity(cartCadreClient);
			ecrireDxf.documentDxf.entities.AddEntity(ICart);
			ecrireDxf.documentDxf.entities.AddEntity(cartCadreA4);

			// The diagonal information block, built by CreerBlockInfoDiago, is added only when the
			// last build placed an MD brace.
			if (this.isMD)
			{
				var infoDiag = new Insert("cart_info_diago", ccw9_10_xStart, ccw9_10_yStart, 0);
				infoDiag.InsertData(2, new Data(67, 1));
				ecrireDxf.documentDxf.entities.AddEntity(infoDiag);
			}
		}

		/// <summary>
		/// Chooses the picture set by tower type. Any other type writes nothing.
		/// </summary>
		public override void EcrireFichierPDF(string fileName)
		{

			if (this.tecType == TecType.volume)
			{
				CreationPlan3DRealisteVolume(fileName);
			}
			else if (this.tecType == TecType.clavetage)
			{
				CreationPlan3DRealisteClavetage(fileName);
			}
			else if (this.tecType == TecType.roulant)
			{
				CreationPlan3DRealisteRoulant(fileName);
			}
		}

		/// <summary>
		/// Maps 4, 6 or 9 pieces to a picture prefix. Any other count returns without writing a
		/// PDF.
		/// </summary>
		private void CreationPlan3DRealisteVolume(string fileName)
		{
			string imageFileName;
			string nbPied;
			float longueurCache = this.LongueurStructure;
			float largeurCache = this.LargeurStructure;

			if (this.nbPieds == 4)
			{
				nbPied = "4";
				imageFileName = "fv4p";
			}
			else if (this.nbPieds == 6)
			{
				nbPied = "6";
				imageFileName = "fv6p";
			}
			else if (this.nbPieds == 9)
			{
				nbPied = "9";
				imageFileName = "fv9p";
			}
			else
			{
				return;
			}

			// The name puts the larger size first, in centimetres. With 4 pieces, nbNiv 3, L 3 and
			// W 1.5, it gives fv4p3niv300x150.jpg under the base path.
			if (longueurCache > largeurCache)
				imageFileName = imageFileName + nbNiv.ToString() + "niv" + (longueurCache * 100).ToString() + "x" + (largeurCache * 100).ToString();
			else
				imageFileName = imageFileName + nbNiv.ToString() + "niv" + (largeurCache * 100).ToString() + "x" + (longueurCache * 100).ToString();

			string cheminImage = Constante.CheminBase + "\\Images TOEC\\" + imageFileName + ".jpg";
			var planPdf = new PlanPDF();
			planPdf.CreationPlan3DRealiste(fileName, cheminImage, this.ecrireDxf.cartouche, nbPied);
		}

		/// <summary>
		/// Clavetage pictures exist for 4, 8 or 16 pieces, and any other count returns without
		/// output. Unlike the other types, no piece count is passed to the PDF.
		/// </summary>
		private void CreationPlan3DRealisteClavetage(string fileName)
		{
			float longueurCache = this.LongueurStructure;
			float largeurCache = this.LargeurStructure;

			string imageFileName;
			if (this.nbPieds == 4)
			{
				imageFileName = "clav4p";
			}
			else if (this.nbPieds == 8)
			{
				imageFileName = "clav8p";
			}
			else if (this.nbPieds == 16)
			{
				imageFileName = "clav16p";
			}
			else
			{
				return;
			}


			// The size part of the name is always 150x150, whatever the structure sizes are.
			imageFileName = imageFileName + nbNiv.ToString() + "niv150x150";

			string cheminImage = Constante.CheminBase + "\\Images TOEC\\" + imageFileName + ".jpg";
			var planPdf = new PlanPDF();
			planPdf.CreationPlan3DRealiste(fileName, cheminImage, this.ecrireDxf.cartouche, null);
		}

		/// <summary>
		/// Rolling towers have pictures only for 4 pieces. The name is built like the volume case.
		/// </summary>
		private void CreationPlan3DRealisteRoulant(string fileName)
		{
			string imageFileName;
			float longueurCache = this.LongueurStructure;
			float largeurCache = this.LargeurStructure;

			if (this.nbPieds == 4)
			{
				imageFileName = "r4p";
			}
			else
			{
				return;
			}
			if (longueurCache > largeurCache)
				imageFileName = imageFileName + nbNiv.ToString() + "niv" + (longueurCache * 100).ToString() + "x" + (largeurCache * 100).ToString();
			else
				imageFileName = imageFileName + nbNiv.ToString() + "niv" + (largeurCache * 100).ToString() + "x" + (longueurCache * 100).ToString();


			string cheminImage = Constante.CheminBase + "\\Images TOEC\\" + imageFileName + ".jpg";
			var planPdf = new PlanPDF();
			planPdf.CreationPlan3DRealiste(fileName, cheminImage, this.ecrireDxf.cartouche, null);
		}
		#endregion
		#region Gestionnaire Bloc
		/// <summary>
		/// Loads the floor and wall files, then the foot, head jack and pole blocks, then defines
		/// the diagonal information block. Virtual so that a derived tower can load more.
		/// </summary>
		protected virtual void ChargementCalquesBlocks()
		{
			ecrireDxf.LireFichierSolMur();
			LireFichierTypeBase();
			LireFichierTypeFourche();
			LireFichierPoteau();
			CreerBlockInfoDiago();
		}

		/// <summary>
		/// Copies the half-metre pole, the 100 pole and the base plate block files into the
		/// document.
		/// </summary>
		private void LireFichierPoteau()
		{
			ecrireDxf.CopierFichier(getBlocPoteau50(), false);
			ecrireDxf.CopierFichier("TOEC-PS100", false);
			ecrireDxf.CopierFichier("TOEC-embase", false);
		}
		/// <summary>
		/// Fixed-base and wheel feet copy one library block. A jack foot builds a composite block
		/// named BlocPied, registers its nesting, and records the foot height for the plans.
		/// </summary>
		protected void LireFichierTypeBase()
		{
			if (this.piedType == PiedType.baseFix)
			{
				ecrireDxf.CopierFichier("TOEC-base", false);
				this.mesPlans.Bloc_Embase = "TOEC-base";
			}
			else if (this.piedType == PiedType.galet)
			{
				ecrireDxf.CopierFichier("TOEC-galet", false);
				this.mesPlans.Bloc_Embase = "TOEC-galet";
			}
			else
			{
				// BlocPied is set by initBlocsStruct during monterStructure, so calling this
				// before a build throws.
				if (string.IsNullOrEmpty(this.structure.BlocPied))
					throw new ArgumentException("", "BlocPied");

				ecrireDxf.CopierFichier("TOEC-VP-vis", false);
				ecrireDxf.CopierFichier("TOEC-VP-etrier", false);

				var block = new Block(this.structure.BlocPied);

				// The screw part sits at ecrireDxf.Z_VP and the stirrup at ZMoiseSol, the top of
				// the base level computed by monterStructure.
				block.AddEntity(new Insert("TOEC-VP-vis", 0, 0, ecrireDxf.Z_VP));
				block.AddEntity(new Insert("TOEC-VP-etrier", 0, 0, this.structure.ZMoiseSol));

				ecrireDxf.documentDxf.blocks.addBlock(block);

				// The nesting list names the composite block at depth 0 and each part at depth 1
				// with a count of one, and it is registered on the writer.
				var imbric = new Liste_Imbrik(this.structure.BlocPied, 0);
				imbric.Add(new Liste_Imbrik("TOEC-VP-vis", 1));
				imbric.Add(new Liste_Imbrik("TOEC-VP-etrier", 1));


				ecrireDxf.blocksImb.Add(imbric);

				this.mesPlans.Bloc_Embase = "TOEC-VP";
				this.mesPlans.h_Embase = this.structure.ZMoiseSol;
			}
		}

		/// <summary>
		/// Builds the head jack block named BlocFourche from the parts that match vFourche.idInt.
		/// It runs whatever the value of isFourche is. Ids outside 0 to 7 add nothing and leave the
		/// plan's head block unset.
		/// </summary>
		protected void LireFichierTypeFourche()
		{
			// HFFI is the gap between the top height and the floor height, and the screw part sits
			// 0.9 below it. With 4.5 and 3.6, HFFI is 0.9 and HFFI_1 is 0.
			float HFFI_1 = (float)this.HauteurFFourche - this.HauteurPlancher - 0.9f;
			float HFFI = (float)this.HauteurFFourche - this.HauteurPlancher;

			if (vFourche.idInt == 0)
			{
				ecrireDxf.CopierFichier("TOEC-VT-vis", false);
				ecrireDxf.CopierFichier("TOEC-VT-maneton", false);
				var block = new Block(this.structure.BlocFourche);
				block.AddEntity(new Insert("TOEC-VT-vis", 0f, 0f, HFFI_1));
				block.AddEntity(new Insert("TOEC-VT-maneton", 0f, 0f, 0));

				ecrireDxf.documentDxf.blocks.addBlock(block);

				var imbric = new Liste_Imbrik(this.structure.BlocFourche, 0);
				imbric.Add(new Liste_Imbrik("TOEC-VT-maneton", 1));
				imbric.Add(new Liste_Imbrik("TOEC-VT-vis", 1));

				ecrireDxf.blocksImb.Add(imbric);

				this.mesPlans.Bloc_Fourche = "TOEC-VT";
				this.mesPlans.h_Fourche = HFFI;
			}
			else if (vFourche.idInt == 1)
			{
				// This variant and ids 5 and 6 add a fork part 0.894 above HFFI_1. This one also
				// passes extra insert arguments to the screw and pin parts.
				ecrireDxf.CopierFichier("TE-f4e", false);
				ecrireDxf.CopierFichier("tevtpvis", false);
				ecrireDxf.CopierFichier("tevtpManeton", false);
				var block = new Block(this.structure.BlocFourche);
				block.AddEntity(new Insert("TE-f4e", 0f, 0f, HFFI_1 + 0.894f));
				block.AddEntity(new Insert("tevtpvis", 0f, 0f, HFFI_1 + 0.894f, 43, -1));
				block.AddEntity(new Insert("tevtpManeton", 0f, 0f, 0.15f, 43, -1));

				ecrireDxf.documentDxf.blocks.addBlock(block);

				var imbric = new Liste_Imbrik(this.structure.BlocFourche, 0);
				imbric.Add(new Liste_Imbrik("tevtpManeton", 1));
				imbric.Add(new Liste_Imbrik("tevtpvis", 1));
				imbric.Add(new Liste_Imbrik("TE-f4e", 1));

				ecrireDxf.blocksImb.Add(imbric);


				this.mesPlans.Bloc_Fourche = "TE-VTP+F4E";
				this.mesPlans.h_Fourche = HFFI;
			}
			else if (vFourche.idInt == 2)
			{
				ecrireDxf.CopierFichier("TOEC-VT2E-vis", false);
				ecrireDxf.CopierFichier("TOEC-VT-maneton", false);
				var block = new Block(this.structure.BlocFourche);
				block.AddEntity(new Insert("TOEC-VT2E-vis", 0f, 0f, HFFI_1));
				block.AddEntity(new Insert("TOEC-VT-maneton", 0, 0, 0));

				ecrireDxf.documentDxf.blocks.addBlock(block);

				var imbric = new Liste_Imbrik(this.structure.BlocFourche, 0);
				imbric.Add(new Liste_Imbrik("TOEC-VT-maneton", 1));
				imbric.Add(new Liste_Imbrik("TOEC-VT2E-vis", 1));

				ecrireDxf.blocksImb.Add(imbric);

				this.mesPlans.Bloc_Fourche = "TOEC-VT2E";
				this.mesPlans.h_Fourche = HFFI;
			}
			else if (vFourche.idInt == 3)
			{
				ecrireDxf.CopierFichier("TOEC-VT3-vis", false);
				ecrireDxf.CopierFichier("TOEC-VT-maneton", false);
				var block = new Block(this.structure.BlocFourche);
				block.AddEntity(new Insert("TOEC-VT3-vis", 0f, 0f, HFFI_1));
				block.AddEntity(new Insert("TOEC-VT-maneton", 0, 0, 0));

				ecrireDxf.documentDxf.blocks.addBlock(block);

				var imbric = new Liste_Imbrik(this.structure.BlocFourche, 0);
				imbric.Add(new Liste_Imbrik("TOEC-VT-maneton", 1));
				imbric.Add(new Liste_Imbrik("TOEC-VT3-vis", 1));

				ecrireDxf.blocksImb.Add(imbric);

				this.mesPlans.Bloc_Fourche = "TOEC-VT3";
				this.mesPlans.h_Fourche = HFFI;
			}
			else if (vFourche.idInt == 4)
			{
				// Ids 4 to 6 place their screw 0.55 above HFFI_1 on a base part at 0.
				ecrireDxf.CopierFichier("TOEC-65vtT1vis", false);
				ecrireDxf.CopierFichier("TOEC-65vtsocle", false);
				var block = new Block(this.structure.BlocFourche);
				block.AddEntity(new Insert("TOEC-65vtT1vis", 0f, 0f, HFFI_1 + 0.55f));
				block.AddEntity(new Insert("TOEC-65vtsocle", 0, 0, 0));
				ecrireDxf.documentDxf.blocks.addBlock(block);

				var imbric = new Liste_Imbrik(this.structure.BlocFourche, 0);
				imbric.Add(new Liste_Imbrik("TOEC-65vtT1vis", 1));
				imbric.Add(new Liste_Imbrik("TOEC-65vtsocle", 1));

				ecrireDxf.blocksImb.Add(imbric);

				this.mesPlans.Bloc_Fourche = "TOEC-65VTT1";
				this.mesPlans.h_Fourche = HFFI;
			}
			else if (vFourche.idInt == 5)
			{
				ecrireDxf.CopierFichier("65f2m", false);
				ecrireDxf.CopierFichier("65vtT2vis", false);
				ecrireDxf.CopierFichier("TOEC-65vtsocle", false);
				var block = new Block(this.structure.BlocFourche);
				block.AddEntity(new Insert("65f2m", 0f, 0f, HFFI_1 + 0.894f));
				block.AddEntity(new Insert("65vtT2vis", 0f, 0f, HFFI_1 + 0.55f, 0));
				block.AddEntity(new Insert("TOEC-65vtsocle", 0, 0, 0));
				ecrireDxf.documentDxf.blocks.addBlock(block);

				var imbric = new Liste_Imbrik(this.structure.BlocFourche, 0);
				imbric.Add(new Liste_Imbrik("65f2m", 1));
				imbric.Add(new Liste_Imbrik("65vtT2vis", 1));
				imbric.Add(new Liste_Imbrik("TOEC-65vtsocle", 1));

				ecrireDxf.blocksImb.Add(imbric);


				this.mesPlans.Bloc_Fourche = "65VTT2F2M";
				this.mesPlans.h_Fourche = HFFI;
			}
			else if (vFourche.idInt == 6)
			{
				ecrireDxf.CopierFichier("65f3m", false);
				ecrireDxf.CopierFichier("65vtT2vis", false);
				ecrireDxf.CopierFichier("TOEC-65vtsocle", false);
				var block = new Block(this.structure.BlocFourche);
				block.AddEntity(new Insert("65f3m", 0f, 0f, HFFI_1 + 0.894f));
				block.AddEntity(new Insert("65vtT2vis", 0f, 0f, HFFI_1 + 0.55f, 0));
				block.AddEntity(new Insert("TOEC-65vtsocle", 0, 0, 0));
				ecrireDxf.documentDxf.blocks.addBlock(block);

				var imbric = new Liste_Imbrik(this.structure.BlocFourche, 0);
				imbric.Add(new Liste_Imbrik("65f3m", 1));
				imbric.Add(new Liste_Imbrik("65vtT2vis", 1));
				imbric.Add(new Liste_Imbrik("TOEC-65vtsocle", 1));

				ecrireDxf.blocksImb.Add(imbric);


				this.mesPlans.Bloc_Fourche = "65VTT2F3M";
				this.mesPlans.h_Fourche = HFFI;
			}
			else if (vFourche.idInt == 7)
			{
				ecrireDxf.CopierFichier("TOEC-VTC-vis", false);
				ecrireDxf.CopierFichier("TOEC-VT-maneton", false);
				var block = new Block(this.structure.BlocFourche);
				block.AddEntity(new Insert("TOEC-VTC-vis", 0f, 0f, HFFI_1));
				block.AddEntity(new Insert("TOEC-VT-maneton", 0, 0, 0));

				ecrireDxf.documentDxf.blocks.addBlock(block);

				var imbric = new Liste_Imbrik(this.structure.BlocFourche, 0);
				imbric.Add(new Liste_Imbrik("TOEC-VT-maneton", 1));
				imbric.Add(new Liste_Imbrik("TOEC-VTC-vis", 1));

				ecrireDxf.blocksImb.Add(imbric);


				this.mesPlans.Bloc_Fourche = "TOEC-VTC";
				this.mesPlans.h_Fourche = HFFI;
			}
		}

		/// <summary>
		/// Builds an anchoring block from a ring, one or two connectors and a ledger, all rotated
		/// by 90 or -90. It then registers the nesting with the connector counted once or twice.
		/// </summary>
		protected void CreerBlockAmarrage(string blocName, float longueur, string blocMoise, string blocRaccord)
		{
			var z0 = -0.1f;
			int nbComp = 1;

			ecrireDxf.CopierFichier(blocMoise, false);
			ecrireDxf.CopierFichier(blocRaccord, false);
			ecrireDxf.CopierFichier("AnneauAncCrab", false);

			var block = new Block(blocName);
			block.AddEntity(new Insert("AnneauAncCrab", 0.053f, 0.15f, z0 + 0.014f, 90));
			block.AddEntity(new Insert(blocRaccord, 0, 0, z0, 90));
			// Above 0.5 m a second connector goes at -longueur, the count becomes 2, and the long
			// mark block is used instead of the short one.
			if (longueur > 0.5f)
			{
				block.AddEntity(new Insert(blocRaccord, 0, -longueur, z0, 90));
				nbComp = 2;
			}
			block.AddEntity(new Insert(blocMoise, 0.053f, 0.17975001f, z0 + 0.014f, -90));
			if (longueur > 0.5f)
				block.AddEntity(new Insert("repamlong", 0, -longueur, z0, 41, -1));
			else
				block.AddEntity(new Insert("repamcourt", 0, -longueur, z0, 41, -1));
			ecrireDxf.documentDxf.blocks.addBlock(block);

			var imbric = new Liste_Imbrik(blocName, 0);
			imbric.Add(new Liste_Imbrik(blocRaccord, nbComp));
			imbric.Add(new Liste_Imbrik(blocMoise, 1));
			imbric.Add(new Liste_Imbrik("AnneauAncCrab", 1));

			ecrireDxf.blocksImb.Add(imbric);
		}

		/// <summary>
		/// Defines the cart_info_diago block that Cartouches inserts. It holds a text from the
		/// resource manager inside a 3.6 × 1.6 rectangle drawn to the left of and above the
		/// insertion point.
		/// </summary>
		private void CreerBlockInfoDiago()
		{
			var blocName = "cart_info_diago";
			// MText inline codes set the font and colours before the resource text, preceded by a
			// tab.
			var text = ("{" + "\\fVerdana|b0|i0|c0|p34;" + "\\C1;" + ("\\c255;^I  " + maRM.GetString("CartInfoDiago")) + "}");

			var block = new Block(blocName);
			var diago = new MText(text, -3.45f, 1.5f, true);
			// Group codes give the text height (40) and the reference width (41). 71, 72 and 73
			// are set to the values shown.
			diago.AddReplace(40, 0.17f);
			diago.AddReplace(41, 3.38f);
			diago.AddReplace(71, 1);
			diago.AddReplace(72, 5);
			diago.AddReplace(73, 1);
			block.AddEntity(diago);

			// Four lines form the 3.6 × 1.6 frame, with the insertion point at its lower right
			// corner.
			var l1 = new Line("0", 0, 0, -3.6f, 0);
			block.AddEntity(l1);
			var l2 = new Line("0", 0, 0, 0, 1.6f);
			block.AddEntity(l2);
			var l3 = new Line("0", -3.6f, 1.6f, 0, 1.6f);
			block.AddEntity(l3);
			var l4 = new Line("0", -3.6f, 0, -3.6f, 1.6f);
			block.AddEntity(l4);

			ecrireDxf.documentDxf.blocks.addBlock(block);
		}
		#endregion

		/// <summary>
		/// Adds pin and bolt counts derived from the automatic counts of listed parts. Nothing is
		/// summed while idGoupilles is 0.
		/// </summary>
		public void ajouterPieceSupplementaire()
		{
			var qteGoupille = 0;
			var qteBoulon = 0;
			foreach (var cp in this.mesCompteursPiece)
			{
				// The automatic counts of the four listed references add up to the pin quantity,
				// and the one reference below adds up to the bolt quantity.
				if ((cp.piece.Reference == "250101-3" || cp.piece.Reference == "250102-1"
					|| cp.piece.Reference == "250103-9" || cp.piece.Reference == "253027-7")
					&& this.idGoupilles > 0)
				{
					qteGoupille += cp.nombreAuto;
				}
				if (cp.piece.Reference == "240000-0" && this.idGoupilles > 0)
				{
					qteBoulon += cp.nombreAuto;
				}
			}

			// Pin style 1 adds Code_GoupilleS and style 2 adds the bolt reference, both with the
			// pin total. Other styles add neither.
			if (this.idGoupilles == 1)
				this.addPieceCompteurs(Code_GoupilleS, "GOUPILLE S", qteGoupille, 0);
			else if (this.idGoupilles == 2)
				this.addPieceCompteurs("NS2070-1", "Boulons 10x70", qteGoupille, 0);



			// This part is added in every case with the bolt total, which is 0 when idGoupilles is
			// 0.
			this.addPieceCompteurs("270009-4", "GOUPILLE S.60", qteBoulon, 0);
		}

		#region Copie Object
		/// <summary>
		/// Returns a new tower with the same settings. The grid is deep copied through
		/// structure.copier, the lists are rebuilt, and the piece counters are recreated for the
		/// new owner.
		/// </summary>
		public override om_Structure copier()
		{
			// The constructor first applies the Initialisation defaults, and the assignments below
			// overwrite them.
			var structure = new om_TaldaNor();
			structure.cataloguePiece = this.cataloguePiece;
			structure.collecPiece = this.collecPiece;
			structure.structure = this.structure.copier();
			structure.isPlancher1Niv = this.isPlancher1Niv;

			structure.NomMateriel = this.NomMateriel;
			structure.Commentaire = this.Commentaire;
			structure.FichierPlan3D = this.FichierPlan3D;
			structure.NomStructure = this.NomStructure;
			structure.NbStructures = this.NbStructures;
			structure.isLock = this.isLock;
			structure.loaded = this.loaded;
			structure.ListeVide = this.ListeVide;
			structure.LargeurStructure = this.LargeurStructure;
			structure.LongueurStructure = this.LongueurStructure;
			structure.HauteurPlancher = this.HauteurPlancher;
			structure.HauteurMax = this.HauteurMax;
			structure.HauteurMin = this.HauteurMin;
			structure.isPlintheAcier = this.isPlintheAcier;
			structure.typeCalage = this.typeCalage;

			foreach (var compteur in this.mesCompteursPiece)
			{
				// Each counter is rebuilt bound to the new structure, with the same piece and both
				// counts.
				var copie = new CompteurPiece((om_Structure)structure, compteur.piece);
				copie.nombreAuto = compteur.nombreAuto;
				copie.nombreUser = compteur.nombreUser;
				structure.mesCompteursPiece.Add(copie);
			}

			structure.tecType = this.tecType;
			structure.nbNiv = this.nbNiv;
			structure.HauteurFFourche = this.HauteurFFourche;
			structure.isUserHauteurPl = this.isUserHauteurPl;
			structure.isMiniTour = this.isMiniTour;


			structure.cmDefLongueurTec = this.cmDefLongueurTec;
			structure.cmDefLargeurTec = this.cmDefLargeurTec;
			structure.cmDefLongueurLiaison = this.cmDefLongueurLiaison;
			structure.cmDefLargeurLiaison = this.cmDefLargeurLiaison;
			structure.isPlancherRAuto = this.isPlancherRAuto;

			structure.isPlatelage = this.isPlatelage;
			// The piedType setter replaces vPied, so vPied is assigned after it to keep the
			// original's foot jack.
			structure.piedType = this.piedType;
			structure.vPied = this.vPied;
			structure.isNiv50 = this.isNiv50;
			structure.isFourche = this.isFourche;
			structure.isFourcheVerticale = this.isFourcheVerticale;
			structure.vFourche = this.vFourche;
			structure.idTypeConsole = this.idTypeConsole;
			structure.indexConsoleWidth = new List<int>(indexConsoleWidth);
			structure.indexConsoleHeight = new List<int>(indexConsoleHeight);
			structure.indexExtensionWidth = new List<int>(indexExtensionWidth);
			structure.indexExtensionHeight = new List<int>(indexExtensionHeight);
			structure.isVueRealiste = this.isVueRealiste;
			structure.nbPieds = this.nbPieds;
			structure.NomMateriel = this.NomMateriel;
			return structure;
		}
		#endregion
		#region Methodes Util
		/// <summary>
		/// Frame block names exist only for 100 and 150 cm. Any other size gives an empty string.
		/// </summary>
		public static string getBlocCadre(int cmDim)
		{
			switch (cmDim)
			{
				case 100:
					return "TOEC-C100";
				case 150:
					return "TOEC-C150";
				default:
					return "";
			}
		}

		public static string getBlocCadreE(int cmDim)
		{
			switch (cmDim)
			{
				case 100:
					return "TOEC-CE100";
				case 150:
					return "TOEC-CE150";
				default:
					return "";
			}
		}

		/// <summary>
		/// Ledger blocks cover 35 to 300 cm. Unlisted sizes give an empty string.
		/// </summary>
		public static string getBlocMoise(int cmDim)
		{
			switch (cmDim)
			{
				case 35:
					return "LC35";
				case 50:
					return "LC50";
				case 70:
					return "LC70";
				case 100:
					return "LC100";
				case 150:
					return "LC150";
				case 200:
					return "LC200";
				case 250:
					return "LC250";
				case 300:
					return "LC300";
				default:
					return "";
			}
		}

		/// <summary>
		/// Name of the half-metre pole block that LireFichierPoteau copies.
		/// </summary>
		public static string getBlocPoteau50()
		{
			return "TOEC-PS050";
		}


		/// <summary>
		/// Reinforced ledgers exist only from 150 to 300 cm in steps of 50.
		/// </summary>
		public static string getBlocMoiseR(int cmDim)
		{
			switch (cmDim)
			{
				case 150:
					return "lcr150";
				case 200:
					return "lcr200";
				case 250:
					return "lcr250";
				case 300:
					return "lcr300";
				default:
					return "";
			}
		}

		/// <summary>
		/// Guardrail tube names use one of two prefixes depending on Constante.societe, with the
		/// same sizes from 35 to 300 cm.
		/// </summary>
		public static string getBlocGCTube(int cmDim)
		{
			if (Constante.societe == "MI")
			{
				switch (cmDim)
				{
					case 35:
						return "TC4960_035";
					case 50:
						return "TC4960_050";
					case 70:
						return "TC4960_070";
					case 100:
						return "TC4960_100";
					case 150:
						return "TC4960_150";
					case 200:
						return "TC4960_200";
					case 250:
						return "TC4960_250";
					case 300:
						return "TC4960_300";
					default:
						return "";
				}
			}
			else
			{
				switch (cmDim)
				{
					case 35:
						return "TR4960_035";
					case 50:
						return "TR4960_050";
					case 70:
						return "TR4960_070";
					case 100:
						return "TR4960_100";
					case 150:
						return "TR4960_150";
					case 200:
						return "TR4960_200";
					case 250:
						return "TR4960_250";
					case 300:
						return "TR4960_300";
					default:
						return "";
				}
			}
		}

		public static string getBlocGCClavetage(int cmDim)
		{
			switch (cmDim)
			{
				case 100:
					return "TOEC-GC_clavetage_100";
				case 150:
					return "TOEC-GC_clavetage_150";
				default:
					return "";
			}
		}

		/// <summary>
		/// Returns null when isGC is false. Otherwise it returns a name for 70 to 300 cm, from one
		/// of two families chosen by Constante.societe, or an empty string for other sizes.
		/// </summary>
		public static string getBlocGardeCorps(int cmDim, bool isGC)
		{
			if (isGC)
			{
				if (Constante.societe == "MI")
				{
					switch (cmDim)
					{
						case 70:
							return "GCINTER70";
						case 100:
							return "GCINTER100";
						case 150:
							return "GCINTER150";
						case 200:
							return "GCINTER200";
						case 250:
							return "GCINTER250";
						case 300:
							return "GCINTER300";
						default:
							return "";
					}
				}
				else
				{
					switch (cmDim)
					{
						case 70:
							return "GCMDS70";
						case 100:
							return "GCMDS100";
						case 150:
							return "GCMDS150";
						case 200:
							return "GCMDS200";
						case 250:
							return "GCMDS250";
						case 300:
							return "GCMDS300";
						default:
							return "";
					}
				}
			}
			else
			{
				return null;
			}
		}

		/// <summary>
		/// Index 0 gives the 50 pole and 1 the 100 pole. Any other index throws
		/// IndexOutOfRangeException.
		/// </summary>
		public static string getBlocMontant(int index)
		{
			var block = new string[2] { "TOEC-PS050", "TOEC-PS100" };
			return block[index];
		}

		/// <summary>
		/// One-metre diagonals exist from 35 to 250 cm. Other sizes give an empty string.
		/// </summary>
		public static string getBlocDiago(int cmDim)
		{
			switch (cmDim)
			{
				case 35:
					return "d35100";
				case 70:
					return "d70100";
				case 100:
					return "d100100";
				case 150:
					return "d150100";
				case 200:
					return "d200100";
				case 250:
					return "d250100";
				default:
					return "";
			}
		}

		/// <summary>
		/// Half-metre diagonals depend on Constante.societe. Only one branch has a 35 cm entry, and
		/// the 70 cm names differ between the branches.
		/// </summary>
		public static string getBlocDiago50(int cmDim)
		{
			if (Constante.societe == "MI")
			{
				switch (cmDim)
				{
					case 35:
						return "d3550";
					case 70:
						return "TOEC-dTC7050";
					case 100:
						return "d10050";
					case 150:
						return "d15050";
					case 200:
						return "d20050";
					case 250:
						return "d25050";
					default:
						return "";
				}
			}
			else
			{
				switch (cmDim)
				{
					case 70:
						return "d7050";
					case 100:
						return "d10050";
					case 150:
						return "d15050";
					case 200:
						return "d20050";
					case 250:
						return "d25050";
					default:
						return "";
				}
			}
		}

		/// <summary>
		/// Two-metre diagonals exist from 70 to 300 cm.
		/// </summary>
		public static string getBlocDiago2m(int cmDim)
		{
			switch (cmDim)
			{
				case 70:
					return "d70200";
				case 100:
					return "d100200";
				case 150:
					return "d150200";
				case 200:
					return "d200200";
				case 250:
					return "d250200";
				case 300:
					return "d300200";
				default:
					return "";
			}
		}

		/// <summary>
		/// Deck naming depends on Constante.societe. "EE" uses the first rule and every other value
		/// uses the second.
		/// </summary>
		public static string getBlocPlancher(float L, float l)
		{
			if (Constante.societe == "EE")
				return getBlocPlancherEE(L, l);
			else
				return getBlocPlancherMI(L, l);
		}

		/// <summary>
		/// Sizes are rounded to centimetres and written length then width. For example, 1.5 × 0.7
		/// gives pl15070, and lengths of 50 cm or less give null.
		/// </summary>
		public static string getBlocPlancherEE(float L, float l)
		{
			string res;
			int intL = Convert.ToInt32(Math.Round(L * 100f));
			int intl = Convert.ToInt32(Math.Round(l * 100f));

			if (intL <= 50)
			{
				res = null;
			}
			else
			{
				res = "pl" + intL.ToString() + intl.ToString();
			}
			return res;
		}

		/// <summary>
		/// Widths of 35 use the pl form with length first. Any other width puts the width first
		/// after TOEC-p, with a 0 added for 70: 0.7 × 1.5 gives TOEC-p070150 and 1.0 × 1.5 gives
		/// TOEC-p100150.
		/// </summary>
		public static string getBlocPlancherMI(float L, float l)
		{
			string res;
			int intL = Convert.ToInt32(Math.Round(L * 100f));
			int intl = Convert.ToInt32(Math.Round(l * 100f));

			if (intL <= 50)
			{
				res = null;
			}
			else if (intl == 35)
			{
				res = "pl" + intL.ToString() + intl.ToString();
			}
			else if (intl == 70)
			{
				res = "TOEC-p0" + intl.ToString() + intL.ToString();
			}
			else
			{
				res = "TOEC-p" + intl.ToString() + intL.ToString();
			}
			return res;
		}

		/// <summary>
		/// Access decks exist only for the four combinations of 100 and 150 cm. Any other pair
		/// returns null, so the result must be checked before use.
		/// </summary>
		public static string getBlocAcces(float L, float l)
		{
			string res = null;
			L *= 100;
			l *= 100;

			if (L == 150 && l == 150)
			{
				res = "TOEC-PT150150";
			}
			else if (L == 100 && l == 100)
			{
				res = "TOEC-PT100100";
			}
			else if (L == 150 && l == 100)
			{
				res = "TOEC-PT100150p";
			}
			else if (L == 100 && l == 150)
			{
				res = "TOEC-PT150100";
			}
			return res;
		}

		/// <summary>
		/// Puts the smaller size first, in centimetres. For example, 1.5 by 1.0 gives dpt100150.
		/// </summary>
		public static string getBlocDiagoHorizontale(float L, float l)
		{
			L *= 100;
			l *= 100;
			return "dpt" + Math.Min(L, l).ToString() + Math.Max(L, l).ToString();
		}

		/// <summary>
		/// Steel plinths cover 70 to 300 cm. The other plinth family exists only for 100 and 150.
		/// Unlisted sizes give an empty string.
		/// </summary>
		public static string getBlocPlinthe(int cmDim, bool acier)
		{
			string lien = "";
			if (acier)
			{
				switch (cmDim)
				{
					case 70:
						return "TOEC-plt070";
					case 100:
						return "TOEC-plt100";
					case 150:
						return "TOEC-plt150";
					case 200:
						return "TOEC-plt200";
					case 250:
						return "TOEC-plt250";
					case 300:
						return "TOEC-plt300";
					default:
						return "";
				}
			}
			else
			{
				switch (cmDim)
				{
					case 100:
						return "TOEC-PL100";
					case 150:
						return "TOEC-PL150";
					default:
						return "";
				}
			}
		}
		#endregion
	}
}
