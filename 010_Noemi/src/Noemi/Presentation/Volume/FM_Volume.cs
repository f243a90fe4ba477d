/*
 * Turns the form's grid editor into a scaffold model and keeps the editor's display and height
 * readouts up to date. EnregistrementStructure copies the option controls into an
 * om_StructureVolume and then calls EnregistrementMailles, which walks the rangée lists and the
 * listInfoMaille grid to build rows of cells. calcul_SortieSR runs Maj_labelsSortieSR once per
 * start and wedge combination; the selected combination also sets the min and max height labels
 * and the two start combos. updatePanel scales and places every cell, wall strip and diagonal
 * control in panelStruct, then repositions the graduation labels and plus buttons through
 * updateControlWidth and updateControlHeight.
 */
using System.Linq;

namespace Noemi.Presentation.Volume
{
	public partial class FM_Volume : System.Windows.Forms.Form
	{
		/// <summary>
		/// Copies every option control into the given structure, then builds its cells. Combo
		/// choices are stored as SelectedIndex, so each stored id depends on the order of the
		/// combo's items.
		/// </summary>
		protected void EnregistrementStructure(Noemi.Metier.om_StructureVolume structure)
		{
			structure.NbStructures = num_NbEchaf.Value;
			structure.HauteurPlancher = System.Convert.ToSingle(hauteur);
			// Only the first item of the floor-level combo counts as "floor on every level".
			structure.isPlancherTousNiv = cbb_NiveauPlancher.SelectedIndex == 0;
			structure.idTrappeAcces = cbb_TrappeAcces.SelectedIndex;
			structure.idProtecCouvreur = cbb_ProtecCouvreur.SelectedIndex;
			structure.idGoupilles = cbb_Goupilles.SelectedIndex;
			structure.isLevage = cb_Levage.Checked;
			structure.isSortieEscaluAvant = checkBoxSortieEscaluAvant.Checked;
			structure.isSortieEscaluCote = checkBoxSortieEscaluCote.Checked;

			structure.idMontDepInt = cbb_DepartInt.SelectedIndex;
			structure.idMontDepExt = cbb_DepartExt.SelectedIndex;

			structure.idFinitionInt = cbb_FinitionInt.SelectedIndex;
			structure.idFinitionExt = cbb_FinitionExt.SelectedIndex;

			structure.idTypeDepart = cbb_ChoixDepFacade.SelectedIndex;
			structure.idTypeBase = cbb_ChoixSR.SelectedIndex;
			structure.typeCalage = cbb_Calage.SelectedIndex;

			structure.idTypeAmarrage = cbb_AmarrageBache.SelectedIndex;
			structure.idTypeRaccordAmarrage = cbb_AmarrageRaccord.SelectedIndex;
			// Convert.ToInt16 rounds the decimal up-down value to the nearest whole number and
			// throws if it falls outside the Int16 range.
			structure.nbAmarrage = System.Convert.ToInt16(num_amarrage.Value);
			structure.isPlancherDamier = rb_plancherDamier.Checked;

			// Both bracing directions take their palée flag from the same radio button; only the
			// diagonal and rise steps differ per direction.
			structure.contreventementLarg.palee = rb_ContrevPalee.Checked;
			structure.contreventementLarg.pas_diago = System.Convert.ToInt32(nup_LargPasDiago.Value);
			structure.contreventementLarg.pas_montee = System.Convert.ToInt32(nup_LargPasMont.Value);
			// The lists of whole-structure bracing indexes are emptied here, before
			// EnregistrementMailles runs, because the cell builders refill the uneStructure lists
			// and skip any index already present.
			structure.contreventementLarg.indexContrevDEnsemble.Clear();

			structure.contreventementLong.palee = rb_ContrevPalee.Checked;
			structure.contreventementLong.pas_diago = System.Convert.ToInt32(nup_LongPasDiago.Value);
			structure.contreventementLong.pas_montee = System.Convert.ToInt32(nup_LongPasMont.Value);
			structure.contreventementLong.indexContrevDEnsemble.Clear();

			foreach (InfoRangee rangee2 in widthRangeeList)
			{
				if (rangee2.isDegagement)
				{
					Noemi.Metier.Volume.Degagement degagement = new Noemi.Metier.Volume.Degagement();
					degagement.hauteurDegagement = System.Convert.ToSingle(rangee2.hauteurDegagement);
					degagement.idTypeDegagement = rangee2.idTypeDegagement;

				}
			}

			foreach (InfoRangee rangee in heightRangeeList)
			{
				if (rangee.isDegagement)
				{
					Noemi.Metier.Volume.Degagement degagement = new Noemi.Metier.Volume.Degagement();
					degagement.hauteurDegagement = System.Convert.ToSingle(rangee.hauteurDegagement);
					degagement.idTypeDegagement = rangee.idTypeDegagement;

				}
			}

			// Must stay last: the cell builders depend on the bracing settings written above.
			EnregistrementMailles(structure);
		}

		/// <summary>
		/// Rebuilds structure.structure from scratch, so rows from an earlier save never pile up.
		/// Rows come from heightRangeeList and cells from widthRangeeList, with cell data read from
		/// listInfoMaille[i][j].
		/// </summary>
		protected void EnregistrementMailles(Noemi.Metier.om_StructureVolume structure)
		{
			structure.structure = new Noemi.Metier.Volume.Structure();
			structure.structure.catalogue = structure.cataloguePiece;
			// Only the second item of the guard-rail combo counts as the interior guard-rail.
			structure.structure.isGCInt = cbb_GardeCorps.SelectedIndex == 1;
			structure.structure.idTypeGC = cbb_TypeGC.SelectedIndex;
			structure.structure.isGC1m50 = cb_GC150.Checked;
			structure.structure.isMoise1m = cb_Moise1m.Checked;

			// A wall side is recorded as present exactly when its wall control exists on the
			// panel.
			structure.structure.isMurTop = controlMurTop != null;
			structure.structure.isMurBottom = controlMurBottom != null;
			structure.structure.isMurLeft = controlMurLeft != null;
			structure.structure.isMurRight = controlMurRight != null;

			float X1 = 0;
			float Y1 = 0;

			// r counts the rows already added. Because i runs backwards, r is 0 for the last
			// height rangée, so with three rangées i = 2, 1, 0 gives r = 0, 1, 2.
			int r = 0;
			//rangées par hauteur
			for (int i = heightRangeeList.Count - 1; i >= 0; i--)
			{
				InfoRangee rangeeH = heightRangeeList[i];
				// Each row restarts at X1 = 0, and its cells are laid out left to right.
				X1 = 0;

				Noemi.Metier.Volume.StructureRow row = new Noemi.Metier.Volume.StructureRow();
				structure.structure.rows.Add(row);

				// Dimensions are held in centimetres and stored in metres: 250 cm gives 2.5.
				row.largeur = rangeeH.cmDimension / 100f;
				row.Y1 = Y1;
				row.idLargeurMaille = rangeeH.idDimension;

				//mailles par largeur

				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					InfoRangee rangeeW = widthRangeeList[j];
					var infoMaille = listInfoMaille[i][j];
					Noemi.Metier.Volume.MailleVolume maille;

					if (infoMaille.isEscalier)
					{
						// Stair cells and ordinary cells share layout and bracing handling, but
						// are built by separate methods that treat the floor differently.
						maille = createMailleEscalier(X1, r, j, i, rangeeH, rangeeW, infoMaille);
					}
					else
					{
						maille = createMailleStructure(X1, r, j, i, rangeeH, rangeeW, infoMaille);
					}
					// X1 advances by each cell's length, so in a row of 250 cm and 300 cm cells
					// the second cell starts at 2.5 m.
					X1 += maille.longueur;
					row.mailles.Add(maille);
				}
				// Y1 advances by the row's width, so each row starts where the previous one ended.
				Y1 += row.largeur;
				r++;
			}
		}

		/// <summary>
		/// Builds a stair cell at offset x. Such a cell never carries a floor. A diagonal on an
		/// edge either sets a per-cell palée flag or records the edge's index in the matching
		/// whole-structure bracing list.
		/// </summary>
		private Noemi.Metier.Volume.MailleVolume createMailleEscalier(float x, int r, int j, int i, InfoRangee iRangeeHeight, InfoRangee iRangeeWidth, InfoMaille iMaille)
		{
			Noemi.Metier.Volume.MailleVolume maille = new Noemi.Metier.Volume.MailleVolume();
			maille.longueur = iRangeeWidth.cmDimension / 100f;
			maille.X1 = x;
			maille.idLongeurMaille = iRangeeWidth.idDimension;

			maille.isPlancher = false;
			maille.isAcces = iMaille.isAcces;
			maille.isPorteeX = iMaille.isRotationPlancher;
			maille.isMur = iMaille.isMur;
			maille.isVide = iMaille.isVide;
			maille.isEscalier = iMaille.isEscalier;
			maille.typEscalier = iMaille.typeEscalier;
			maille.isStructureVide = iMaille.isStructureVide;
			maille.isStabilisateur = iMaille.isStabilisateur;

			// Horizontal edges are numbered 0 to the row count: the top edge of row r is r + 1 and
			// its bottom edge is r. Two rows that share an edge therefore share its index, and the
			// Contains check keeps it from being added twice.
			if (iMaille.diagTop.isDiag)
			{
				if (iMaille.diagTop.isPalee)
				{
					maille.isDiagoInt = true;
				}
				else if (!uneStructure.contreventementLong.indexContrevDEnsemble.Contains((r + 1)))
				{
					uneStructure.contreventementLong.indexContrevDEnsemble.Add(r + 1);
				}
			}
			if (iMaille.diagBottom.isDiag)
			{
				if (iMaille.diagBottom.isPalee)
				{
					maille.isDiagoExt = true;
				}
				else if (!uneStructure.contreventementLong.indexContrevDEnsemble.Contains(r))
				{
					uneStructure.contreventementLong.indexContrevDEnsemble.Add(r);
				}
			}
			// Vertical edges use the column index the same way: the left edge of column j is j and
			// its right edge is j + 1.
			if (iMaille.diagLeft.isDiag)
			{
				if (iMaille.diagLeft.isPalee)
				{
					maille.isDiagoG = true;
				}
				else if (!uneStructure.contreventementLarg.indexContrevDEnsemble.Contains(j))
				{
					uneStructure.contreventementLarg.indexContrevDEnsemble.Add(j);
				}
			}
			if (iMaille.diagRight.isDiag)
			{
				if (iMaille.diagRight.isPalee)
				{
					maille.isDiagoD = true;
				}
				else if (!uneStructure.contreventementLarg.indexContrevDEnsemble.Contains((j + 1)))
				{
					uneStructure.contreventementLarg.indexContrevDEnsemble.Add(j + 1);
				}
			}
			return maille;
		}

		/// <summary>
		/// Builds an ordinary cell at offset x. It shares the edge-numbering rules of
		/// createMailleEscalier, adds floor handling for cells beside or at the entry of a stair,
		/// and adds clearance data on both axes.
		/// </summary>
		private Noemi.Metier.Volume.MailleVolume createMailleStructure(float x, int r, int j, int i, InfoRangee iRangeeHeight, InfoRangee iRangeeWidth, InfoMaille iMaille)
		{
			Noemi.Metier.Volume.MailleVolume maille = new Noemi.Metier.Volume.MailleVolume();
			maille.longueur = iRangeeWidth.cmDimension / 100f;
			maille.X1 = x;
			maille.idLongeurMaille = iRangeeWidth.idDimension;

			maille.isPlancher = iMaille.isPlancher;
			maille.isAcces = iMaille.isAcces;
			maille.isPorteeX = iMaille.isRotationPlancher;
			maille.isMur = iMaille.isMur;
			maille.isVide = iMaille.isVide;
			maille.isStructureVide = iMaille.isStructureVide;
			maille.isMailleCoteEsc = iMaille.isMailleCoteEsc;
			maille.isMailleEntreeEsc = iMaille.isMailleEntreeEsc;
			maille.isStabilisateur = iMaille.isStabilisateur;

			// A cell beside a stair gets a floor only when the height test fails, and an entry
			// cell only when it passes, so the two cell kinds always take opposite results for the
			// same height.
			if (maille.isMailleCoteEsc)
			{
				maille.isPlancher = !isMailleEscSortieEntree(System.Convert.ToSingle(hauteur));

			}
			if (maille.isMailleEntreeEsc)
			{

				maille.isPlancher = (isMailleEscSortieEntree(System.Convert.ToSingle(hauteur)));
			}


			if (iMaille.diagTop.isDiag)
			{
				if (iMaille.diagTop.isPalee)
				{
					maille.isDiagoInt = true;
				}
				else if (!uneStructure.contreventementLong.indexContrevDEnsemble.Contains((r + 1)))
				{
					uneStructure.contreventementLong.indexContrevDEnsemble.Add(r + 1);
				}
			}
			if (iMaille.diagBottom.isDiag)
			{
				if (iMaille.diagBottom.isPalee)
				{
					maille.isDiagoExt = true;
				}
				else if (!uneStructure.contreventementLong.indexContrevDEnsemble.Contains(r))
				{
					uneStructure.contreventementLong.indexContrevDEnsemble.Add(r);
				}
			}
			if (iMaille.diagLeft.isDiag)
			{
				if (iMaille.diagLeft.isPalee)
				{
					maille.isDiagoG = true;
				}
				else if (!uneStructure.contreventementLarg.indexContrevDEnsemble.Contains(j))
				{
					uneStructure.contreventementLarg.indexContrevDEnsemble.Add(j);
				}
			}
			if (iMaille.diagRight.isDiag)
			{
				if (iMaille.diagRight.isPalee)
				{
					maille.isDiagoD = true;
				}
				else if (!uneStructure.contreventementLarg.indexContrevDEnsemble.Contains((j + 1)))
				{
					uneStructure.contreventementLarg.indexContrevDEnsemble.Add(j + 1);
				}
			}
			// The clearance's paired rangée is looked up in widthRangeeList. If it lies before
			// column j, the clearance links to the previous cell; if it lies at or after j, it
			// links to the next. When it is absent or not found, both links are false.
			if (iMaille.width.isDegagement)
			{
				maille.degagementX = new Noemi.Metier.Volume.Degagement();
				maille.degagementX.hauteurDegagement = (float)iMaille.width.hauteurDegagement;
				maille.degagementX.idTypeDegagement = iMaille.width.idTypeDegagement;
				if (iMaille.width.rangee2Degagement != null)
				{
					int index = widthRangeeList.IndexOf(iMaille.width.rangee2Degagement);
					if (index < 0)
					{
						maille.degagementX.precedent = false;
						maille.degagementX.suivant = false;
					}
					else if (index < j)
					{
						maille.degagementX.precedent = true;
					}
					else
					{
						maille.degagementX.suivant = true;
					}
				}
				else
				{
					maille.degagementX.precedent = false;
					maille.degagementX.suivant = false;
				}
			}

			// The vertical clearance follows the same rules, but compares against i, the position
			// in heightRangeeList, rather than the row counter r.
			if (iMaille.height.isDegagement)
			{
				maille.degagementY = new Noemi.Metier.Volume.Degagement();
				maille.degagementY.hauteurDegagement = (float)iMaille.height.hauteurDegagement;
				maille.degagementY.idTypeDegagement = iMaille.height.idTypeDegagement;
				if (iMaille.height.rangee2Degagement != null)
				{
					int index = heightRangeeList.IndexOf(iMaille.height.rangee2Degagement);
					if (index < 0)
					{
						maille.degagementY.precedent = false;
						maille.degagementY.suivant = false;
					}
					else if (index < i)
					{
						maille.degagementY.precedent = true;
					}
					else
					{
						maille.degagementY.suivant = true;
					}
				}
			}
			return maille;
		}
		/// <summary>
		/// Tests whether the whole metres of the height are a multiple of 4: 8.7 truncates to 8 and
		/// passes, while 6.2 truncates to 6 and fails.
		/// </summary>
		private bool isMailleEscSortieEntree(float hauteur)
		{
			return System.Math.Truncate(hauteur) % 4 == 0;
		}


		/// <summary>
		/// Fills the eight readout labels, four for the facade start and four for the base start.
		/// Each label gets the corrected height minus the start offset and one of four wedge
		/// thicknesses.
		/// </summary>
		private void calcul_SortieSR()
		{
			try
			{
				float correctHauteur = (float)hauteur - .0192f;
				// Debout facade
				Maj_labelsSortieSR(0, lb_DepFacAucun, correctHauteur - val_DP);
				// The test numbers 0–3 and 10–13 line up with the values Maj_labelsSortieSR builds
				// from the facade-start choice plus the wedge index, so exactly one call drives
				// the summary label when the wedge index is 0–3.
				Maj_labelsSortieSR(1, lb_DepFacCP, correctHauteur - val_DP - 0.018f);
				Maj_labelsSortieSR(2, lb_DepFacMadrier, correctHauteur - val_DP - 0.070f);
				Maj_labelsSortieSR(3, lb_DepFacCamar, correctHauteur - val_DP - 0.140f);

				// Debout
				Maj_labelsSortieSR(10, lb_BaseAucun, correctHauteur - val_base);
				Maj_labelsSortieSR(11, lb_BaseCP, correctHauteur - val_base - 0.018f);
				Maj_labelsSortieSR(12, lb_BaseMadrier, correctHauteur - val_base - 0.070f);
				Maj_labelsSortieSR(13, lb_BaseCamar, correctHauteur - val_base - 0.140f);

				// secu Affichage rouge
				if ((lb_AffichSortieSR.ForeColor == System.Drawing.Color.FromArgb(160, 0, 0)) && (cbb_ChoixSR.SelectedIndex < 5))
				{
					// on affiche le picturebox alerte
					pb_Exclamation.Visible = true;
				}
				else
				{
					// on masque le picturebox alerte
					pb_Exclamation.Visible = false;

					// on défini la couleur du Groupbox "Type départ"
					grpb_DepFacade.ForeColor = System.Drawing.SystemColors.ControlText;
				}
			}
			catch (System.Exception ex)
			{
				// Any exception during the calculation becomes a NoemiError built from the
				// "ErreurCalcul" resource and this method's name; it is shown and then pushed.
				Noemi.Utilitaires.NoemiError noemiError = new Noemi.Utilitaires.NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi_Teltarix.Ent_Automatique.Calcul_SortieSR()", ex.Message);
				noemiError.ShowError();
				noemiError.PushError();
			}
		}

		/// <summary>
		/// Computes how far the given height overruns a 0.5 m step, in cm, and colours the label
		/// against a tolerance chosen by cbb_ChoixSR. When unTest matches the current selection, it
		/// also updates the summary label, the min and max heights, and both start combos.
		/// </summary>
		private void Maj_labelsSortieSR(int unTest, System.Windows.Forms.Label unLabel, float myHauteur)
		{
			float ratio;
			float myResult = myHauteur;
			try
			{
				// Debout dessus : calcul 
				switch (cbb_ChoixSR.SelectedIndex)
				{
					case 0:
						ratio = 26;
						myResult = myResult - 0.056f - ht_maneton;

						break;
					case 1:
						ratio = 20;
						myResult = myResult - 0.056f - ht_maneton;

						break;
					case 2:
						ratio = 34.8f;
						myResult = myResult - 0.008f - ht_maneton;

						break;
					case 3:
						ratio = 31.6f;
						myResult = myResult - 0.058f - ht_maneton;

						break;
					case 4:
						ratio = 10;
						myResult = myResult - 0.058f - ht_maneton;
						break;
					// Base direct
					case 5:
						ratio = 0;
						myResult -= 0.015f;

						break;
					case 6:
						ratio = 0;
						myResult -= 0.280f;
						break;
					case 7:
						ratio = 0;
						myResult -= 0.356f;
						break;
					default:
						ratio = 0;

						break;
				}
				// Arrondi à 5 décimales
				myResult = (float)System.Math.Round(myResult, 5);

				// Calcul SR divisible par 0.5
				float modulo = myResult % 1;
				while (modulo >= 0.5)
				{
					modulo -= 0.5f;
				}

				// Ramene en cm
				modulo *= 100;
				// Maj du label
				decimal mySR = System.Convert.ToDecimal(modulo);
				mySR = decimal.Round(mySR, 2);
				// Unité et affichage
				unLabel.Text = mySR + " cm";

				// Changement de couleur par rapport au ratio SR
				if (modulo > ratio)
				{
					unLabel.ForeColor = System.Drawing.Color.Red;
				}
				else
				{
					unLabel.ForeColor = System.Drawing.Color.FromArgb(30, 130, 30);
				}

				// Maj de label Dessus facade ou dessus SR : choix de la rangée
				int condition;

				if (cbb_ChoixDepFacade.SelectedIndex == 0)
				{
					condition = 0;
				}
				else
				{
					condition = 10;
				}
				// The facade-start choice selects the group: index 0 uses tests 0–3 and any other
				// index uses 10–13. The wedge index then picks the label within the group.
				if (unTest == (condition + cbb_Calage.SelectedIndex))
				{
					lb_AffichSortieSR.Text = unLabel.Text;

					// rouge si supérieure à ratio
					if (modulo > ratio)
					{
						unLabel.ForeColor = System.Drawing.Color.FromArgb(160, 0, 0);
						lb_AffichSortieSR.ForeColor = System.Drawing.Color.FromArgb(160, 0, 0);
					}
					else
					{
						unLabel.ForeColor = System.Drawing.Color.Black;
						lb_AffichSortieSR.ForeColor = System.Drawing.Color.Black;
					}

					// Calcul range hauteur max
					bool solutionDirecte;
					decimal myHauteur2 = hauteur;
					if (cbb_ChoixSR.SelectedIndex < 5)
					{
						// cas particulier Base de 2m
						if (mySR > 25)
						{
							hauteurInf = decimal.Round((myHauteur2 + (System.Convert.ToDecimal(ratio - modulo) / 100)), 3);
							hauteurSup = decimal.Round(myHauteur2 - (System.Convert.ToDecimal(ratio / 100)) + System.Convert.ToDecimal(0.5), 3);
						}
						else
						{
							hauteurInf = decimal.Round(myHauteur2 - (mySR / 100), 3);
							hauteurSup = decimal.Round(myHauteur2 + (System.Convert.ToDecimal(ratio - modulo) / 100), 3);
						}
						solutionDirecte = true;
					}
					else
					{
						// For choices 5–7 the range is given to 4 decimals, and the high bound
						// adds new decimal(5, 0, 0, false, 1), which is 0.5. The direct-solution
						// controls are then disabled.
						hauteurInf = decimal.Round(myHauteur2 - System.Convert.ToDecimal(modulo / 100), 4);
						hauteurSup = decimal.Round(myHauteur2 - (mySR / 100) + new decimal(5, 0, 0, false, 1), 4);
						solutionDirecte = false;
					}
					// Maj values
					lb_AffichHauteurMin.Text = hauteurInf.ToString("0.00") + " m";
					lb_AffichHauteurMax.Text = hauteurSup.ToString("0.00") + " m";

					// Maj Enabled
					lb_SortiActSR.Enabled = solutionDirecte;
					lb_AffichSortieSR.Enabled = solutionDirecte;
					grpb_SimulatSR.Enabled = solutionDirecte;

					// The post configuration is reset from the current combo choices before
					// calculSR_Apres_select reads hauteurText, because typeDepart and
					// hauteurPlancherBas are read from it just after.
					uneStructure.configurationPoteau.initConfig(cbb_Calage.SelectedIndex, cbb_ChoixSR.SelectedIndex, cbb_ChoixDepFacade.SelectedIndex, cbb_DepartExt.SelectedIndex, cbb_DepartInt.SelectedIndex, 0, 0);

					uneStructure.configurationPoteau.calculSR_Apres_select((float)hauteurText);

					float ajoutHauteurDepartFacade = 0;
					if (uneStructure.configurationPoteau.typeDepart == "Poteau classique")
					{
						ajoutHauteurDepartFacade = -0.500f;
					}
					float myHauteur3 = (float)hauteurText - uneStructure.configurationPoteau.hauteurPlancherBas - 0.0192f + ajoutHauteurDepartFacade;

					// multiple de 2
					while (System.Math.Round(myHauteur3, 5) > 2)
					{
						myHauteur3 -= 2;
					}
					myHauteur3 = (float)System.Math.Round(myHauteur3, 5);
					// compléter pour obtenir ectef
					float myHauteurCalcule = myHauteur3 + 1;
					// cas spécifique : hauteur plancher Base = 1.5
					if (myHauteur3 == 1.5)
					{
						myHauteurCalcule = 0.5f;
					}
					float correctif = (float)System.Math.Round(myHauteur3, 1);

					if (myHauteurCalcule == 0.5)
					{
						cbb_DepartExt.SelectedIndex = 0; // 0.5
					}
					else if (myHauteurCalcule == 1 || myHauteurCalcule == 1.5)
					{
						cbb_DepartExt.SelectedIndex = 1; // 1
					}
					else if (myHauteurCalcule == 3)
					{
						cbb_DepartExt.SelectedIndex = 3; // 1.5
					}
					else
					{
						cbb_DepartExt.SelectedIndex = 2; // 2
					}

					if (correctif == 0.5)
					{
						cbb_DepartInt.SelectedIndex = 0; // 0.5
					}
					else if (correctif == 1)
					{
						cbb_DepartInt.SelectedIndex = 1; // 1
					}
					else if (correctif == 1.5)
					{
						cbb_DepartInt.SelectedIndex = 1; // 1
					}
					else if (correctif == 3)
					{
						cbb_DepartInt.SelectedIndex = 3; // 1.5
					}
					else
					{
						cbb_DepartInt.SelectedIndex = 2; // 2
					}

					// Cas spécifique avec câble
					if (cbb_GardeCorps.SelectedIndex == 1)
					{
						cbb_DepartInt.SelectedIndex = cbb_DepartExt.SelectedIndex;
					}
				}

			}
			catch (System.Exception ex)
			{
				Noemi.Utilitaires.NoemiError noemiError = new Noemi.Utilitaires.NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi.Ent_Automatique.Maj_labelsSortieSR()", ex.Message);
				noemiError.ShowError();
				noemiError.PushError();
			}
		}

		private System.Windows.Forms.PictureBox createPictureBoxMore()
		{
			return createPictureBox(imgPlus, maRM.GetString("InfoInsertMaille"));
		}

		/// <summary>
		/// Makes a minus button centred on the rangée label: a 30 px label gives a y of 15 − 7 = 8.
		/// The rangée keeps the button, and the button's Tag points back to the rangée, so a click
		/// handler can find it.
		/// </summary>
		private System.Windows.Forms.PictureBox createPictureBoxLess(InfoRangee iRangee)
		{
			System.Windows.Forms.PictureBox pb = createPictureBox(imgMoins, maRM.GetString("InfoSupprMaille"));
			pb.Location = new System.Drawing.Point(0, iRangee.labelRangee.Height / 2 - pb.Height / 2);
			iRangee.pbLess = pb;
			pb.Tag = iRangee;
			return pb;
		}

		/// <summary>
		/// Builds a 14×14 clickable icon with its own tooltip; the image is scaled to fit with
		/// Zoom.
		/// </summary>
		private System.Windows.Forms.PictureBox createPictureBox(System.Drawing.Image image, string toolTip)
		{
			System.Windows.Forms.PictureBox pb = new System.Windows.Forms.PictureBox();
			pb.Size = new System.Drawing.Size(14, 14);
			pb.BackColor = System.Drawing.Color.Transparent;
			pb.Image = image;
			pb.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			pb.Cursor = System.Windows.Forms.Cursors.Hand;

			System.Windows.Forms.ToolTip myInfobulles = new System.Windows.Forms.ToolTip();
			myInfobulles.SetToolTip(pb, toolTip);

			return pb;
		}

		/// <summary>
		/// Redraws the grid. It sizes every cell and wall from one scale chosen to fit panelStruct,
		/// then creates, moves or removes diagonal controls. Afterwards it refreshes floors,
		/// diagonals, graduations and the dimension display.
		/// </summary>
		private void updatePanel()
		{
			// sécu
			if (heightRangeeList.Count == 0 || widthRangeeList.Count == 0)
			{
				bt_Valider.Enabled = false;
				return;
			}
			else
			{
				// sécu
				bt_Valider.Enabled = !uneStructure.isLock;
			}

			// Layout is suspended while many controls move and is resumed only after the cell
			// loop.
			panelStruct.SuspendLayout();

			// déterminer l'échelle
			decimal largTotal = widthRangeeList.Sum(iRangee => iRangee.cmDimension);
			decimal hautTotal = heightRangeeList.Sum(iRangee => iRangee.cmDimension);

			// The total size appears in metres in the numeric fields: 1000 cm of width shows as
			// 10.
			numericWidth.Value = largTotal / 100;
			numericHeight.Value = hautTotal / 100;

			int hauteurMur = 55;
			int largeurMur = 55;
			int margeGauche = 15;
			int margeDroit = 15;

			// The drawing area leaves 55 px for the wall band and a 15 px margin: a 600×400 panel
			// gives 530×330.
			int widthDispo = panelStruct.Width - largeurMur - margeGauche;
			int heightDispo = panelStruct.Height - hauteurMur - margeDroit;

			decimal echelle;
			int y;
			int x;
			// The axis that is tighter in pixels per cm sets the scale, and the grid is centred on
			// the other axis. With 1000×400 cm in 530×330 px, 0.53 < 0.825, so the scale is
			// 1000/530 ≈ 1.887 cm per px, x = 55 and y = 165 − 106 + 55 = 114.
			if (widthDispo / largTotal > heightDispo / hautTotal)
			{
				echelle = hautTotal / heightDispo;

				y = hauteurMur;
				x = (int)((decimal)widthDispo / 2 - (largTotal / (echelle * 2))) + largeurMur;
			}
			else
			{
				// calculer échelle en fonction de l'axe des abcisses
				echelle = largTotal / widthDispo;

				y = (int)((decimal)heightDispo / 2 - hautTotal / (echelle * 2)) + hauteurMur;
				x = largeurMur;
			}

			// Each wall is a 5 px strip set just outside the grid, extended 5 px past both ends.
			if (controlMurTop != null)
			{
				controlMurTop.Top = y - 10;
				controlMurTop.Left = x - 5;
				controlMurTop.Width = (int)(largTotal / echelle) + 10;
				controlMurTop.Height = 5;
			}

			if (controlMurBottom != null)
			{
				controlMurBottom.Top = y + (int)(hautTotal / echelle) + 5;
				controlMurBottom.Left = x - 5;
				controlMurBottom.Width = (int)(largTotal / echelle) + 10;
				controlMurBottom.Height = 5;
			}

			if (controlMurLeft != null)
			{
				controlMurLeft.Top = y - 5;
				controlMurLeft.Left = x - 10;
				controlMurLeft.Width = 5;
				controlMurLeft.Height = (int)(hautTotal / echelle) + 10;
			}

			if (controlMurRight != null)
			{
				controlMurRight.Top = y - 5;
				controlMurRight.Left = x + (int)(largTotal / echelle) + 5;
				controlMurRight.Width = 5;
				controlMurRight.Height = (int)(hautTotal / echelle) + 10;
			}

			int top = y;

			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				int left = x;

				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					InfoMaille infoMaille = listInfoMaille[i][j];
					System.Windows.Forms.Control control = infoMaille.controlMaille;
					// The neighbour data is refreshed on every pass, before floors are worked out
					// for the cell.
					infoMaille.tMaille = getMailleVoisine(i, j);

					int heightRangee = infoMaille.height.cmDimension;
					int widthRangee = infoMaille.width.cmDimension;

					control.Left = left;
					control.Top = top;
					control.Width = (int)(widthRangee / echelle);
					control.Height = (int)(heightRangee / echelle);

					if (uneStructure.isPlancherAuto)
					{
						majPl(infoMaille, i, j);
					}

					infoMaille.majControl();

					left += control.Width;

					// Si dernier element
					if (widthRangeeList.Count.Equals(j + 1))
					{
						top += control.Height;
					}

					// Diago
					if (infoMaille.isStructure || infoMaille.isStabilisateur || infoMaille.width.rangeeStab || infoMaille.height.rangeeStab)
					{
						if (!infoMaille.isVide)
						{
							// Diag Left
							if (infoMaille.diagLeft.controlDiag == null)
							{
								System.Windows.Forms.Control newControlDiag = infoMaille.diagLeft.createControlDiag();
								newControlDiag.Click += (sender, e) => diag_Click(sender, e);
								panelStruct.Controls.Add(newControlDiag);
								newControlDiag.BringToFront();
							}
							infoMaille.diagLeft.majControlDiag(new System.Drawing.Rectangle(control.Left, control.Top, 4, control.Height));

							// Diag Top
							if (infoMaille.diagTop.controlDiag == null)
							{
								System.Windows.Forms.Control newControlDiag = infoMaille.diagTop.createControlDiag();
								newControlDiag.Click += (sender, e) => diag_Click(sender, e);
								panelStruct.Controls.Add(newControlDiag);
								newControlDiag.BringToFront();
							}
							infoMaille.diagTop.majControlDiag(new System.Drawing.Rectangle(control.Left, control.Top, control.Width, 4));
						}
						else
						{
							infoMaille.diagLeft.rmControlDiag();
							infoMaille.diagTop.rmControlDiag();
						}
					}
					else
					{
						infoMaille.diagLeft.rmControlDiag();
						infoMaille.diagTop.rmControlDiag();
					}

					// Diag Right
					if (j == widthRangeeList.Count - 1 || !listInfoMaille[i][j + 1].isStructure)
					{
						if (infoMaille.isStructure || infoMaille.isStabilisateur || infoMaille.width.rangeeStab || infoMaille.height.rangeeStab)
						{
							if (!infoMaille.isVide)
							{
								if (infoMaille.diagRight.controlDiag == null)
								{
									System.Windows.Forms.Control newControlDiag = infoMaille.diagRight.createControlDiag();
									newControlDiag.Click += (sender, e) => diag_Click(sender, e);
									panelStruct.Controls.Add(newControlDiag);
									newControlDiag.BringToFront();
								}
								infoMaille.diagRight.majControlDiag(new System.Drawing.Rectangle(control.Right, control.Top, 4, control.Height));
							}
							else
							{
								infoMaille.diagRight.rmControlDiag();
							}
						}
						else
						{
							infoMaille.diagRight.rmControlDiag();
						}
					}
					else
					{
						infoMaille.diagRight.rmControlDiag();
					}

					// Diag Bottom
					if (i == heightRangeeList.Count - 1 || !listInfoMaille[i + 1][j].isStructure)
					{
						if (infoMaille.isStructure || infoMaille.isStabilisateur || infoMaille.width.rangeeStab || infoMaille.height.rangeeStab)
						{
							if (!infoMaille.isVide)
							{
								if (infoMaille.diagBottom.controlDiag == null)
								{
									System.Windows.Forms.Control newControlDiag = infoMaille.diagBottom.createControlDiag();
									newControlDiag.Click += (sender, e) => diag_Click(sender, e);
									panelStruct.Controls.Add(newControlDiag);
									newControlDiag.BringToFront();
								}
								infoMaille.diagBottom.majControlDiag(new System.Drawing.Rectangle(control.Left, control.Bottom, control.Width, 4));
							}
							else
							{
								infoMaille.diagBottom.rmControlDiag();
							}
						}
						else
						{
							infoMaille.diagBottom.rmControlDiag();
						}
					}
					else
					{
						infoMaille.diagBottom.rmControlDiag();
					}

				}
			}

			panelStruct.ResumeLayout();

			// This branch only hides the reset button for automatic floors.
			if (uneStructure.isPlancherAuto)
			{
				uneStructure.isPlancherAuto = true;
				bt_resetPlanchersAuto.Visible = false;
			}

			// In automatic mode all diagonals are cleared and placed again; otherwise the
			// whole-structure bracing and the diagonal controls are updated from the current
			// state.
			if (uneStructure.isDiagoAuto)
			{
				removeAllDiag();
				diagAuto();
			}
			else
			{
				majDiagDEnsemble();
				majControlDiag();
			}


			// maj labels graduation

			updateControlWidth(3);
			// The fixed arguments are the x and y offsets of the graduation buttons along the
			// ruler.
			updateControlHeight(2);

			majLl(System.Convert.ToSingle(largTotal / 100), (System.Convert.ToSingle(hautTotal / 100)));

		}

		/// <summary>
		/// Centres each column label over its cell in the first row and places a plus button on
		/// each column's left edge. widthPbMore holds one more button than there are columns, and
		/// the extra one goes on the right edge of the last column; three columns use four buttons.
		/// </summary>
		private void updateControlWidth(int y)
		{
			for (int j = 0; j < widthRangeeList.Count; j++)
			{
				if (listInfoMaille.Count > 0)
				{
					System.Windows.Forms.Control control = listInfoMaille[0][j].controlMaille;

					int centerX = control.Left + control.Width / 2;
					widthRangeeList[j].labelRangee.Left = centerX - widthRangeeList[j].labelRangee.Width / 2;

					widthPbMore[j].Location = new System.Drawing.Point(control.Left - widthPbMore[j].Width / 2, y);
					if (j == widthRangeeList.Count - 1)
					{
						widthPbMore[j + 1].Location = new System.Drawing.Point(control.Right - widthPbMore[j].Width / 2, y);
					}
				}
			}
		}

		/// <summary>
		/// Mirrors updateControlWidth down the first column: each row label is centred on its cell,
		/// and heightPbMore's extra button goes on the bottom edge of the last row.
		/// </summary>
		private void updateControlHeight(int x)
		{
			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				if (listInfoMaille[0].Count > 0)
				{
					System.Windows.Forms.Control control = listInfoMaille[i][0].controlMaille;

					int centerY = control.Top + control.Height / 2;
					heightRangeeList[i].labelRangee.Top = centerY - heightRangeeList[i].labelRangee.Height / 2;

					heightPbMore[i].Location = new System.Drawing.Point(x, control.Top - heightPbMore[i].Height / 2);
					if (i == heightRangeeList.Count - 1)
					{
						heightPbMore[i + 1].Location = new System.Drawing.Point(x, control.Bottom - heightPbMore[i].Height / 2);
					}
				}
			}
		}

		/// <summary>
		/// Appends a rangée at the end of the height list.
		/// </summary>
		private void addHeightControls(int value)
		{
			addHeightControls(heightRangeeList.Count, value);
		}

		/// <summary>
		/// Inserts the rangée label, then adds a plus button at the end of the list. When this
		/// leaves exactly one rangée, a second button is added, giving a button at both edges in
		/// the count + 1 layout that updateControlHeight reads.
		/// </summary>
		private void addHeightControls(int index, int value)
		{
			insertHeightLabelMaille(index, value);
			insertHeightPbMore(heightPbMore.Count);
			if (heightRangeeList.Count == 1)
			{
				insertHeightPbMore(heightPbMore.Count);
			}
		}
	}
}
