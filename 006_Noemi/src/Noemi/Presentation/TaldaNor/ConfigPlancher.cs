// ReSharper disable InconsistentNaming
using System.Collections.Generic;

namespace Noemi.Presentation.TaldaNor
{
	/// <summary>
	/// Holds the panel-direction and beam-load logic for a grid of cells. Every method works on the
	/// cells in listInfoMaille, indexed [row][column]. Most of them bound their loops by the counts
	/// of heightRangeeList (rows) and widthRangeeList (columns). Across these methods tMaille is
	/// read as the eight neighbours clockwise from top-left: 0 top-left, 1 top, 2 top-right, 3
	/// right, 4 bottom-right, 5 bottom, 6 bottom-left, 7 left. The load checks treat a rotated cell
	/// as loading its top and bottom edges and a non-rotated one as loading its left and right
	/// edges.
	/// </summary>
	public class ConfigPlancher
	{
		/// <summary>
		/// Summary flag that verifSensPlancher raises when any cell has a panel-direction error;
		/// within this class only reinitErreurPlancher lowers it.
		/// </summary>
		public bool isErreurPlancher;

		/// <summary>
		/// Summary flag that verifMoise raises when any linking cell has a beam error; within this
		/// class only reinitErreurMoise lowers it.
		/// </summary>
		public bool isErreurMoise;

		/// <summary>
		/// Column entries; only Count is used here, as the grid width.
		/// </summary>
		private List<InfoRangee> widthRangeeList = new List<InfoRangee>();

		/// <summary>
		/// Row entries; only Count is used here, as the grid height.
		/// </summary>
		private List<InfoRangee> heightRangeeList = new List<InfoRangee>();

		/// <summary>
		/// Cell grid indexed [row][column]; the constructor replaces this initial empty list.
		/// </summary>
		private List<List<InfoMaille>> listInfoMaille = new List<List<InfoMaille>>();

		/// <summary>
		/// Keeps the caller's lists by reference, so cell changes made here show through the
		/// caller's grid, and the loop bounds follow any later change to the row and column lists.
		/// </summary>
		public ConfigPlancher(List<List<InfoMaille>> _listInfoMaille, List<InfoRangee> _widthRangeeList, List<InfoRangee> _heightRangeeList)
		{
			listInfoMaille = _listInfoMaille;
			widthRangeeList = _widthRangeeList;
			heightRangeeList = _heightRangeeList;
		}

		/// <summary>
		/// Clears the per-cell flag that marks a direction as fixed.
		/// setRotationPlancherCasParticulierLiaison sets that flag and
		/// majRotationPlancherConsoleLiaison keeps any cell that still carries it, so a cell
		/// validated by an earlier pass keeps its direction unless this runs first.
		/// </summary>
		public void reinitValidationRotationPlancher()
		{
			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					listInfoMaille[i][j].isRotationPlancherValidée = false;
				}
			}
		}

		/// <summary>
		/// Resets the summary flag and every cell's direction-error flag; verifSensPlancher only
		/// ever sets these flags to true, so stale errors stay until this runs.
		/// </summary>
		public void reinitErreurPlancher()
		{
			isErreurPlancher = false;
			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					listInfoMaille[i][j].isErreurPlancher = false;
				}
			}
		}

		/// <summary>
		/// Resets the summary flag and the four edge error flags of every cell. verifMoise rewrites
		/// an edge flag only where that edge has a linking neighbour, so the flags on other edges
		/// keep whatever value they had unless they are cleared here.
		/// </summary>
		public void reinitErreurMoise()
		{
			isErreurMoise = false;
			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					InfoMaille infoMaille = listInfoMaille[i][j];
					infoMaille.isErreurMoiseHaut = false;
					infoMaille.isErreurMoiseBas = false;
					infoMaille.isErreurMoiseGauche = false;
					infoMaille.isErreurMoiseDroite = false;
				}
			}
		}

		/// <summary>
		/// Checks each edge shared by two linking panel cells once, from the cell on its left or
		/// top, using the current directions. The first edge over its load limit throws away all
		/// directions in favour of the checkerboard layout of setStructureDamier, and the method
		/// returns without checking the rest.
		/// </summary>
		public void verifFinalePlancher()
		{
			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					InfoMaille infoMaille = listInfoMaille[i][j];
					if (infoMaille.isLiaison && infoMaille.isPlancher)
					{
						// Right edge (neighbour 3): a vertical beam between side-by-side cells, so
						// maillesVerticales is false and the span is the cell height.
						if (InfoMaille.MailleIsLiaison(infoMaille.tMaille[3]) && infoMaille.tMaille[3].isPlancher && !isChargeValide(infoMaille, infoMaille.tMaille[3], maillesVerticales: false, changerMaille: false))
						{
							setStructureDamier();
							return;
						}
						// Bottom edge (neighbour 5): a horizontal beam whose span is the cell
						// width.
						if (InfoMaille.MailleIsLiaison(infoMaille.tMaille[5]) && infoMaille.tMaille[5].isPlancher && !isChargeValide(infoMaille, infoMaille.tMaille[5], maillesVerticales: true, changerMaille: false))
						{
							setStructureDamier();
							return;
						}
					}
				}
			}
		}

		/// <summary>
		/// Gives every panel cell a direction without any load check and redraws it; cells without
		/// panels are skipped.
		/// </summary>
		public void setStructureDamier()
		{
			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					InfoMaille infoMaille = listInfoMaille[i][j];
					if (!infoMaille.isPlancher)
					{
						continue;
					}
					// A console cell with no console among its four side neighbours takes its
					// direction from the Tec cells above or below it instead of from the
					// checkerboard.
					if (infoMaille.isConsole && InfoMaille.MailleIsNotConsole(infoMaille.tMaille[1]) && InfoMaille.MailleIsNotConsole(infoMaille.tMaille[3]) && InfoMaille.MailleIsNotConsole(infoMaille.tMaille[5]) && InfoMaille.MailleIsNotConsole(infoMaille.tMaille[7]))
					{
						if (InfoMaille.MailleIsTec(infoMaille.tMaille[1]) || InfoMaille.MailleIsTec(infoMaille.tMaille[5]))
						{
							infoMaille.isRotationPlancher = false;
						}
						else
						{
							infoMaille.isRotationPlancher = true;
						}
					}
					else
					{
						// Every other panel cell follows a checkerboard: rotated where row and
						// column have the same parity. For example (0,0) and (1,1) are rotated,
						// while (0,1) and (1,0) are not.
						if (i % 2 == 0 && j % 2 == 0 || i % 2 == 1 && j % 2 == 1)
						{
							infoMaille.isRotationPlancher = true;
						}
						else
						{
							infoMaille.isRotationPlancher = false;
						}
						infoMaille.majGraphPlancher();
					}
					infoMaille.majGraphPlancher();
				}
			}
		}

		/// <summary>
		/// Sets directions for ordinary cells; linking, console and tower cells are skipped here
		/// and get theirs from the other passes. Every remaining cell starts as rotated. It becomes
		/// non-rotated when the first matching Tec rule says so, or when it is an extension cell in
		/// an extension row.
		/// </summary>
		public void majRotationPlancher()
		{
			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					InfoMaille infoMaille = listInfoMaille[i][j];
					if (infoMaille.isLiaison || infoMaille.isConsole || infoMaille.isTour4P || infoMaille.isTour6P || infoMaille.isTour9P)
					{
						continue;
					}
					bool rotation = true;
					if (infoMaille.isTec)
					{
						// The rules are tried in order: an IsEntreeBas side at top or bottom gives
						// non-rotated, one at left or right gives rotated, and only after that are
						// the neighbours looked at.
						if (infoMaille.iSideTop.IsEntreeBas || infoMaille.iSideBottom.IsEntreeBas)
						{
							rotation = false;
						}
						else if (infoMaille.iSideLeft.IsEntreeBas || infoMaille.iSideRight.IsEntreeBas)
						{
							rotation = true;
						}
						else if (InfoMaille.MailleIsTec(infoMaille.tMaille[0]) && InfoMaille.MailleIsTec(infoMaille.tMaille[1]) && InfoMaille.MailleIsTec(infoMaille.tMaille[7]) && InfoMaille.MailleIsNotTec(infoMaille.tMaille[3]))
						{
							rotation = false;
						}
						else
						{
							InfoMaille mailleDroite = infoMaille.tMaille[3];
							InfoMaille mailleHaut = infoMaille.tMaille[1];
							// Example: a cell 100 wide and 150 high with no Tec cell below and no
							// right neighbour becomes non-rotated. A right neighbour with IsMDLeft
							// keeps it rotated, unless the top neighbour has IsMDBottom.
							if (infoMaille.rWidth.cmDimension == 100 && infoMaille.rHeight.cmDimension == 150 && InfoMaille.MailleIsNotTec(infoMaille.tMaille[7]) && (mailleDroite == null || !mailleDroite.IsMDLeft))
							{
								rotation = false;
							}
							else if (mailleHaut != null && mailleHaut.IsMDBottom)
							{
								rotation = false;
							}
						}
					}
					else if (infoMaille.isExtension && infoMaille.rHeight.isExtension)
					{
						// Both the cell and its row must be marked as extension.
						rotation = false;
					}
					// A cell that matches none of the rules keeps the initial rotated value.
					infoMaille.isRotationPlancher = rotation;
					infoMaille.majGraphPlancher();
				}
			}
		}

		/// <summary>
		/// Fixes directions that the later passes must keep. A 300 by 300 linking cell gets the
		/// checkerboard from setRotationPlancherDamier for itself and for the 2 by 2 block at each
		/// of its four corners. Those cells are reached through tMaille and passed the row and
		/// column they have relative to (i, j). Direct side neighbours and cells two steps straight
		/// out are not touched.
		/// </summary>
		public void setRotationPlancherCasParticulierLiaison()
		{
			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					InfoMaille infoMaille = listInfoMaille[i][j];
					if (infoMaille.isLiaison && infoMaille.rHeight.cmDimension == 300 && infoMaille.rWidth.cmDimension == 300)
					{
						infoMaille.setRotationPlancherDamier(i, j);
						if (infoMaille.tMaille[0] != null)
						{
							InfoMaille mailleHautGauche = infoMaille.tMaille[0];
							// Top-left block: (i-1, j-1) plus its top-left, top and left
							// neighbours at (i-2, j-2), (i-2, j-1) and (i-1, j-2). Each step is
							// skipped when that neighbour is null.
							mailleHautGauche.setRotationPlancherDamier(i - 1, j - 1);
							if (mailleHautGauche.tMaille[0] != null)
							{
								mailleHautGauche.tMaille[0].setRotationPlancherDamier(i - 2, j - 2);
							}
							if (mailleHautGauche.tMaille[1] != null)
							{
								mailleHautGauche.tMaille[1].setRotationPlancherDamier(i - 2, j - 1);
							}
							if (mailleHautGauche.tMaille[7] != null)
							{
								mailleHautGauche.tMaille[7].setRotationPlancherDamier(i - 1, j - 2);
							}
						}
						// The other three corners follow the same pattern: the diagonal cell plus
						// the three of its neighbours that point away from (i, j).
						if (infoMaille.tMaille[2] != null)
						{
							InfoMaille mailleHautDroite = infoMaille.tMaille[2];
							mailleHautDroite.setRotationPlancherDamier(i - 1, j + 1);
							if (mailleHautDroite.tMaille[1] != null)
							{
								mailleHautDroite.tMaille[1].setRotationPlancherDamier(i - 2, j + 1);
							}
							if (mailleHautDroite.tMaille[2] != null)
							{
								mailleHautDroite.tMaille[2].setRotationPlancherDamier(i - 2, j + 2);
							}
							if (mailleHautDroite.tMaille[3] != null)
							{
								mailleHautDroite.tMaille[3].setRotationPlancherDamier(i - 1, j + 2);
							}
						}
						if (infoMaille.tMaille[4] != null)
						{
							InfoMaille mailleBasDroite = infoMaille.tMaille[4];
							mailleBasDroite.setRotationPlancherDamier(i + 1, j + 1);
							if (mailleBasDroite.tMaille[3] != null)
							{
								mailleBasDroite.tMaille[3].setRotationPlancherDamier(i + 1, j + 2);
							}
							if (mailleBasDroite.tMaille[4] != null)
							{
								mailleBasDroite.tMaille[4].setRotationPlancherDamier(i + 2, j + 2);
							}
							if (mailleBasDroite.tMaille[5] != null)
							{
								mailleBasDroite.tMaille[5].setRotationPlancherDamier(i + 2, j + 1);
							}
						}
						if (infoMaille.tMaille[6] != null)
						{
							InfoMaille mailleBasGauche = infoMaille.tMaille[6];
							mailleBasGauche.setRotationPlancherDamier(i + 1, j - 1);
							if (mailleBasGauche.tMaille[5] != null)
							{
								mailleBasGauche.tMaille[5].setRotationPlancherDamier(i + 2, j - 1);
							}
							if (mailleBasGauche.tMaille[6] != null)
							{
								mailleBasGauche.tMaille[6].setRotationPlancherDamier(i + 2, j - 2);
							}
							if (mailleBasGauche.tMaille[7] != null)
							{
								mailleBasGauche.tMaille[7].setRotationPlancherDamier(i + 1, j - 2);
							}
						}
					}
					else if (infoMaille.rWidth.cmDimension <= 70 && infoMaille.rHeight.cmDimension > 70)
					{
						// Narrow cells are forced. Width at most 70 and height over 70 gives
						// rotated, for example a cell 70 wide and 300 high. Both forced cases are
						// marked validated, so majRotationPlancherConsoleLiaison keeps them.
						infoMaille.isRotationPlancher = true;
						infoMaille.isRotationPlancherValidée = true;
						infoMaille.majGraphPlancher();
					}
					else if (infoMaille.rHeight.cmDimension <= 70 && infoMaille.rWidth.cmDimension > 70)
					{
						// The mirror case, height at most 70 and width over 70, gives non-rotated.
						// Cells with both sides at most 70, or both over 70, are left as they are.
						infoMaille.isRotationPlancher = false;
						infoMaille.isRotationPlancherValidée = true;
						infoMaille.majGraphPlancher();
					}
				}
			}
		}

		public void majRotationPlancherConsole()
		{
			// Groups console cells that pass isPlancherPossible into side-connected clusters and
			// orients each cluster.
			List<List<InfoMaille>> listeListesMaillesAdjacentes = findAdjacentGroups(findConsole: true);
			if (listeListesMaillesAdjacentes.Count > 0)
			{
				majRotationPlancherConsoleLiaison(listeListesMaillesAdjacentes, mailleConsole: true);
			}
		}

		public void majRotationPlancherLiaison()
		{
			// Same for linking cells; here every linking cell is grouped, whether or not it has a
			// panel.
			List<List<InfoMaille>> listeListesMaillesAdjacentes = findAdjacentGroups(findConsole: false);
			if (listeListesMaillesAdjacentes.Count > 0)
			{
				majRotationPlancherConsoleLiaison(listeListesMaillesAdjacentes, mailleConsole: false);
			}
		}

		/// <summary>
		/// Orients each group in two phases. First, each cell that already has a reason for its
		/// direction is settled. Then directions spread outward: each pending cell takes the
		/// opposite of a settled side neighbour of the group's kind. The group therefore ends as a
		/// checkerboard anchored on the settled cells.
		/// </summary>
		private void majRotationPlancherConsoleLiaison(List<List<InfoMaille>> listeListesMaillesAdjacentes, bool mailleConsole)
		{
			// Reused across groups and cleared for each one, so the settled cells of one group
			// never seed another group.
			List<InfoMaille> bonneRotation = new List<InfoMaille>();
			foreach (List<InfoMaille> listeMaillesAdjacentes in listeListesMaillesAdjacentes)
			{
				bonneRotation.Clear();
				List<InfoMaille> mauvaiseRotation = new List<InfoMaille>();
				foreach (InfoMaille iMaille in listeMaillesAdjacentes)
				{
					// A group made of one console cell is settled outright: non-rotated when a Tec
					// cell is above or below it, rotated otherwise.
					if (listeMaillesAdjacentes.Count == 1 && iMaille.isConsole)
					{
						if (InfoMaille.MailleIsTec(iMaille.tMaille[1]) || InfoMaille.MailleIsTec(iMaille.tMaille[5]))
						{
							iMaille.isRotationPlancher = false;
							bonneRotation.Add(iMaille);
							iMaille.majGraphPlancher();
						}
						else
						{
							iMaille.isRotationPlancher = true;
							bonneRotation.Add(iMaille);
							iMaille.majGraphPlancher();
						}
					}
					else if (iMaille.isRotationPlancherValidée)
					{
						// Cells validated by setRotationPlancherCasParticulierLiaison keep their
						// direction.
						bonneRotation.Add(iMaille);
					}
					else if (iMaille.isLiaison && iMaille.rHeight.cmDimension == 300 && iMaille.rWidth.cmDimension == 300)
					{
						// 300 by 300 linking cells keep their current direction.
						bonneRotation.Add(iMaille);
					}
					else if (InfoMaille.MailleIsTec(iMaille.tMaille[7]) && !iMaille.tMaille[7].isRotationPlancher)
					{
						// A non-rotated Tec neighbour to the left or right makes this cell
						// rotated, and a rotated Tec neighbour above or below makes it
						// non-rotated. The first match in the order left, right, top, bottom wins.
						iMaille.isRotationPlancher = true;
						bonneRotation.Add(iMaille);
						iMaille.majGraphPlancher();
					}
					else if (InfoMaille.MailleIsTec(iMaille.tMaille[3]) && !iMaille.tMaille[3].isRotationPlancher)
					{
						iMaille.isRotationPlancher = true;
						bonneRotation.Add(iMaille);
						iMaille.majGraphPlancher();
					}
					else if (InfoMaille.MailleIsTec(iMaille.tMaille[1]) && iMaille.tMaille[1].isRotationPlancher)
					{
						iMaille.isRotationPlancher = false;
						bonneRotation.Add(iMaille);
						iMaille.majGraphPlancher();
					}
					else if (InfoMaille.MailleIsTec(iMaille.tMaille[5]) && iMaille.tMaille[5].isRotationPlancher)
					{
						iMaille.isRotationPlancher = false;
						bonneRotation.Add(iMaille);
						iMaille.majGraphPlancher();
					}
					else
					{
						// No rule applies, so the cell waits until a neighbour is settled.
						mauvaiseRotation.Add(iMaille);
					}
				}
				// If nothing was settled, the group's first cell is set to rotated to seed the
				// spread. That cell is the group's earliest cell in row-major scan order.
				if (bonneRotation.Count == 0)
				{
					listeMaillesAdjacentes[0].isRotationPlancher = true;
					bonneRotation.Add(listeMaillesAdjacentes[0]);
					mauvaiseRotation.Remove(listeMaillesAdjacentes[0]);
					listeMaillesAdjacentes[0].majGraphPlancher();
				}
				// Cycles through the pending cells, skipping any that has no settled neighbour yet
				// and coming back to it on a later round. The loop exits only once every pending
				// cell is settled. That needs each pending cell to be reachable from a settled
				// cell through side neighbours of the group's kind.
				int indexMauvaise = 0;
				while (mauvaiseRotation.Count > 0)
				{
					InfoMaille infoMaille = mauvaiseRotation[indexMauvaise];
					// Console groups look only at console neighbours and linking groups only at
					// linking neighbours, in the order left, right, top, bottom. Example: a left
					// neighbour settled as rotated makes this cell non-rotated.
					if (mailleConsole)
					{
						if (InfoMaille.MailleIsConsole(infoMaille.tMaille[7]) && bonneRotation.Contains(infoMaille.tMaille[7]))
						{
							infoMaille.isRotationPlancher = !infoMaille.tMaille[7].isRotationPlancher;
							bonneRotation.Add(infoMaille);
							mauvaiseRotation.Remove(infoMaille);
							infoMaille.majGraphPlancher();
						}
						else if (InfoMaille.MailleIsConsole(infoMaille.tMaille[3]) && bonneRotation.Contains(infoMaille.tMaille[3]))
						{
							infoMaille.isRotationPlancher = !infoMaille.tMaille[3].isRotationPlancher;
							bonneRotation.Add(infoMaille);
							mauvaiseRotation.Remove(infoMaille);
							infoMaille.majGraphPlancher();
						}
						else if (InfoMaille.MailleIsConsole(infoMaille.tMaille[1]) && bonneRotation.Contains(infoMaille.tMaille[1]))
						{
							infoMaille.isRotationPlancher = !infoMaille.tMaille[1].isRotationPlancher;
							bonneRotation.Add(infoMaille);
							mauvaiseRotation.Remove(infoMaille);
							infoMaille.majGraphPlancher();
						}
						else if (InfoMaille.MailleIsConsole(infoMaille.tMaille[5]) && bonneRotation.Contains(infoMaille.tMaille[5]))
						{
							infoMaille.isRotationPlancher = !infoMaille.tMaille[5].isRotationPlancher;
							bonneRotation.Add(infoMaille);
							mauvaiseRotation.Remove(infoMaille);
							infoMaille.majGraphPlancher();
						}
					}
					else if (InfoMaille.MailleIsLiaison(infoMaille.tMaille[7]) && bonneRotation.Contains(infoMaille.tMaille[7]))
					{
						infoMaille.isRotationPlancher = !infoMaille.tMaille[7].isRotationPlancher;
						bonneRotation.Add(infoMaille);
						mauvaiseRotation.Remove(infoMaille);
						infoMaille.majGraphPlancher();
					}
					else if (InfoMaille.MailleIsLiaison(infoMaille.tMaille[3]) && bonneRotation.Contains(infoMaille.tMaille[3]))
					{
						infoMaille.isRotationPlancher = !infoMaille.tMaille[3].isRotationPlancher;
						bonneRotation.Add(infoMaille);
						mauvaiseRotation.Remove(infoMaille);
						infoMaille.majGraphPlancher();
					}
					else if (InfoMaille.MailleIsLiaison(infoMaille.tMaille[1]) && bonneRotation.Contains(infoMaille.tMaille[1]))
					{
						infoMaille.isRotationPlancher = !infoMaille.tMaille[1].isRotationPlancher;
						bonneRotation.Add(infoMaille);
						mauvaiseRotation.Remove(infoMaille);
						infoMaille.majGraphPlancher();
					}
					else if (InfoMaille.MailleIsLiaison(infoMaille.tMaille[5]) && bonneRotation.Contains(infoMaille.tMaille[5]))
					{
						infoMaille.isRotationPlancher = !infoMaille.tMaille[5].isRotationPlancher;
						bonneRotation.Add(infoMaille);
						mauvaiseRotation.Remove(infoMaille);
						infoMaille.majGraphPlancher();
					}
					// A removal shifts the later items down, so this step can pass over one of
					// them; the wrap back to 0 brings it round again.
					indexMauvaise++;
					if (indexMauvaise >= mauvaiseRotation.Count)
					{
						indexMauvaise = 0;
					}
				}
			}
		}

		/// <summary>
		/// Gives the change in reinforced beams on one edge if the cell's direction were flipped:
		/// +1 when the beam is normal now but not after, -1 when it is reinforced now but normal
		/// after, 0 otherwise. Example: a rotated cell 200 wide and 150 high above a rotated
		/// linking panel 150 high carries 1.5 now (333, over 179) but 0.75 flipped (166.5), so this
		/// returns -1.
		/// </summary>
		private int ajoutMoiseRenforcee(InfoMaille iMaille, InfoMaille mailleVoisine, bool isMaillesVerticales)
		{
			if (isMoiseNormale(iMaille, mailleVoisine, isMaillesVerticales, changerMaille: false) && !isMoiseNormale(iMaille, mailleVoisine, isMaillesVerticales, changerMaille: true))
			{
				return 1;
			}
			if (!isMoiseNormale(iMaille, mailleVoisine, isMaillesVerticales, changerMaille: false) && isMoiseNormale(iMaille, mailleVoisine, isMaillesVerticales, changerMaille: true))
			{
				return -1;
			}
			return 0;
		}

		/// <summary>
		/// Tries to change the panel direction of linking cells. A wide rotated cell is changed to
		/// non-rotated, or a tall non-rotated one to rotated, only when the reinforced-beam count does not
		/// grow and no loaded edge shared with a linking neighbour would go over its limit.
		/// </summary>
		public void optimisationPlancherLiaison()
		{
			for (int i = 0; i < listInfoMaille.Count; i++)
			{
				for (int j = 0; j < listInfoMaille[i].Count; j++)
				{
					InfoMaille infoMaille = listInfoMaille[i][j];
					InfoMaille mailleHaut = infoMaille.tMaille[1];
					InfoMaille mailleDroite = infoMaille.tMaille[3];
					InfoMaille mailleBas = infoMaille.tMaille[5];
					InfoMaille mailleGauche = infoMaille.tMaille[7];
					// Only linking cells with panels are candidates.
					if (!infoMaille.isLiaison || !infoMaille.isPlancher)
					{
						continue;
					}
					// Wide rotated cell: a candidate to become non-rotated, which moves its load
					// onto the left and right edges, so only those edges get a load check against
					// linking panel neighbours.
					if (infoMaille.rWidth.cmDimension > infoMaille.rHeight.cmDimension && infoMaille.isRotationPlancher)
					{
						// Neighbours to the left and right that are Tec cells must already be
						// rotated.
						if ((!InfoMaille.MailleIsTec(mailleGauche) || mailleGauche.isRotationPlancher) && (!InfoMaille.MailleIsTec(mailleDroite) || mailleDroite.isRotationPlancher))
						{
							int ajoutMoises = 0;
							bool chargesValides = true;
							// An edge counts only where the neighbour is missing, empty or
							// linking. The summed changes give the net effect, so a total of 0 or
							// less means the flip adds no reinforced beam overall.
							if (mailleHaut == null || mailleHaut.isVide || mailleHaut.isLiaison)
							{
								ajoutMoises += ajoutMoiseRenforcee(infoMaille, mailleHaut, isMaillesVerticales: true);
							}
							if (mailleDroite == null || mailleDroite.isVide || mailleDroite.isLiaison)
							{
								ajoutMoises += ajoutMoiseRenforcee(infoMaille, mailleDroite, isMaillesVerticales: false);
								if (mailleDroite != null && mailleDroite.isLiaison && mailleDroite.isPlancher && !isChargeValide(infoMaille, mailleDroite, maillesVerticales: false, changerMaille: true))
								{
									chargesValides = false;
								}
							}
							if (mailleBas == null || mailleBas.isVide || mailleBas.isLiaison)
							{
								ajoutMoises += ajoutMoiseRenforcee(infoMaille, mailleBas, isMaillesVerticales: true);
							}
							if (mailleGauche == null || mailleGauche.isVide || mailleGauche.isLiaison)
							{
								ajoutMoises += ajoutMoiseRenforcee(infoMaille, mailleGauche, isMaillesVerticales: false);
								if (mailleGauche != null && mailleGauche.isLiaison && mailleGauche.isPlancher && !isChargeValide(infoMaille, mailleGauche, maillesVerticales: false, changerMaille: true))
								{
									chargesValides = false;
								}
							}
							// Example: -1 on the top edge and 0 elsewhere allows the flip; +1 on
							// one edge and -1 on another sums to 0 and also allows it.
							if (chargesValides && ajoutMoises <= 0)
							{
								// In this branch the result is always non-rotated.
								infoMaille.isRotationPlancher = false;
								infoMaille.majGraphPlancher();
							}
						}
					}
					else if (infoMaille.rWidth.cmDimension < infoMaille.rHeight.cmDimension && !infoMaille.isRotationPlancher && (!InfoMaille.MailleIsTec(infoMaille.tMaille[1]) || !infoMaille.tMaille[1].isRotationPlancher) && (!InfoMaille.MailleIsTec(infoMaille.tMaille[5]) || !infoMaille.tMaille[5].isRotationPlancher))
					{
						// Tall non-rotated cell, with any Tec neighbour above or below
						// non-rotated: a candidate to become rotated. The flip moves its load onto
						// the top and bottom edges, so those edges get the load checks.
						int ajoutMoises = 0;
						bool chargesValides = true;
						if (mailleHaut == null || mailleHaut.isVide || mailleHaut.isLiaison)
						{
							ajoutMoises += ajoutMoiseRenforcee(infoMaille, mailleHaut, isMaillesVerticales: true);
							if (mailleHaut != null && mailleHaut.isLiaison && mailleHaut.isPlancher && !isChargeValide(infoMaille, mailleHaut, maillesVerticales: true, changerMaille: true))
							{
								chargesValides = false;
							}
						}
						if (mailleDroite == null || mailleDroite.isVide || mailleDroite.isLiaison)
						{
							ajoutMoises += ajoutMoiseRenforcee(infoMaille, mailleDroite, isMaillesVerticales: false);
						}
						if (mailleBas == null || mailleBas.isVide || mailleBas.isLiaison)
						{
							ajoutMoises += ajoutMoiseRenforcee(infoMaille, mailleBas, isMaillesVerticales: true);
							if (mailleBas != null && mailleBas.isLiaison && mailleBas.isPlancher && !isChargeValide(infoMaille, mailleBas, maillesVerticales: true, changerMaille: true))
							{
								chargesValides = false;
							}
						}
						if (mailleGauche == null || mailleGauche.isVide || mailleGauche.isLiaison)
						{
							ajoutMoises += ajoutMoiseRenforcee(infoMaille, mailleGauche, isMaillesVerticales: false);
						}
						// Same rule as the first branch: every checked load stays within its limit
						// and the reinforced-beam count does not grow.
						if (chargesValides && ajoutMoises <= 0)
						{
							infoMaille.isRotationPlancher = true;
							infoMaille.majGraphPlancher();
						}
					}
				}
			}
		}

		/// <summary>
		/// For each linking cell, recomputes the error flag of each edge it shares with a linking
		/// neighbour, using the current directions; each shared edge is therefore checked from both
		/// sides. A cell with any edge error gets majAutoMaille(1, afficherLiaison), and the
		/// summary flag is raised.
		/// </summary>
		public void verifMoise(bool afficherLiaison)
		{
			for (int i = 0; i < listInfoMaille.Count; i++)
			{
				for (int j = 0; j < listInfoMaille[i].Count; j++)
				{
					InfoMaille infoMaille = listInfoMaille[i][j];
					if (infoMaille.isLiaison)
					{
						if (InfoMaille.MailleIsLiaison(infoMaille.tMaille[1]))
						{
							infoMaille.isErreurMoiseHaut = !isChargeValide(infoMaille, infoMaille.tMaille[1], maillesVerticales: true, changerMaille: false);
						}
						if (InfoMaille.MailleIsLiaison(infoMaille.tMaille[3]))
						{
							infoMaille.isErreurMoiseDroite = !isChargeValide(infoMaille, infoMaille.tMaille[3], maillesVerticales: false, changerMaille: false);
						}
						if (InfoMaille.MailleIsLiaison(infoMaille.tMaille[5]))
						{
							infoMaille.isErreurMoiseBas = !isChargeValide(infoMaille, infoMaille.tMaille[5], maillesVerticales: true, changerMaille: false);
						}
						if (InfoMaille.MailleIsLiaison(infoMaille.tMaille[7]))
						{
							infoMaille.isErreurMoiseGauche = !isChargeValide(infoMaille, infoMaille.tMaille[7], maillesVerticales: false, changerMaille: false);
						}
						if (infoMaille.isErreurMoiseHaut || infoMaille.isErreurMoiseBas || infoMaille.isErreurMoiseGauche || infoMaille.isErreurMoiseDroite)
						{
							infoMaille.majAutoMaille(1, afficherLiaison);
						}
						if (!isErreurMoise && (infoMaille.isErreurMoiseHaut || infoMaille.isErreurMoiseBas || infoMaille.isErreurMoiseGauche || infoMaille.isErreurMoiseDroite))
						{
							isErreurMoise = true;
						}
					}
				}
			}
		}

		/// <summary>
		/// Marks direction clashes between a panel cell and a panel neighbour of another kind. The
		/// pairs checked are Tec against console or linking, console against console or Tec, and
		/// linking against Tec. A clash means both cells load the same edge: both rotated across a
		/// top or bottom edge, or both non-rotated across a left or right edge. Flags are only ever
		/// set to true.
		/// </summary>
		public void verifSensPlancher()
		{
			for (int i = 0; i < listInfoMaille.Count; i++)
			{
				for (int j = 0; j < listInfoMaille[i].Count; j++)
				{
					InfoMaille infoMaille = listInfoMaille[i][j];
					if (!infoMaille.isPlancher)
					{
						continue;
					}
					InfoMaille mailleHaut = infoMaille.tMaille[1];
					InfoMaille mailleBas = infoMaille.tMaille[5];
					InfoMaille mailleGauche = infoMaille.tMaille[7];
					InfoMaille mailleDroite = infoMaille.tMaille[3];
					// Example: a rotated Tec cell under a rotated linking panel cell is marked,
					// since both load the edge between them.
					if (infoMaille.isTec)
					{
						if ((InfoMaille.MailleIsConsole(mailleHaut) || InfoMaille.MailleIsLiaison(mailleHaut)) && mailleHaut.isPlancher && infoMaille.isRotationPlancher && mailleHaut.isRotationPlancher)
						{
							infoMaille.isErreurPlancher = true;
						}
						else if ((InfoMaille.MailleIsConsole(mailleBas) || InfoMaille.MailleIsLiaison(mailleBas)) && mailleBas.isPlancher && infoMaille.isRotationPlancher && mailleBas.isRotationPlancher)
						{
							infoMaille.isErreurPlancher = true;
						}
						else if ((InfoMaille.MailleIsConsole(mailleGauche) || InfoMaille.MailleIsLiaison(mailleGauche)) && mailleGauche.isPlancher && !infoMaille.isRotationPlancher && !mailleGauche.isRotationPlancher)
						{
							infoMaille.isErreurPlancher = true;
						}
						else if ((InfoMaille.MailleIsConsole(mailleDroite) || InfoMaille.MailleIsLiaison(mailleDroite)) && mailleDroite.isPlancher && !infoMaille.isRotationPlancher && !mailleDroite.isRotationPlancher)
						{
							infoMaille.isErreurPlancher = true;
						}
					}
					else if (infoMaille.isConsole)
					{
						if ((InfoMaille.MailleIsConsole(mailleHaut) || InfoMaille.MailleIsTec(mailleHaut)) && mailleHaut.isPlancher && infoMaille.isRotationPlancher && mailleHaut.isRotationPlancher)
						{
							infoMaille.isErreurPlancher = true;
						}
						else if ((InfoMaille.MailleIsConsole(mailleBas) || InfoMaille.MailleIsTec(mailleBas)) && mailleBas.isPlancher && infoMaille.isRotationPlancher && mailleBas.isRotationPlancher)
						{
							infoMaille.isErreurPlancher = true;
						}
						else if ((InfoMaille.MailleIsConsole(mailleGauche) || InfoMaille.MailleIsTec(mailleGauche)) && mailleGauche.isPlancher && !infoMaille.isRotationPlancher && !mailleGauche.isRotationPlancher)
						{
							infoMaille.isErreurPlancher = true;
						}
						else if ((InfoMaille.MailleIsConsole(mailleDroite) || InfoMaille.MailleIsTec(mailleDroite)) && mailleDroite.isPlancher && !infoMaille.isRotationPlancher && !mailleDroite.isRotationPlancher)
						{
							infoMaille.isErreurPlancher = true;
						}
					}
					else if (infoMaille.isLiaison)
					{
						if (InfoMaille.MailleIsTec(mailleHaut) && mailleHaut.isPlancher && infoMaille.isRotationPlancher && mailleHaut.isRotationPlancher)
						{
							infoMaille.isErreurPlancher = true;
						}
						else if (InfoMaille.MailleIsTec(mailleBas) && mailleBas.isPlancher && infoMaille.isRotationPlancher && mailleBas.isRotationPlancher)
						{
							infoMaille.isErreurPlancher = true;
						}
						else if (InfoMaille.MailleIsTec(mailleGauche) && mailleGauche.isPlancher && !infoMaille.isRotationPlancher && !mailleGauche.isRotationPlancher)
						{
							infoMaille.isErreurPlancher = true;
						}
						else if (InfoMaille.MailleIsTec(mailleDroite) && mailleDroite.isPlancher && !infoMaille.isRotationPlancher && !mailleDroite.isRotationPlancher)
						{
							infoMaille.isErreurPlancher = true;
						}
					}
					// The redraw runs for every panel cell, whether or not it has an error.
					infoMaille.majGraphPlancher();
					// The summary also picks up cell flags still true from an earlier call, unless
					// reinitErreurPlancher ran in between.
					if (!isErreurPlancher && infoMaille.isErreurPlancher)
					{
						isErreurPlancher = true;
					}
				}
			}
		}

		/// <summary>
		/// Beam check used to count reinforced beams. Dimensions are turned into metres: portee is the
		/// beam span and largeurChargee is half the panel depth carried from each side. changerMaille tests
		/// the cell as if its direction were flipped. With no load on this side the beam is normal.
		/// </summary>
		private bool isMoiseNormale(InfoMaille iMaille, InfoMaille mailleVoisine, bool maillesVerticales, bool changerMaille)
		{
			float portee = 0f;
			float num2 = 0f;
			float largeurChargee = 0f;
			float charge = 0f;
			// There are four cases, by edge and by whether the direction is taken as it is or as
			// flipped. For a horizontal beam (neighbour above or below) the span is the cell
			// width, and the cell loads it when rotated, or when non-rotated in the flipped case.
			// For a vertical beam the span is the height and the roles swap. Only a linking panel
			// neighbour adds its half depth.
			if (maillesVerticales && changerMaille)
			{
				// In the flipped case a rotated cell would stop loading this edge, so with no
				// loading neighbour the beam is normal.
				if (iMaille.isRotationPlancher && (mailleVoisine == null || !mailleVoisine.isLiaison || !mailleVoisine.isPlancher || !mailleVoisine.isRotationPlancher))
				{
					return true;
				}
				portee = (float)iMaille.rWidth.cmDimension / 100f;
				if (!iMaille.isRotationPlancher)
				{
					largeurChargee = (float)iMaille.rHeight.cmDimension / 100f / 2f;
				}
				if (mailleVoisine != null && mailleVoisine.isLiaison && mailleVoisine.isPlancher && mailleVoisine.isRotationPlancher)
				{
					largeurChargee += (float)mailleVoisine.rHeight.cmDimension / 100f / 2f;
				}
			}
			else if (maillesVerticales && !changerMaille)
			{
				if (!iMaille.isRotationPlancher && (mailleVoisine == null || !mailleVoisine.isLiaison || !mailleVoisine.isPlancher || !mailleVoisine.isRotationPlancher))
				{
					return true;
				}
				portee = (float)iMaille.rWidth.cmDimension / 100f;
				if (iMaille.isRotationPlancher)
				{
					largeurChargee = (float)iMaille.rHeight.cmDimension / 100f / 2f;
				}
				if (mailleVoisine != null && mailleVoisine.isLiaison && mailleVoisine.isPlancher && mailleVoisine.isRotationPlancher)
				{
					largeurChargee += (float)mailleVoisine.rHeight.cmDimension / 100f / 2f;
				}
			}
			else if (!maillesVerticales && changerMaille)
			{
				if (!iMaille.isRotationPlancher && (mailleVoisine == null || !mailleVoisine.isLiaison || !mailleVoisine.isPlancher || mailleVoisine.isRotationPlancher))
				{
					return true;
				}
				portee = (float)iMaille.rHeight.cmDimension / 100f;
				if (iMaille.isRotationPlancher)
				{
					largeurChargee = (float)iMaille.rWidth.cmDimension / 100f / 2f;
				}
				if (mailleVoisine != null && mailleVoisine.isLiaison && mailleVoisine.isPlancher && !mailleVoisine.isRotationPlancher)
				{
					largeurChargee += (float)mailleVoisine.rWidth.cmDimension / 100f / 2f;
				}
			}
			else if (!maillesVerticales && !changerMaille)
			{
				if (iMaille.isRotationPlancher && (mailleVoisine == null || !mailleVoisine.isLiaison || !mailleVoisine.isPlancher || mailleVoisine.isRotationPlancher))
				{
					return true;
				}
				portee = (float)iMaille.rHeight.cmDimension / 100f;
				if (!iMaille.isRotationPlancher)
				{
					largeurChargee = (float)iMaille.rWidth.cmDimension / 100f / 2f;
				}
				if (mailleVoisine != null && mailleVoisine.isLiaison && mailleVoisine.isPlancher && !mailleVoisine.isRotationPlancher)
				{
					largeurChargee += (float)mailleVoisine.rWidth.cmDimension / 100f / 2f;
				}
			}
			// num2 stays 0, so this branch never runs and the load always uses factor 200. For
			// example, largeurChargee = 1.5 gives 1.5*200 + 1.5*22 = 333.
			if (portee == 3f && num2 == 3f)
			{
				charge = largeurChargee * 150f + largeurChargee * 22f;
			}
			else
			{
				charge = largeurChargee * 200f + largeurChargee * 22f;
			}
			// Spans are matched exactly against 0.7 m (limit 1900), 1 m (950), 1.5 m (465), 2 m
			// (179) and 2.5 m (98). Example: a rotated cell 200 wide and 150 high with no loading
			// neighbour gives 0.75 * 222 = 166.5 over 2 m, within 179, so the beam is normal.
			if (portee == 0.7f)
			{
				if (charge > 1900f)
				{
					return false;
				}
				return true;
			}
			if (portee == 1f)
			{
				if (charge > 950f)
				{
					return false;
				}
				return true;
			}
			if (portee == 1.5f)
			{
				if (charge > 465f)
				{
					return false;
				}
				return true;
			}
			if (portee == 2f)
			{
				if (charge > 179f)
				{
					return false;
				}
				return true;
			}
			if (portee == 2.5f)
			{
				if (charge > 98f)
				{
					return false;
				}
				return true;
			}
			// Any span not matched above, such as 3 m, gets the strictest limit, 65.
			if (charge > 65f)
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Load check for a beam shared by two cells with panels, with the same metre conversion as
		/// isMoiseNormale. A 300 by 300 panel on either side lowers the factor to 150. For example,
		/// two 300 cm panels give largeurChargee = 1.5 + 1.5 = 3, so 3*150 + 3*22 = 516; over a 2 m span this
		/// passes, since 516 is no more than 817. mailleVoisine must not be null.
		/// </summary>
		private bool isChargeValide(InfoMaille iMaille, InfoMaille mailleVoisine, bool maillesVerticales, bool changerMaille)
		{
			float portee = 0f;
			float largeurChargee = 0f;
			float charge = 0f;
			bool panneau300 = false;
			// An edge without a panel on both sides carries no shared load and passes.
			if (!iMaille.isPlancher || !mailleVoisine.isPlancher)
			{
				return true;
			}
			// The same four cases as isMoiseNormale, but here the neighbour counts whenever its
			// direction loads the edge, since both sides already have panels.
			if (maillesVerticales && changerMaille)
			{
				// In the flipped case a rotated cell would not load this edge, and a non-rotated
				// neighbour does not load it either, so the edge passes.
				if (iMaille.isRotationPlancher && !mailleVoisine.isRotationPlancher)
				{
					return true;
				}
				portee = (float)iMaille.rWidth.cmDimension / 100f;
				if (!iMaille.isRotationPlancher)
				{
					largeurChargee = (float)iMaille.rHeight.cmDimension / 100f / 2f;
					// panneau300 is set only by a side that actually loads the edge.
					if (iMaille.rWidth.cmDimension == 300 && iMaille.rHeight.cmDimension == 300)
					{
						panneau300 = true;
					}
				}
				if (mailleVoisine.isRotationPlancher)
				{
					largeurChargee += (float)mailleVoisine.rHeight.cmDimension / 100f / 2f;
					if (mailleVoisine.rWidth.cmDimension == 300 && mailleVoisine.rHeight.cmDimension == 300)
					{
						panneau300 = true;
					}
				}
			}
			else if (maillesVerticales && !changerMaille)
			{
				if (!iMaille.isRotationPlancher && !mailleVoisine.isRotationPlancher)
				{
					return true;
				}
				portee = (float)iMaille.rWidth.cmDimension / 100f;
				if (iMaille.isRotationPlancher)
				{
					largeurChargee = (float)iMaille.rHeight.cmDimension / 100f / 2f;
					if (iMaille.rWidth.cmDimension == 300 && iMaille.rHeight.cmDimension == 300)
					{
						panneau300 = true;
					}
				}
				if (mailleVoisine.isRotationPlancher)
				{
					largeurChargee += (float)mailleVoisine.rHeight.cmDimension / 100f / 2f;
					if (mailleVoisine.rWidth.cmDimension == 300 && mailleVoisine.rHeight.cmDimension == 300)
					{
						panneau300 = true;
					}
				}
			}
			else if (!maillesVerticales && changerMaille)
			{
				if (!iMaille.isRotationPlancher && mailleVoisine.isRotationPlancher)
				{
					return true;
				}
				portee = (float)iMaille.rHeight.cmDimension / 100f;
				if (iMaille.isRotationPlancher)
				{
					largeurChargee = (float)iMaille.rWidth.cmDimension / 100f / 2f;
					if (iMaille.rWidth.cmDimension == 300 && iMaille.rHeight.cmDimension == 300)
					{
						panneau300 = true;
					}
				}
				if (!mailleVoisine.isRotationPlancher)
				{
					largeurChargee += (float)mailleVoisine.rWidth.cmDimension / 100f / 2f;
					if (mailleVoisine.rWidth.cmDimension == 300 && mailleVoisine.rHeight.cmDimension == 300)
					{
						panneau300 = true;
					}
				}
			}
			else if (!maillesVerticales && !changerMaille)
			{
				if (iMaille.isRotationPlancher && mailleVoisine.isRotationPlancher)
				{
					return true;
				}
				portee = (float)iMaille.rHeight.cmDimension / 100f;
				if (!iMaille.isRotationPlancher)
				{
					largeurChargee = (float)iMaille.rWidth.cmDimension / 100f / 2f;
					if (iMaille.rWidth.cmDimension == 300 && iMaille.rHeight.cmDimension == 300)
					{
						panneau300 = true;
					}
				}
				if (!mailleVoisine.isRotationPlancher)
				{
					largeurChargee += (float)mailleVoisine.rWidth.cmDimension / 100f / 2f;
					if (mailleVoisine.rWidth.cmDimension == 300 && mailleVoisine.rHeight.cmDimension == 300)
					{
						panneau300 = true;
					}
				}
			}
			if (panneau300)
			{
				charge = largeurChargee * 150f + largeurChargee * 22f;
			}
			else
			{
				charge = largeurChargee * 200f + largeurChargee * 22f;
			}
			// Spans of 0.7 m or less pass whatever the load.
			if (portee <= 0.7f)
			{
				return true;
			}
			// Limits: 1 m allows 1510, 1.5 m 1370, 2 m 817, 2.5 m 545, and any other span 305.
			// Example: two non-rotated cells side by side, each 200 wide and 150 high, carry 1 + 1
			// = 2, so 2 * 222 = 444, within 1370. At 300 high the same load fails against 305.
			if (portee == 1f)
			{
				if (charge > 1510f)
				{
					return false;
				}
				return true;
			}
			if (portee == 1.5f)
			{
				if (charge > 1370f)
				{
					return false;
				}
				return true;
			}
			if (portee == 2f)
			{
				if (charge > 817f)
				{
					return false;
				}
				return true;
			}
			if (portee == 2.5f)
			{
				if (charge > 545f)
				{
					return false;
				}
				return true;
			}
			if (charge > 305f)
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Splits cells into groups connected through top, bottom, left and right sides: console
		/// cells that pass isPlancherPossible, or all linking cells. The shared visited grid puts
		/// each cell in at most one group. Groups come in row-major order of their first cell, and
		/// that first cell is the group's earliest cell in that order.
		/// </summary>
		private List<List<InfoMaille>> findAdjacentGroups(bool findConsole)
		{
			bool[,] visited = new bool[heightRangeeList.Count, widthRangeeList.Count];
			List<List<InfoMaille>> result = new List<List<InfoMaille>>();
			// Paired by index, dr and dc give the offsets up, down, left and right.
			int[] dr = new int[4] { -1, 1, 0, 0 };
			int[] dc = new int[4] { 0, 0, -1, 1 };
			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					if (findConsole)
					{
						if (listInfoMaille[i][j].isConsole && listInfoMaille[i][j].isPlancherPossible() && !visited[i, j])
						{
							List<InfoMaille> group = new List<InfoMaille>();
							exploreGroup(i, j, visited, dr, dc, group, findConsole);
							result.Add(group);
						}
					}
					else if (listInfoMaille[i][j].isLiaison && !visited[i, j])
					{
						List<InfoMaille> group = new List<InfoMaille>();
						exploreGroup(i, j, visited, dr, dc, group, findConsole);
						result.Add(group);
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Breadth-first fill from (row, col). The start cell itself is not tested, so the caller
		/// must pass a cell of the right kind. Cells are marked visited when they are queued rather
		/// than when they are taken out, so none is queued twice and the group lists each cell
		/// once, in breadth-first order.
		/// </summary>
		private void exploreGroup(int row, int col, bool[,] visited, int[] dr, int[] dc, List<InfoMaille> group, bool findConsole)
		{
			int numRows = heightRangeeList.Count;
			int numCols = widthRangeeList.Count;
			Queue<(int, int)> queue = new Queue<(int, int)>();
			queue.Enqueue((row, col));
			visited[row, col] = true;
			while (queue.Count > 0)
			{
				(int, int) tuple = queue.Dequeue();
				int r = tuple.Item1;
				int c = tuple.Item2;
				group.Add(listInfoMaille[r][c]);
				for (int i = 0; i < 4; i++)
				{
					int newR = r + dr[i];
					int newC = c + dc[i];
					if (findConsole)
					{
						// The bounds are tested before the grid is indexed, so cells on the border
						// do not reach outside the lists.
						if (newR >= 0 && newR < numRows && newC >= 0 && newC < numCols && !visited[newR, newC] && listInfoMaille[newR][newC].isConsole && listInfoMaille[newR][newC].isPlancherPossible())
						{
							queue.Enqueue((newR, newC));
							visited[newR, newC] = true;
						}
					}
					else if (newR >= 0 && newR < numRows && newC >= 0 && newC < numCols && !visited[newR, newC] && listInfoMaille[newR][newC].isLiaison)
					{
						queue.Enqueue((newR, newC));
						visited[newR, newC] = true;
					}
				}
			}
		}
	}
}
