/*
 * Builds the 3D plan of one scaffold by placing named blocks through mesPlans.AddEntity, and fills
 * the plan's title block. Insertion_Entitees walks the bays from left to right and moves X1 along
 * by each bay's length. For each bay, CalculNombrePoteauFile first works out the post stack of the
 * line at X1 and draws it, storing the shared counts (pot_*) and heights (Z_1niv, Z_moise_sol,
 * Z_potE and others). The deck, transom and guardrail tracers then read those values, so that call
 * must come first. After the loop the last post line, the end faces, brackets, stabilisers and
 * tie-ins are added.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Xml.Serialization;

namespace Noemi.Metier
{
	public partial class om_Alsazo : om_Multidirectionnel
	{
		private bool isConsole30 = false;

		private bool isConsole50 = false;

		private bool isConsole70 = false;

		private bool isConsole100 = false;

		public float diffCouvreur = 0f;

		public int pot_200G;

		public int pot_150G;

		public int pot_100G;

		public int pot_050G;

		public int pot_200Int;

		public int pot_150Int;

		public int pot_100Int;

		public int pot_050Int;

		public int pot_200Ext;

		public int pot_150Ext;

		public int pot_100Ext;

		public int pot_050Ext;

		public int pot_200Dr;

		public int pot_150Dr;

		public int pot_100Dr;

		public int pot_050Dr;

		public int pot_200;

		public int pot_150;

		public int pot_100;

		public int pot_050;

		public float ZG;

		public float ZInt;

		public float ZExt;

		public float ZDr;

		public float ZMD;

		public float Z1nivS;

		public float ZMoiseSolS;

		private string Diago_y = "";

		private bool bloc_mr_y_prec = false;

		private bool Diago_Int = false;

		private int pas_montee = 0;

		private int nbAmarrageSupp = 0;

		public bool pot_e27E;

		public int pot_200E;

		public int pot_150E;

		public int pot_100E;

		public int pot_050E;

		public bool pot_e27I;

		public int pot_200I;

		public int pot_150I;

		public int pot_100I;

		public int pot_050I;

		private float ht_pot;

		private string Bloc_Plinthe_Y;

		private string Bloc_Moise_Y;

		private string Bloc_MR_Y;

		private int largeurCm;

		private float ht_couv;

		private float haut_base;

		private float haut_baseEI;

		private float ht_depExt;

		private float ht_finExt;

		private float ht_potExt;

		private float ht_depInt;

		private float ht_finInt;

		private float ht_potInt;

		private int nb_niv_Pl;

		private int nb_niv_GC;

		private float Lx;

		private float X0;

		private float X1;

		private float X2;

		private float Y0;

		private float Y1;

		private float Y2;

		private float Z0;

		private float Z_1niv;

		private float Z_moise_sol;

		private float Z_base;

		private float Z_dep;

		private float Z_potE;

		private float Z_e27E;

		private float Z_potI;

		private float Z_e27I;

		private float Z_diago;

		private float z_diago_haut;

		private float z_diago_1erNiv;

		private string[] Bloc_Acces = new string[9];

		private string[] Bloc_Acces_htNormal = new string[9];

		private string[] Bloc_Acces_htInverse = new string[9];

		private string[] bloc_plancher = new string[9];

		private string[] bloc_plancher_ht = new string[9];

		private string[] Bloc_GC = new string[9];

		// One row per bracket depth (30, 50, 70, 100), one slot per side (G, I, E, D).
		private List<bool[]> definitionConsole = new List<bool[]> { new bool[4], new bool[4], new bool[4], new bool[4] };

		public string Bloc_Couvreur = "";

		public string BlocPied = "";

		private string BlocEmbase = "";

		private Cale caleMulti = new Cale();

		/// <summary>
		/// Both hide the inherited members of the same name and default to true; Insertion_Entitees
		/// reads these copies to decide whether the ground and the wall are drawn.
		/// </summary>
		public new bool isSol = true;

		public new bool isMur = true;

		public override Color getColor
		{
			get
			{
				return color;
			}
		}

		/// <summary>
		/// Overall height is the deck height plus 1 m; with the default 10.3 m deck this gives 11.3
		/// m, which the title block uses for height and surface.
		/// </summary>
		public float HauteurTout => HauteurPlancher + 1f;

		[XmlIgnore]
		public override Color ForeColor
		{
			get
			{
				return color;
			}
		}

		public override bool AfficherHauteur
		{
			get
			{
				return true;
			}
		}

		public override bool AfficherLongueurLargeur
		{
			get
			{
				return true;
			}
		}

		public override bool AUnPlanDXF => true;

		public override bool AUnPlanSKP => true;

		public override bool AUnPlanRVT => true;

		public om_Alsazo()
		{
			Initialisation();
		}

		public om_Alsazo(int index, CollectionPiece catalogue, CollectionPiece uneCollection)
			: base(index, catalogue, uneCollection)
		{
			Initialisation();
		}

		/// <summary>
		/// Both constructors run this. It sets the default deck height to 10.3 m and frame bracing
		/// (palee) with steps of 3, which Insertion_Entitees doubles into pas_montee = 6.
		/// </summary>
		private void Initialisation()
		{
			NomMateriel = "ALSAZO";
			TypeAmar = new string[5]
			{
				maRM.GetString("Aucun"),
				maRM.GetString("ADeterminer"),
				maRM.GetString("EchafNonBach"),
				maRM.GetString("EchafBach"),
				maRM.GetString("ECHAFilet")
			};
			MonContrevt.palee = true;
			MonContrevt.pas_diago = 3;
			MonContrevt.pas_montee = 3;
			HauteurPlancher = 10.3f;
		}

		/// <summary>
		/// The base title block is filled first, then the fields for this scaffold. indexDiago and
		/// idOrientationGC pick from two-element arrays, so any value other than 0 or 1 makes
		/// GetValue throw IndexOutOfRangeException.
		/// </summary>
		public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
		{
			base.InitCartouche(nomPlan, date, nomClient, nomChantier);
			ecrireDxf.cartouche.ch_Materiel = "Alsazo";
			object[] libellesDiago = new object[2]
			{
				maRM.GetString("Exterieures"),
				"Ext. / Int."
			};
			object[] libellesGC = new object[2]
			{
				maRM.GetString("Exterieurs"),
				"Ext. / Int."
			};
			Noemi.Utilitaires.S_WinReg registre = Noemi.Utilitaires.S_WinReg.Instance;
			ecrireDxf.cartouche.ch_Diago = libellesDiago.GetValue(indexDiago).ToString();
			ecrireDxf.cartouche.ch_TypeGC = libellesGC.GetValue(idOrientationGC).ToString();
			// Surface is length times overall height rounded to 2 decimals, for example 12 m ×
			// 11.3 m = 135.6 m², and it is formatted with the current culture.
			ecrireDxf.cartouche.ch_Surface = Math.Round(LongueurStructure * HauteurTout, 2)
				.ToString() + " m²";
			ecrireDxf.cartouche.ch_Longueur = LongueurStructure.ToString() + " m";
			ecrireDxf.cartouche.ch_Largeur = Largeur.ToString() + " m";
			ecrireDxf.cartouche.ch_Hauteur = HauteurTout.ToString() + " m";
			List<Tuple<string, string>> fieldAndValues = new List<Tuple<string, string>>
			{
				new Tuple<string, string>("longueurStructure", LongueurStructure.ToString() + " m"),
				new Tuple<string, string>("largeurStructure", Largeur.ToString() + " m"),
				new Tuple<string, string>("hauteurStructure", HauteurTout.ToString() + " m"),
				new Tuple<string, string>("gardeCorpsStructure", new object[2] { "GC Ext.", "GC Ext./Int." }.GetValue(idOrientationGC).ToString()),
				new Tuple<string, string>("diagoStructure", new object[2] { "Ext.", "Ext./Int." }.GetValue(indexDiago).ToString()),
				new Tuple<string, string>("isBacheStructure", "test")
			};
			List<Tuple<string, string>> textToAdd = new List<Tuple<string, string>>
			{
				new Tuple<string, string>("clientChantier", nomClient),
				new Tuple<string, string>("nomChantier", nomChantier),
				new Tuple<string, string>("noPlanChantier", nomPlan),
				new Tuple<string, string>("dateChantier", date),
				new Tuple<string, string>("typeMaterielChantier", "Alsazo"),
				new Tuple<string, string>("adresseAgence", registre.getParamReg("Agence"))
			};
			mesPlans.construireCartouche(fieldAndValues, textToAdd);
		}

		/// <summary>
		/// Main drawing pass. State carried between runs (bloc_mr_y_prec, nbAmarrageSupp) is reset
		/// here, so the method can be called again on the same object.
		/// </summary>
		private void Insertion_Entitees()
		{
			bloc_mr_y_prec = false;
			string blocMoiseY = "";
			string blocGardeCorpsY = "";
			string blocMoiseX = "";
			string blocGardeCorpsX = "";
			nbAmarrageSupp = 0;
			if (isSol)
			{
				DessinerSol();
			}
			if (!isPassagePieton)
			{
				orientationPP = 0;
			}
			if (stabInterieur.largeur == 0f && isMur)
			{
				DessinerMur();
			}
			// X1 is the post line on the left of the current bay and X2 the one on its right. Only
			// X1 is drawn per bay, so the right end needs the extra call after the loop.
			X1 = X0;
			pas_montee = MonContrevt.pas_montee * 2;
			indexMaille = 0;
			while (indexMaille < cpt)
			{
				TypeMaille = OrdreMailles[indexMaille] - 1;
				bool isAcces = OrdreAcces[indexMaille];
				Lx = mailleSizes[TypeMaille];
				X2 = X1 + Lx;
				// Draws the posts at X1 and refreshes the pot_* counts and Z levels that the
				// tracers below use for this bay.
				CalculNombrePoteauFile();
				blocMoiseX = Constante.BlocMoise[TypeMaille];
				// When the previous bay switched to the MR Y transom, its right post line is this
				// bay's left one, so this line keeps the MR block as well.
				blocMoiseY = (bloc_mr_y_prec ? Bloc_MR_Y : Bloc_Moise_Y);
				bloc_mr_y_prec = false;
				// On bays longer than 1.8 m in a structure wider than 1 m, the X transom becomes
				// the R variant, unless it is an access bay without Panatrap == 1 or the bay is at
				// least as long as the structure is wide. In those cases the Y transom switches to
				// MR instead and the flag carries it to the next line.
				if (LargeurStructure > 1f && Lx > 1.8f)
				{
					if (isAcces && Panatrap == 1)
					{
						blocMoiseX = Constante.BlocMoiseR[TypeMaille];
					}
					else if (!isAcces && LargeurStructure > Lx)
					{
						blocMoiseX = Constante.BlocMoiseR[TypeMaille];
					}
					else
					{
						blocMoiseY = Bloc_MR_Y;
						bloc_mr_y_prec = true;
					}
				}
				if (idTypeGC > 1)
				{
					// Guardrail Y block by width index: idLargeurMaille 1 takes Bloc_GC[3], and 3
					// takes Bloc_GC[6]. The X block is indexed by bay type.
					blocGardeCorpsY = ((idLargeurMaille <= 2) ? Bloc_GC[idLargeurMaille + 2] : Bloc_GC[idLargeurMaille + 3]);
					blocGardeCorpsX = Bloc_GC[TypeMaille];
				}
				Tracer_Plancher(isAcces);
				Tracer_Moise_Plancher_X(blocMoiseX, isAcces);
				Tracer_Moise_Plancher_Y(blocMoiseY, indexMaille);
				// With frame bracing, diagonals go only in bays flagged in OrdreDiago; otherwise
				// the bracing routine runs for every bay.
				if (MonContrevt.palee)
				{
					if (OrdreDiago[indexMaille])
					{
						Tracer_Diagonale_Palee();
					}
				}
				else
				{
					Tracer_Diagonale_Contreventement();
				}
				// For idTypeGC above 1 the guardrails are drawn as separate elements, and type 3
				// passes the extra 1f argument. Otherwise the guardrail reuses the transom blocks.
				if (idTypeGC > 1)
				{
					Tracer_Plinthe_X(Constante.BlocPlinthe[TypeMaille]);
					if (idTypeGC == 3)
					{
						Tracer_Garde_Corps_Y_Sans_Moise(blocGardeCorpsY, 1f);
						Tracer_Plinthe_Y();
						Tracer_Garde_Corps_X_Sans_Moise(blocGardeCorpsX, 1f);
					}
					else
					{
						Tracer_Garde_Corps_Y_Sans_Moise(blocGardeCorpsY);
						Tracer_Garde_Corps_X_Sans_Moise(blocGardeCorpsX);
					}
				}
				else
				{
					Tracer_Garde_Corps_Y(Bloc_Moise_Y);
					Tracer_Plinthe_Y();
					Tracer_Plinthe_X(Constante.BlocPlinthe[TypeMaille]);
					Tracer_Garde_Corps_X(Constante.BlocMoise[TypeMaille]);
				}
				if (GCCouvreur)
				{
					Tracer_ProtecCouvreur_X(Constante.BlocMoise[TypeMaille]);
					Tracer_ProtecCouvreur_Y(Bloc_Moise_Y);
				}
				// Ground transoms are skipped for the clearance bays and lines reported by
				// degagementMaille and IsFileDegagement.
				if (AjoutMoiseSol && !isPassagePieton)
				{
					if (degagementMaille == null || !degagementMaille[indexMaille])
					{
						Tracer_Moise_X_Sol();
					}
					if (degagementMaille == null || !IsFileDegagement())
					{
						Tracer_Moise_Y_Sol();
					}
				}
				// The end-face diagonal is drawn at the first bay here and at the last line after
				// the loop.
				if (indexMaille == 0)
				{
					Tracer_Diagonale_Flan();
				}
				if (isDegagement)
				{
					Tracer_Degagement();
					if (IsFileDegagementAmarrage(indexMaille))
					{
						Tracer_Amarrage_Degagement();
					}
				}
				// Moves X1 by the length of the bay just drawn, which is the same value as Lx.
				X1 += mailleSizes[OrdreMailles[indexMaille] - 1];
				indexMaille++;
			}
			// indexMaille now equals cpt, so this draws the right-end post line, and isAllExt is
			// true there unless a wide bracket applies.
			CalculNombrePoteauFile();
			blocMoiseY = (bloc_mr_y_prec ? Bloc_MR_Y : Bloc_Moise_Y);
			// Closing Y transom and guardrail for the last line. blocGardeCorpsY keeps the value
			// set during the last bay, and only idTypeGC 2 and 3 take the separate-guardrail
			// branches.
			Tracer_Moise_Plancher_Y(blocMoiseY, OrdreAcces.Length - 1);
			if (idTypeGC == 2)
			{
				Tracer_Garde_Corps_Y_Sans_Moise(blocGardeCorpsY);
			}
			else if (idTypeGC == 3)
			{
				Tracer_Garde_Corps_Y_Sans_Moise(blocGardeCorpsY, 1f);
				Tracer_Plinthe_Y();
			}
			else
			{
				Tracer_Garde_Corps_Y(Bloc_Moise_Y);
				Tracer_Plinthe_Y();
			}
			if (GCCouvreur)
			{
				Tracer_ProtecCouvreur_Y(Bloc_Moise_Y);
			}
			Tracer_Diagonale_Flan();
			if (AjoutMoiseSol && !isPassagePieton)
			{
				Tracer_Moise_Y_Sol();
			}
			if (degagementMaille != null)
			{
				Tracer_Diagonale_Degagement(nb_niv_Pl);
			}
			// Brackets, stabilisers, canopy and tie-ins are added after all bays, because they
			// rely on nb_niv_GC, nb_niv_Pl and the Z values set by the post calculations.
			if (isConsole)
			{
				Tracage_Console(nb_niv_GC);
			}
			if (isPassagePieton)
			{
				Tracer_Passage_Pieton();
			}
			if (isStabilisateur)
			{
				Tracage_Stabilisateur();
			}
			if (isConsole && idTypeAmarrage > 1)
			{
				TracerAmarrageConsole();
			}
			if (isAuvent)
			{
				Tracer_Auvent();
				if (idTypeAmarrage > 1)
				{
					TracerAmarrageSupp(ZNiveauAuvent);
				}
			}
			if (idProtecCouvreur > 0 && idTypeAmarrage > 1)
			{
				TracerAmarrageSupp(Z0);
			}
			// The main tie-ins are always drawn last, after any extra tie-ins for brackets, canopy
			// or roofer protection.
			TracerAmarrage();
			if (idPlancherTousNiv == 1)
			{
				TracerPlinteMoiseAcces();
			}
		}

		/// <summary>
		/// Works out the post heights of the line at X1 for the outer side (Y0), the inner side
		/// (Y1) and the whole frame, splits each into 2 m, 1.5 m, 1 m and 0.5 m pieces, and sets
		/// the shared Z levels before drawing.
		/// </summary>
		private void CalculNombrePoteauFile()
		{
			float retraitDepExt = 0f;
			float retraitDepInt = 0f;
			float decalagePassagePieton = 0f;
			// The two end lines use the outer build on both sides, unless a bracket wider than 30
			// cm sits at that end and there is no inner guardrail.
			bool isAllExt = indexMaille == 0 || indexMaille == cpt;
			if (isConsole && ((ConsoleG_cm != null && ConsoleG_cm[0] > 30f && !isGC_Int && indexMaille == 0) || (ConsoleD_cm != null && ConsoleD_cm[0] > 30f && !isGC_Int && indexMaille == cpt)))
			{
				isAllExt = false;
			}
			if (isPassagePieton)
			{
				decalagePassagePieton = 1f;
				ht_depExt = 3f;
				hauteurPassagePieton = 3f;
			}
			// In a clearance frame the posts stand on the clearance beam, so their height is
			// measured from hauteurDegag, and the base and starter heights are left out.
			// retraitDepExt and retraitDepInt cancel the starter height again in Z_potE and Z_potI.
			// The index read is indexMaille - 2, while DessinerPoteau reads
			// hauteurDegagement[indexMaille].
			if (IsFileDegagement())
			{
				hauteurDegag = hauteurDegagement[indexMaille - 2] / 1000f;
				ht_potExt = HauteurPlancher - hauteurDegag - ht_finExt - ht_couv;
				ht_potInt = HauteurPlancher - hauteurDegag - ht_finInt;
				ht_pot = HauteurPlancher - hauteurDegag;
				if (isGC_Int)
				{
					ht_potInt -= ht_couv;
				}
				else
				{
					ht_potInt -= 1f;
				}
				retraitDepExt = ht_depExt;
				retraitDepInt = ht_depInt;
				decalagePassagePieton = 0f;
			}
			else
			{
				// A normal frame takes base, starter, finish and roofer-guard heights off the deck
				// height. The inner line without an inner guardrail also loses 1 m and the
				// pedestrian-passage offset held in decalagePassagePieton.
				ht_potExt = HauteurPlancher - haut_base - ht_depExt - ht_finExt - ht_couv;
				if (isAllExt)
				{
					ht_potInt = ht_potExt;
				}
				else if (isGC_Int)
				{
					ht_potInt = HauteurPlancher - haut_base - ht_depInt - ht_finInt - ht_couv;
				}
				else
				{
					ht_potInt = HauteurPlancher - haut_base - ht_depInt - ht_finInt - decalagePassagePieton - 1f;
				}
				ht_pot = HauteurPlancher - Math.Abs(haut_base);
				if (idOrientationGC != 0)
				{
					decalagePassagePieton = 0f;
				}
			}
			// On inner lines, a bracket wider than 30 cm takes 1 m off the outer post, and off the
			// inner post as well when there is an inner guardrail.
			if (isConsole && indexMaille != 0 && indexMaille != cpt)
			{
				if (ConsoleE_cm != null && ConsoleE_cm[0] > 30f)
				{
					ht_potExt -= 1f;
				}
				if (ConsoleI_cm != null && ConsoleI_cm[0] > 30f && isGC_Int)
				{
					ht_potInt -= 1f;
				}
			}
			// Greedy split: 2 m pieces first, then at most one 1.5 m, one 1 m and one 0.5 m for a
			// non-negative height. For example 7.3 gives 3×2 + 1×1 with 0.3 left over, and 9.8
			// gives 4×2 + 1×1.5 with 0.3 left. A negative height gives negative counts, which the
			// > 0 tests in DessinerPoteau skip. Convert.ToInt16 throws OverflowException beyond
			// the short range.
			pot_200E = Convert.ToInt16(Math.Truncate(ht_potExt / 2f));
			pot_150E = Convert.ToInt16(Math.Truncate((ht_potExt - 2 * pot_200E) / 1.5));
			pot_100E = Convert.ToInt16(Math.Truncate(ht_potExt - 2 * pot_200E - 1.5 * pot_150E));
			pot_050E = Convert.ToInt16(Math.Truncate((ht_potExt - 2 * pot_200E - 1.5 * pot_150E - pot_100E) / 0.5));
			pot_e27E = idFinitionExt == 1;
			pot_200I = Convert.ToInt16(Math.Truncate(ht_potInt / 2f));
			pot_150I = Convert.ToInt16(Math.Truncate((ht_potInt - 2 * pot_200I) / 1.5));
			pot_100I = Convert.ToInt16(Math.Truncate(ht_potInt - 2 * pot_200I - 1.5 * pot_150I));
			pot_050I = Convert.ToInt16(Math.Truncate((ht_potInt - 2 * pot_200I - 1.5 * pot_150I - pot_100I) / 0.5));
			pot_e27I = idFinitionInt == 1;
			pot_200 = Convert.ToInt16(Math.Truncate(ht_pot / 2f));
			pot_150 = Convert.ToInt16(Math.Truncate((ht_pot - 2 * pot_200) / 1.5));
			pot_100 = Convert.ToInt16(Math.Truncate(ht_pot - 2 * pot_200 - 1.5 * pot_150));
			pot_050 = Convert.ToInt16(Math.Truncate((ht_pot - 2 * pot_200 - 1.5 * pot_150 - pot_100) / 0.5));
			// Z_1niv is the bottom of the 2 m stack counted down from the top level Z0.
			Z_1niv = (float)Math.Round(Z0 - 2f * (float)pot_200, 4);
			// Z_moise_sol is Z0 minus the whole split of ht_pot, so it is the foot of the stack
			// rounded to 4 decimals. The values from the first line are kept in Z1nivS and
			// ZMoiseSolS.
			Z_moise_sol = (float)Math.Round(Z0 - 2 * pot_200 - 1.5 * pot_150 - pot_100 - 0.5 * pot_050, 4);
			if (indexMaille == 0)
			{
				Z1nivS = Z_1niv;
				ZMoiseSolS = Z_moise_sol;
			}
			// The base sits below the foot by the base height, and the starter begins at the foot
			// plus haut_baseEI.
			Z_base = Z_moise_sol - Math.Abs(haut_base);
			z_diago_1erNiv = Z_moise_sol;
			Z_dep = Z_moise_sol + haut_baseEI;
			// Z_potE is the top of the outer 2 m stack, because DessinerPoteau lowers by 2 m
			// before placing each piece. Z_e27E adds the smaller pieces above it to reach the post
			// top.
			Z_potE = Z_dep + ht_depExt - retraitDepExt + 2f * (float)pot_200E;
			Z_e27E = Z_potE + 1.5f * (float)pot_150E + (float)pot_100E + 0.5f * (float)pot_050E;
			Z_potI = Z_dep + ht_depInt + decalagePassagePieton - retraitDepInt + 2f * (float)pot_200I;
			Z_e27I = Z_potI + 1.5f * (float)pot_150I + (float)pot_100I + 0.5f * (float)pot_050I;
			// For end lines the inner side copies the outer Z levels. The inner pot_* counts are
			// still drawn, but from these levels.
			if (isAllExt)
			{
				Z_potI = Z_potE;
				Z_e27I = Z_e27E;
			}
			// Level counts come only from the first line's split and are read later by the
			// diagonal and bracket tracers.
			if (indexMaille == 0)
			{
				nb_niv_Pl = pot_150 + pot_200;
				nb_niv_GC = nb_niv_Pl + pot_100 + pot_050;
			}
			DessinerPoteau(isAllExt);
		}

		/// <summary>
		/// Draws bases and starters, or clearance supports on a clearance line, then stacks the
		/// pieces at both post positions Y0 and Y1.
		/// </summary>
		private void DessinerPoteau(bool isAllExt)
		{
			if (!IsFileDegagement())
			{
				// orientationPP is 0 unless there is a pedestrian passage. With orientation 1 only
				// Y0 gets a base and the 25m300 starter. With any other passage orientation only
				// Y1 gets a base and no starter is placed.
				if (!isPassagePieton || (isPassagePieton && orientationPP == 1))
				{
					mesPlans.AddEntity("SC_Embase", X1, Y0, 0f, 0f);
					mesPlans.AddEntity(BlocEmbase, X1, Y0, Z_base, 0f);
				}
				if (orientationPP != 1)
				{
					mesPlans.AddEntity("SC_Embase", X1, Y1, 0f, 0f);
					mesPlans.AddEntity(BlocEmbase, X1, Y1, Z_base, 0f);
				}
				if (!isPassagePieton || (isPassagePieton && orientationPP == 1))
				{
					if (orientationPP != 1)
					{
						mesPlans.AddEntity(Constante.BlocMontant[idMontDepExt], X1, Y0, Z_dep, 0f);
						if (isAllExt)
						{
							mesPlans.AddEntity(Constante.BlocMontant[idMontDepExt], X1, Y1, Z_dep, 0f);
						}
						else
						{
							mesPlans.AddEntity(Constante.BlocMontant[idMontDepInt], X1, Y1, Z_dep, 0f);
						}
					}
					else
					{
						mesPlans.AddEntity("25m300", X1, Y0, Z_dep, 0f);
					}
				}
			}
			else if (hauteurDegagement[indexMaille] > 0f)
			{
				// Clearance support block and offset depend on whether this line's clearance
				// height is positive; the offsets are applied to hauteurDegag as they stand.
				mesPlans.AddEntity("25pnp", X1, Y0, hauteurDegag - 0.0191f, 0f);
				mesPlans.AddEntity("25pnp", X1, Y1, hauteurDegag - 0.0191f, 0f);
			}
			else
			{
				mesPlans.AddEntity("25df", X1, Y0, hauteurDegag - 0.1067f, 0f);
				mesPlans.AddEntity("25df", X1, Y1, hauteurDegag - 0.1067f, 0f);
			}
			// Each 2 m piece goes 2 m lower than the previous one, starting from Z_potE, so the
			// stack fills Z_potE − 2n up to Z_potE.
			if (pot_200E > 0)
			{
				float zPoteauExt = Z_potE;
				for (int i = 0; i < pot_200E; i++)
				{
					zPoteauExt -= 2f;
					mesPlans.AddEntity("25m200", X1, Y0, zPoteauExt, 0f);
				}
			}
			if (pot_200I > 0)
			{
				float zPoteauInt = Z_potI;
				for (int j = 0; j < pot_200I; j++)
				{
					zPoteauInt -= 2f;
					mesPlans.AddEntity("25m200", X1, Y1, zPoteauInt, 0f);
				}
			}
			// A 1.5 m piece is drawn as a 1 m block at the stack top with a 0.5 m block 1 m above
			// it. The 1 m and 0.5 m pieces are also placed at the stack top.
			if (pot_150E > 0)
			{
				mesPlans.AddEntity("25m100", X1, Y0, Z_potE, 0f);
				mesPlans.AddEntity("25m50", X1, Y0, Z_potE + 1f, 0f);
			}
			if (pot_150I > 0)
			{
				mesPlans.AddEntity("25m100", X1, Y1, Z_potI, 0f);
				mesPlans.AddEntity("25m50", X1, Y1, Z_potI + 1f, 0f);
			}
			if (pot_100E > 0)
			{
				mesPlans.AddEntity("25m100", X1, Y0, Z_potE, 0f);
			}
			if (pot_100I > 0)
			{
				mesPlans.AddEntity("25m100", X1, Y1, Z_potI, 0f);
			}
			if (pot_050E > 0)
			{
				mesPlans.AddEntity("25m50", X1, Y0, Z_potE, 0f);
			}
			if (pot_050I > 0)
			{
				mesPlans.AddEntity("25m50", X1, Y1, Z_potI, 0f);
			}
			if (pot_e27E)
			{
				mesPlans.AddEntity("25e27", X1, Y0, Z_e27E, 0f);
			}
			// On end lines the inner side takes the outer 25e27 setting and height; elsewhere it
			// follows the inner finish setting.
			if (isAllExt)
			{
				if (pot_e27E)
				{
					mesPlans.AddEntity("25e27", X1, Y1, Z_e27E, 0f);
				}
			}
			else if (pot_e27I)
			{
				mesPlans.AddEntity("25e27", X1, Y1, Z_e27I, 0f);
			}
		}

		private void Tracer_Moise_X_Sol()
		{
			mesPlans.AddEntity("lc" + cmMailleSizes[TypeMaille], X1, 0f, Z_moise_sol, 0f);
			mesPlans.AddEntity("lc" + cmMailleSizes[TypeMaille], X1, Y1, Z_moise_sol, 0f);
		}

		private void Tracer_Moise_Y_Sol()
		{
			mesPlans.AddEntity(Bloc_Moise_Y, X1, Y0, Z_moise_sol, 90f);
		}

		/// <summary>
		/// Top X transoms at Z0 on both sides, then one pair every 2 m down for
		/// NombreNiveauPlancherHaut levels. When idPlancherTousNiv is not 0, the lower levels fall
		/// back to the plain transom block.
		/// </summary>
		private void Tracer_Moise_Plancher_X(string Bloc_Moise_X, bool isAcces)
		{
			float Z = Z0;
			int Nb_Niv = NombreNiveauPlancherHaut();
			mesPlans.AddEntity(Bloc_Moise_X, X1, Y0, Z, 0f);
			mesPlans.AddEntity(Bloc_Moise_X, X1, Y1, Z, 0f);
			Z -= 2f;
			if (idPlancherTousNiv != 0)
			{
				Bloc_Moise_X = Constante.BlocMoise[TypeMaille];
			}
			for (int i = 1; i < Nb_Niv; i++)
			{
				mesPlans.AddEntity(Bloc_Moise_X, X1, Y0, Z, 0f);
				mesPlans.AddEntity(Bloc_Moise_X, X1, Y1, Z, 0f);
				// Extra transoms 1 m above a lower level are added only with idPlancherTousNiv ==
				// 1 and isMoise1m, and never in access bays.
				if (idPlancherTousNiv == 1 && isMoise1m && i != 0 && !isAcces)
				{
					mesPlans.AddEntity(Bloc_Moise_X, X1, Y0, Z + 1f, 0f);
					mesPlans.AddEntity(Bloc_Moise_X, X1, Y1, Z + 1f, 0f);
				}
				Z -= 2f;
			}
		}

		/// <summary>
		/// Y transoms are placed only at Y0 and rotated 90°, so one block spans the width. The
		/// parameter hides the field of the same name, and this.Bloc_Moise_Y is the field.
		/// </summary>
		private void Tracer_Moise_Plancher_Y(string Bloc_Moise_Y, int indexMaille)
		{
			float Z = Z0;
			int Nb_Niv = NombreNiveauMoiseY();
			mesPlans.AddEntity(Bloc_Moise_Y, X1, Y0, Z, 90f);
			Z -= 2f;
			if (idPlancherTousNiv != 0)
			{
				Bloc_Moise_Y = this.Bloc_Moise_Y;
			}
			bool isPresAcces;
			// A line is next to an access when the bay on either side is an access bay. At index 0
			// only bay 0 is checked, at OrdreAcces.Length − 1 only the bay before, and any other
			// case gives false.
			if ((indexMaille == 0 && OrdreAcces[indexMaille]) || (indexMaille == OrdreAcces.Length - 1 && OrdreAcces[indexMaille - 1]))
			{
				isPresAcces = true;
			}
			else if (indexMaille > 0 && indexMaille < OrdreAcces.Length - 1)
			{
				isPresAcces = OrdreAcces[indexMaille] || OrdreAcces[indexMaille - 1];
			}
			else
			{
				isPresAcces = false;
			}
			for (int i = 1; i < Nb_Niv; i++)
			{
				mesPlans.AddEntity(Bloc_Moise_Y, X1, Y0, Z, 90f);
				if (idPlancherTousNiv == 1 && isMoise1m && i != 0 && !isPresAcces)
				{
					mesPlans.AddEntity(Bloc_Moise_Y, X1, Y0, Z + 1f, 90f);
				}
				Z -= 2f;
			}
		}

		/// <summary>
		/// idPlancherTousNiv 0 puts a deck on every 2 m level; any other value uses the "Haut"
		/// variants.
		/// </summary>
		private void Tracer_Plancher(bool isAcces)
		{
			if (idPlancherTousNiv == 0)
			{
				if (isAcces)
				{
					Tracer_Plancher_Acces();
				}
				else
				{
					Tracer_Plancher_Sans_Acces();
				}
			}
			else if (isAcces)
			{
				Tracer_Plancher_Haut_Acces();
			}
			else
			{
				Tracer_Plancher_Haut_Sans_Acces();
			}
		}

		/// <summary>
		/// Access bay with a deck on every level: each level turns the trap around, placing it at
		/// X2 rotated 180° or at X1. Levels below Z 1.88085 get a 70 deck instead, named from Lx ×
		/// 100, for example pl20070 for a 2 m bay.
		/// </summary>
		private void Tracer_Plancher_Acces()
		{
			float Z = Z0;
			bool isTrappeInversee = false;
			// A pedestrian passage removes one level so that the trap without a ladder can take
			// its place at the next Z.
			int Nb_Niv = NombreNiveauMoiseX();
			if (isPassagePieton)
			{
				Nb_Niv--;
			}
			for (int i = 0; i < Nb_Niv; i++)
			{
				if (Z >= 1.88085f)
				{
					if (isTrappeInversee)
					{
						mesPlans.AddEntity(Bloc_Acces[TypeMaille], X2, Y1, Z, 180f);
					}
					else
					{
						mesPlans.AddEntity(Bloc_Acces[TypeMaille], X1, Y1 - LargeurStructure, Z, 0f);
					}
				}
				else
				{
					mesPlans.AddEntity("pl" + (Lx * 100f) + "70", X1, Y1 - LargeurStructure, Z, 0f);
				}
				Z -= 2f;
				isTrappeInversee = !isTrappeInversee;
			}
			if (isPassagePieton)
			{
				string blocName = PlancherTrappeSansEchelle();
				if (isTrappeInversee)
				{
					mesPlans.AddEntity(blocName, X2, Y1, Z, 180f);
				}
				else
				{
					mesPlans.AddEntity(blocName, X1, Y1 - LargeurStructure, Z, 0f);
				}
				// For a structure exactly 1.0 m wide, a 35 deck is added at Y = 0 beside the trap.
				if ((double)LargeurStructure == 1.0)
				{
					mesPlans.AddEntity("pl" + cmMailleSizes[TypeMaille] + "35", X1, 0f, Z, 0f);
				}
			}
			else if (pot_050 + pot_100 + pot_150 == 0)
			{
				// When ht_pot is a whole number of 2 m pieces, an extra 70 deck goes at Z_1niv, on
				// the Y0 side or the Y1 − 0.7 side depending on the orientation reached after the
				// loop.
				string blocPlancher70 = "pl" + (Lx * 100f) + "70";
				if (isTrappeInversee)
				{
					mesPlans.AddEntity(blocPlancher70, X1, Y0, Z_1niv, 0f);
				}
				else
				{
					mesPlans.AddEntity(blocPlancher70, X1, Y1 - 0.7f, Z_1niv, 0f);
				}
			}
		}

		/// <summary>
		/// Builds the ladderless trap name from the bay length in cm, for example pantb25060, and
		/// uses panta10060 for the 100 cm bay.
		/// </summary>
		private string PlancherTrappeSansEchelle()
		{
			string blocName = "pantb" + cmMailleSizes[TypeMaille] + "60";
			if (blocName.Equals("pantb10060"))
			{
				blocName = "panta10060";
			}
			return blocName;
		}

		/// <summary>
		/// Plain bay: one deck per level, stepping down 2 m. It is rotated −90° and anchored at Y1
		/// when the structure is wider than the bay is long or the bay type is 5. Levels at or
		/// below Z 0 are skipped.
		/// </summary>
		private void Tracer_Plancher_Sans_Acces()
		{
			float angle = 0f;
			float Z = Z0;
			float Y = Y0;
			int Nb_Niv = NombreNiveauPlancher();
			if ((double)LargeurStructure > (double)Lx || TypeMaille == 5)
			{
				angle = -90f;
				Y = Y1;
			}
			for (int i = 0; i < Nb_Niv; i++)
			{
				if (Z > 0f)
				{
					mesPlans.AddEntity(bloc_plancher[TypeMaille], X1, Y, Z, angle);
				}
				Z -= 2f;
			}
		}

		private void Tracer_Plancher_Haut_Acces()
		{
			float Z = Z0;
			float Y = 0f;
			bool isTrappeInversee = false;
			string blocName = string.Empty;
			int Nb_Niv = NombreNiveauPlancherHaut();
			// The top access deck is always placed at X2 rotated 180°. Lower levels start from the
			// other orientation and alternate.
			mesPlans.AddEntity(Bloc_Acces[TypeMaille], X2, Y1, Z, 180f);
			Z -= 2f;
			// Wider than 1.5 m, the trap covers 0.7 m from Y1 using the htNormal block. Otherwise
			// it spans the full width from Y1 − LargeurStructure.
			if ((double)LargeurStructure > 1.5)
			{
				Y = Y1 - 0.7f;
				blocName = Bloc_Acces_htNormal[TypeMaille];
			}
			else
			{
				Y = Y1 - LargeurStructure;
				blocName = Bloc_Acces[TypeMaille];
			}
			for (int i = 1; i < Nb_Niv; i++)
			{
				// With Panatrap == 1 on a wide structure, the block alternates between htNormal
				// and htInverse to match the trap orientation of each level.
				if (Panatrap == 1)
				{
					if ((double)LargeurStructure > 1.5 & isTrappeInversee)
					{
						blocName = Bloc_Acces_htNormal[TypeMaille];
					}
					else if ((double)LargeurStructure > 1.5 && !isTrappeInversee)
					{
						blocName = Bloc_Acces_htInverse[TypeMaille];
					}
				}
				// Below Z 1.88085 a 70 deck replaces the trap, oriented the opposite way to the
				// trap branch for the same parity.
				if (Z >= 1.88085f)
				{
					if (isTrappeInversee)
					{
						mesPlans.AddEntity(blocName, X2, Y1, Z, 180f);
					}
					else
					{
						mesPlans.AddEntity(blocName, X1, Y, Z, 0f);
					}
				}
				else
				{
					string blocPlancher70 = "pl" + (Lx * 100f) + "70";
					if (isTrappeInversee)
					{
						mesPlans.AddEntity(blocPlancher70, X1, Y, Z, 0f);
					}
					else
					{
						mesPlans.AddEntity(blocPlancher70, X2, Y1, Z, 180f);
					}
				}
				Z -= 2f;
				isTrappeInversee = !isTrappeInversee;
			}
			// Same extra 70 deck at Z_1niv as in the every-level case, but the Y0 side is used
			// only when idLargeurMaille is below 3.
			if (pot_050 + pot_100 + pot_150 == 0)
			{
				string blocPlancher70 = "pl" + (Lx * 100f) + "70";
				if (isTrappeInversee && idLargeurMaille < 3)
				{
					mesPlans.AddEntity(blocPlancher70, X1, Y0, Z_1niv, 0f);
				}
				else
				{
					mesPlans.AddEntity(blocPlancher70, X1, Y1 - 0.7f, Z_1niv, 0f);
				}
			}
		}

		/// <summary>
		/// Top deck at Z0, then intermediate decks every 4 m from Z0 − 4. The count is
		/// (HauteurPlancher − 1) / 4 truncated, so 10.3 m gives 2 levels, at Z0 − 4 and Z0 − 8.
		/// </summary>
		private void Tracer_Plancher_Haut_Sans_Acces()
		{
			float Z = Z0 - 4f;
			int indexDegagement = 0;
			float hauteurDeg = 0f;
			string longueurCm = cmMailleSizes[TypeMaille].ToString();
			// The width code strips either decimal separator from the culture-formatted width,
			// then pads it: 0.7 → "07" → "070" → "70", and 1.5 → "15" → "150", and 1 → "1" →
			// "100".
			string codeLargeur = LargeurStructure.ToString().Replace(".", "").Replace(",", "");
			int angle = 0;
			float Y = 0f;
			if ((double)LargeurStructure > (double)Lx || TypeMaille == 5)
			{
				angle = -90;
				Y = Y1;
			}
			mesPlans.AddEntity(bloc_plancher[TypeMaille], X1, Y, Z0, angle);
			codeLargeur = ((codeLargeur.Length != 1) ? (codeLargeur + "0") : (codeLargeur + "00"));
			if (codeLargeur == "035" || codeLargeur == "070")
			{
				codeLargeur = codeLargeur.Substring(1, codeLargeur.Length - 1);
			}
			// For a bay after the first with clearance data, decks at or below that clearance
			// height are left out.
			if (indexMaille != 0 && degagementMaille != null)
			{
				indexDegagement = tempIndexDegagementGCY();
				hauteurDeg = hauteurDegagement[indexDegagement] / 1000f;
			}
			for (int i = 0; i < (int)((HauteurPlancher - 1f) / 4f); i++)
			{
				// With a pedestrian passage, only levels above 3 m get a deck.
				if ((!isPassagePieton || (isPassagePieton && Z > 3f)) && Z > hauteurDeg)
				{
					// Name order depends on which dimension is larger. A 250 cm bay with width
					// code 70 gives dpt70250 rotated 90°, otherwise the length comes first at 0°.
					if ((double)float.Parse(longueurCm) > (double)float.Parse(codeLargeur))
					{
						mesPlans.AddEntity("dpt" + codeLargeur + longueurCm, X1, Y0, Z + 0.25f, 90f, false, true, false);
					}
					else
					{
						mesPlans.AddEntity("dpt" + longueurCm + codeLargeur, X1, Y0, Z + 0.25f, 0f);
					}
				}
				Z -= 4f;
			}
		}

		/// <summary>
		/// Guardrails on the X sides: rails 0.5 m and 1 m above each deck level, on every level
		/// with idPlancherTousNiv == 0 and only on the top level otherwise.
		/// </summary>
		private void Tracer_Garde_Corps_X(string Bloc_Moise)
		{
			float Z = Z0;
			int Nb_Niv = NombreNiveauMoiseX();
			for (int i = 0; i < Nb_Niv; i++)
			{
				if (idPlancherTousNiv == 0 || i == 0)
				{
					// The outer rails are left out on any level where the outer bracket array has
					// a non-zero width at that level index.
					if (ConsoleE_cm == null || (ConsoleE_cm != null && ConsoleE_cm[i] == 0f))
					{
						mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z + 0.5f, 0f);
						mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z + 1f, 0f);
						// On access bays with isGC1m50, a third rail goes at 1.5 m, but only while
						// it stays below the overall height HauteurPlancher + 1.
						if (OrdreAcces[indexMaille] && isGC1m50 && Z + 1.5f < HauteurPlancher + 1f)
						{
							mesPlans.AddEntity(Bloc_Moise, X1, Y0, Z + 1.5f, 0f);
						}
					}
					// Inner rails at Y1 need isGC_Int and no inner bracket at that level. Their
					// third rail on access bays checks only the height limit.
					if (isGC_Int && ((ConsoleI_cm == null) || (ConsoleI_cm != null && ConsoleI_cm[i] == 0f)))
					{
						mesPlans.AddEntity(Bloc_Moise, X1, Y1, Z + 0.5f, 0f);
						mesPlans.AddEntity(Bloc_Moise, X1, Y1, Z + 1f, 0f);
						if (OrdreAcces[indexMaille] && Z + 1.5f < HauteurPlancher + 1f)
						{
							mesPlans.AddEntity(Bloc_Moise, X1, Y1, Z + 1.5f, 0f);
						}
					}
				}
				Z -= 2f;
			}
		}
	}
}
