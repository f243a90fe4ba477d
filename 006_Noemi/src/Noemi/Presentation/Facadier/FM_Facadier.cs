/*
 * Edits a facade scaffold in a dialog: the om_Facadier model holds mailles (columns), each a stack
 * of levels, and the form shows them as a grid of InfoMaille/InfoNiveauFace controls with a side
 * profile of InfoNiveauProfil rows. Nearly every edit ends in reafficherPlan, which writes the
 * grid back into omFacadier.structure (saveListe), disposes all panel controls (removeAllPan) and
 * rebuilds the grid from the structure (ChargementMailles, then updatePanel). The grid lists each
 * maille's levels top first, while the saved structure is built ground first by prepending, so
 * indexes are converted between the two. bt_Valider copies the remaining control values into the
 * model and closes with DialogResult.OK.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using System.Globalization;
using Noemi.Metier;
using System.Resources;
using Noemi.Presentation.Facadier.Graph;
using Noemi.Utilitaires;
using Noemi.Properties;
using Noemi.Metier.Facadier;

namespace Noemi.Presentation.Facadier
{
	public class FM_Facadier : Form
	{
		/// <summary>
		/// The model being edited; the constructor sets it to the same object as uneStructure, so
		/// changes through either name are seen by both.
		/// </summary>
		private om_Facadier omFacadier;
		/// <summary>
		/// Looks up translated strings for the anchoring combo items and the anchoring warning box;
		/// it must exist before InitialisationComboBox runs.
		/// </summary>
		private ResourceManager maRM;


		/// <summary>
		/// Incremented once per maille loaded by addWidthControls and never reset, so it keeps
		/// growing across redraws.
		/// </summary>
		public int nMaille;

		/// <summary>
		/// Face level under the last left or right press on the panel; the double-click timer and
		/// menu_supp read it later.
		/// </summary>
		private InfoNiveauFace niv;

		/// <summary>
		/// Overwritten with each level as updatePanel lays them out, so after a redraw it holds the
		/// last level of the last maille.
		/// </summary>
		public InfoNiveauFace iNiveau;
		public InfoNiveauProfil iNiveauProfil;

		/// <summary>
		/// One per form, so a closed form is neither kept alive by it nor reacts to another form's
		/// ticks.
		/// </summary>
		private readonly Timer doubleClickTimer = new Timer();


		/// <summary>
		/// Face levels placed by updatePanel; painted after IDraw and hit-tested before the profile
		/// by getMailleClick.
		/// </summary>
		List<IGraphControl> lGraphControl = new List<IGraphControl>();
		/// <summary>
		/// Profile rows built in updatePanel, top row first; painted last and hit-tested only when
		/// no face level is under the mouse.
		/// </summary>
		List<IGraphControl> lGraphControlProfil = new List<IGraphControl>();

		/// <summary>
		/// Non-interactive drawings, painted first so the grid draws over them; updatePanel puts
		/// the Mur2D wall outline here in auto mode.
		/// </summary>
		List<IDrawable> IDraw = new List<IDrawable>();

		List<IDrawable> listeAmarrages = new List<IDrawable>();
		List<IDrawable> listeGCProfil = new List<IDrawable>();

		/// <summary>
		/// The level pressed first in a pending double click; the second press counts only if it
		/// hits this same object.
		/// </summary>
		private InfoNiveauFace nivPrecedent;

		/// <summary>
		/// Both '.' and ',' typed in the size boxes are replaced by this separator before parsing,
		/// so either key works in any culture.
		/// </summary>
		private string Separateur = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

		private om_Facadier structTemp;

		public om_CalculFacadierAuto calcul;

		/// <summary>
		/// Set on every MouseDown; the two context menu handlers cast it to the level type the menu
		/// was built for.
		/// </summary>
		private IGraphControl myGraphControl;

		public om_Facadier uneStructure { get; set; }
		/// <summary>
		/// Backing field; starts true, so automatic diagonals apply until the user toggles a maille
		/// by hand.
		/// </summary>
		private bool _isDiagAuto = true;
		/// <summary>
		/// State of the timer-based double click: isFirstClick marks no press pending,
		/// isDoubleClick a matching second press, milliseconds the time counted so far.
		/// </summary>
		private bool isFirstClick = true;
		/// <summary>
		/// Set true by createNiveau and createNiveauHaut, cleared by the other factory methods and
		/// at the start of each maille in saveListe.
		/// </summary>
		public bool isArrive;
		/// <summary>
		/// True only after monterFacadierAuto, so updatePanel draws the wall outline; saveListe,
		/// the height box and button1_Click clear it.
		/// </summary>
		private bool isFacadierAuto;
		/// <summary>
		/// Chooses the symmetric wall outline in updatePanel; the complex generator sets it false.
		/// </summary>
		private bool isFacadierAutoSimple;
		private bool isDoubleClick = false;
		private int milliseconds = 0;
		/// <summary>
		/// Setting it also shows bt_resetDiagoAuto only while false, i.e. after a maille's
		/// diagonals were toggled by hand.
		/// </summary>
		private bool isDiagAuto
		{
			get => _isDiagAuto;
			set
			{
				if (value == true)
				{
					_isDiagAuto = true;
					setVisibilityButtonDiagAuto(!_isDiagAuto);
				}
				else
				{
					_isDiagAuto = false;
					setVisibilityButtonDiagAuto(!_isDiagAuto);
				}
			}
		}
		/// <summary>
		/// Used only by the isDiagAuto setter.
		/// </summary>
		private void setVisibilityButtonDiagAuto(bool isVisible)
		{
			bt_resetDiagoAuto.Visible = isVisible;
		}


		/// <summary>
		/// The "plus" boxes above the grid; the box at index k inserts a new maille before maille
		/// k, and the one past the last appends.
		/// </summary>
		private List<Control> widthPbMore = new List<Control>();
		/// <summary>
		/// Disposed and cleared by removeAllPan.
		/// </summary>
		private List<Control> heightPbMore = new List<Control>();
		/// <summary>
		/// Size items built in the constructor; each Tag holds the size in metres as a boxed float.
		/// </summary>
		private List<ToolStripMenuItem> contextMenuDimension = new List<ToolStripMenuItem>();
		private ToolStripTextBox contextMenuUserDim;

		private InfoMaille currentMaille;
		/// <summary>
		/// Maille whose width label was clicked last; the size, access and diagonal menu items act
		/// on it.
		/// </summary>
		private InfoMaille currentRangee;
		private bool currentRangeeIsWidth = true;

		/// <summary>
		/// The on-screen grid: one InfoMaille per maille from left to right, each listing its
		/// levels from top to ground.
		/// </summary>
		private List<InfoMaille> listeInfoMaille = new List<InfoMaille>();

		/// <summary>
		/// Builds the plus and minus picture boxes attached to the width labels.
		/// </summary>
		private InfoStructureFacadier iStructureFacadier;

		private List<IGraphControl> listeNiveauProfil = new List<IGraphControl>();

		/// <summary>
		/// Builds only the designer controls; omFacadier and the grid stay empty.
		/// </summary>
		public FM_Facadier()
		{

			this.InitializeComponent();

		}

		//********************************************//
		//	Affichage et edition graphique facadier		  //
		//********************************************//

		public FM_Facadier(om_Facadier MaStructure)
		{
			// Resources and the model are set before InitialisationComboBox, which binds combos to
			// omFacadier lists and to maRM strings.
			isFacadierAuto = false;
			// Les ressources

			maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

			uneStructure = MaStructure;
			omFacadier = MaStructure;

			iStructureFacadier = new InfoStructureFacadier();

			ToolBox.initSocieteForm(this);

			//Initialisation double click timer
			doubleClickTimer.Interval = 100;
			// Each tick adds 100 to milliseconds, so the increment in doubleClickTimer_Tick must
			// match this interval.
			doubleClickTimer.Tick += doubleClickTimer_Tick;

			// Designer controls must exist before the combos are filled and the model values
			// copied into them.
			InitializeComponent();

			InitialisationComboBox();

			InitValue();

			// Walks the sizes from last to first and inserts each at position 0, so the menu lists
			// them in array order above the designer items; the (float) casts in the handlers
			// require the array elements to be float.
			for (int j = InfoStructureFacadier.mMaillesSizes.Length - 1; j >= 0; j--)
			{
				ToolStripMenuItem contextMenuMesureGenerator = new ToolStripMenuItem(InfoStructureFacadier.mMaillesSizes[j].ToString("N2"));
				contextMenuMesureGenerator.Tag = InfoStructureFacadier.mMaillesSizes[j];
				contextMenuMesureGenerator.Click += new EventHandler(dimensionToolStripMenuItem_Click);
				contextMenuDimension.Insert(0, contextMenuMesureGenerator);
				this.contextMenuStripRangee.Items.Insert(0, contextMenuMesureGenerator);
			}

			// Builds the grid from uneStructure.structure and draws it; needs the combo selections
			// set by InitValue.
			ChargementStructure();

			// on cache le bouton reset auto diagonales
			this.bt_resetDiagoAuto.Visible = false;
			// Every resize redraws through reafficherPlan(true), so it also saves the grid into
			// the model.
			this.Resize += resizeControl;

			// Bracing options are disabled for the two MDS configurations;
			// cbb_ConfigFacadier_SelectedValueChanged applies the same rule later.
			Noemi.Metier.Facadier.ConfigurationFacadier config = (ConfigurationFacadier)cbb_ConfigFacadier.SelectedItem;
			if (config.idConfig == "classiqueMDS" || config.idConfig == "departMDS")
			{
				this.groupBoxContreventement.Enabled = false;
			}
			else
			{
				this.groupBoxContreventement.Enabled = true;
			}
			majEnabledAmarrage();
		}

		/// <summary>
		/// A resize changes panelStruct's size, which updatePanel uses to pick the drawing scale.
		/// </summary>
		protected void resizeControl(object sender, EventArgs e)
		{
			reafficherPlan(true);
		}

		protected void ChargementStructure()
		{
			// on charge les largeurs des rangees
			ChargementMailles();
		}
		/// <summary>
		/// Creates one InfoMaille per saved maille at the same index, each with its face levels,
		/// then lays out the whole plan once.
		/// </summary>
		protected void ChargementMailles()
		{
			if (this.uneStructure != null)
			{
				if (this.uneStructure.structure.mailles.Count > 0)
				{
					int i = 0;
					foreach (StructureMaille laMaille in this.uneStructure.structure.mailles)
					{
						addWidthControls(i, laMaille.cmLongeurMaille);
						i++;
					}
				}

				// on met a jour le panel
				updatePanel();

			}
		}

		/// <summary>
		/// Draw order sets overlap: outline first, then face levels, then the profile on top.
		/// </summary>
		private void panelStruct_Paint(object sender, PaintEventArgs e)
		{
			try
			{
				Graphics g = e.Graphics;

				foreach (IDrawable tH in IDraw)
				{
					tH.draw(g);
				}

				foreach (IGraphControl tI in lGraphControl)
				{
					tI.draw(g);
				}

				foreach (IGraphControl tI in lGraphControlProfil)
				{
					tI.draw(g);
				}
			}
			catch (Exception)
			{
				throw;
			}
		}

		/// <summary>
		/// Rebuilds every drawable from listeInfoMaille: total sizes in cm, a cm-per-pixel scale
		/// that fits the panel, the profile rows, each face level column by column, anchors, the
		/// optional wall outline, then labels and the size readout. Returns at once while
		/// minimized.
		/// </summary>
		private void updatePanel()
		{

			if (this.WindowState == FormWindowState.Minimized)
				return;

			lGraphControl.Clear();
			IDraw.Clear();

			listeAmarrages.Clear();

			listeGCProfil.Clear();

			lGraphControlProfil.Clear();

			// A locked structure can still be edited on screen, but the dialog cannot be
			// validated.
			bt_Valider.Enabled = !uneStructure.isLock;

			// refresh

			panelStruct.SuspendLayout();

			#region Dimensions

			// Largeur totale
			int largeurTotale = listeInfoMaille.Sum(iRangee => iRangee.cmDimension);

			// hauteur totale
			int hauteurTotale = 100;
			// Height is the tallest maille's summed level heights plus 50, never below 100; five
			// levels of 200 give 1050.
			for (int i = 0; i < listeInfoMaille.Count; i++)
			{
				if (listeInfoMaille[i].listeNiveau.Sum(iRangee => iRangee.cmDimension) + 50 > hauteurTotale)
					hauteurTotale = listeInfoMaille[i].listeNiveau.Sum(iRangee => iRangee.cmDimension) + 50;
			}

			int ecart = 0;
			decimal dwidth = largeurTotale + 30;   // on rajoute 30cm pour chaque mur
			decimal dheight = hauteurTotale + 30;
			int MinXForDraw = 105;
			int MinYForDraw = 35;
			int maxX = 155;
			int maxY = 15;
			int xOffSet = 15;
			int yOffSet = 15;

			// Drawing area in pixels after removing the fixed margins; a 1000 x 600 panel leaves
			// 740 x 550.
			int width = panelStruct.Width - MinXForDraw - maxX;
			int height = panelStruct.Height - MinYForDraw - maxY;

			int x, y;

			decimal _scale;

			// _scale is cm per pixel, taken from whichever side is tighter. With 740 x 550 px,
			// dwidth 730 and dheight 1080: 740/860 = 0.86 exceeds 550/1080 = 0.51, so _scale =
			// 1080/550 ≈ 1.96, yOffSet = 8, y = 43 and x = 177 + 35 + 8 = 220.
			if ((decimal)width / (dwidth + 130) > (decimal)height / dheight)
			{
				_scale = dheight / height;
				yOffSet = (int)Math.Round(yOffSet / _scale);

				y = MinYForDraw + yOffSet;
				x = (int)((decimal)width / 2 - (dwidth + 25) / (_scale * 2)) + MinYForDraw + yOffSet;
			}
			else
			{
				// Width-limited case: the scale fits the width plus 130 cm into the pixels
				// available and the plan is centred vertically.
				_scale = (dwidth + 130) / width;

				yOffSet = (int)Math.Round(yOffSet / _scale);

				y = (int)((decimal)height / 2 - (dheight + 50) / (_scale * 2)) + MinXForDraw + yOffSet;
				x = MinXForDraw + yOffSet;
			}

			// Left edge of the profile: right end of the facade plus 80 cm. In the example above,
			// 220 + 371 + 40.7 gives 631.
			xOffSet = (int)(x + (int)(dwidth / _scale) + 80f / (float)_scale);

			// On cherche la maille qui contient le plus le plus grand nombre de niveaux pour les warnings pas datouche
			int iLeMax = 0;
			int jLeMax = 0;
			// Counts non-empty levels per maille; iLeMax ends as the largest count and jLeMax the
			// first maille reaching it.
			for (int i = 0; i < listeInfoMaille.Count; i++)
			{
				int cpt = 0;
				for (int j = 0; j < listeInfoMaille[i].listeNiveau.Count; j++)
				{
					if (!listeInfoMaille[i].listeNiveau[j].isVide)
					{
						cpt++;
					}
				}
				if (iLeMax < cpt)
				{
					iLeMax = cpt;
					jLeMax = i;
				}
			}

			// infoniveauProfil

			iLeMax--;

			// One profile row per row of the first maille, added top first so
			// lGraphControlProfil[k] lines up with grid row k. The row number j counts from the
			// ground and becomes the row's etageNiv. After iLeMax is decremented, rows above it
			// are empty, row iLeMax is the arrival, and row 0 the departure unless a pedestrian
			// passage is set; this treats the non-empty levels as contiguous from the ground.
			lGraphControlProfil.Clear();
			for (int j = listeInfoMaille[0].listeNiveau.Count - 1; j >= 0; j--)
			{
				int hauteur = uneStructure.structure.mailles[0].niveaux[j].cmHauteurNiveau;

				InfoNiveauProfil niveauProfil;

				// With a pedestrian passage the two lowest rows use the passage profile types; the
				// departure row is 160 wide instead of 80.
				if (cbbPassagePieton.Checked && j == 0)
				{
					niveauProfil = new InfoNiveauProfilDepartPassagePieton(160, hauteur, j, 80);
				}
				else if(cbbPassagePieton.Checked && j == 1)
				{
					niveauProfil = new InfoNiveauProfilPassagePieton(80, hauteur, j, 80);
				}
				else
				{
					niveauProfil = new InfoNiveauProfil(80, hauteur, j, 80);
				}

				

				if (j > iLeMax)
				{
					niveauProfil.isVide = true;
				}
				else if (j == iLeMax)
				{
					niveauProfil.isArrive = true;
				}
				else if (j == 0 && !cbbPassagePieton.Checked)
				{
					niveauProfil.isDepart = true;
				}
				// Console settings are taken from the fullest maille, so the profile shows that
				// maille's consoles.
				niveauProfil.isConsoleInt = uneStructure.structure.mailles[jLeMax].niveaux[j].isConsoleInt;
				niveauProfil.tailleConsoleInt = uneStructure.structure.mailles[jLeMax].niveaux[j].tailleConsoleInt;
				niveauProfil.isConsoleExt = uneStructure.structure.mailles[jLeMax].niveaux[j].isConsoleExt;
				niveauProfil.tailleConsoleExt = uneStructure.structure.mailles[jLeMax].niveaux[j].tailleConsoleExt;

				lGraphControlProfil.Add(niveauProfil);
			}


			// Pens are recreated for each layout with a width of 2 / _scale pixels, so lines keep
			// the same real thickness; at _scale 2 the maille pen is 1 px and the floor pen 8 px.
			PENS.DisposePens();
			float _pen = 1 / (0.5f * (float)_scale);

			PENS.pMaille = new Pen(Brushes.Black, _pen);

			PENS.pPlancher = new Pen(Brushes.Black, _pen * 8);
			PENS.pPlancherDepart = new Pen(Brushes.Black, _pen * 4);
			PENS.pManeton = new Pen(Brushes.Black, _pen * 3);
			PENS.pManeton = new Pen(Brushes.Black, _pen * 3);

			#endregion Dimensions

			#region Affichage

			// on crée les niveaux niveau courant par niveau courant

			int k = x;
			int largeurMaille = 0;
			// k is the left pixel of the current column and l the top of the current row; each
			// column restarts at y.
			for (int i = 0; i < listeInfoMaille.Count; i++)
			{
				int l = y;
				for (int j = 0; j < listeInfoMaille[i].listeNiveau.Count; j++)
				{
					iNiveau = listeInfoMaille[i].listeNiveau[j];

					// Neighbours are set on each level before it is used, so tNiveau reflects the
					// current grid layout.
					iNiveau.tNiveau = getNiveauVoisin(i, j);

					// Places the level's rectangle at (k, l) from its cm size and the scale.
					iNiveau.majGraph(k, l, _scale);

					lGraphControl.Add(iNiveau);

					// Advances to the next row down; after this line l is the bottom edge of the
					// current row, which the profile and anchor positions below rely on.
					l = l + iNiveau.Rectangle.Height;

					// The pixel width of the maille; k moves by it to the next column after the
					// inner loop.
					largeurMaille = iNiveau.Rectangle.Width;


					#region Niveaux Profil

					// The profile is placed while the last column is laid out, so each profile row
					// gets the same vertical position as grid row j.
					if (i == listeInfoMaille.Count - 1)
					{
						InfoNiveauProfil iNiveauProfil = (InfoNiveauProfil)lGraphControlProfil[j];
						InfoNiveauProfil niveauProfilCourant = (InfoNiveauProfil)lGraphControlProfil[j];
						iNiveauProfil.majGraph(xOffSet, l - iNiveau.Rectangle.Height, _scale);
						iNiveauProfil.isArrive = niveauProfilCourant.isArrive;
						iNiveauProfil.isDepart = niveauProfilCourant.isDepart;

						// Compares against the combo's display text. For this departure row the
						// guardrail mark spans 50 to 100 cm above the row's bottom edge.
						if (cbb_ConfigFacadier.Text == "départ avec MDS" && iNiveauProfil.isDepart == true)
						{
							iNiveauProfil.x1GC = xOffSet;
							iNiveauProfil.x2GC = (int)(xOffSet + 80f / (float)_scale);
							iNiveauProfil.y1GC = (int)(l - (50f / (float)_scale));
							iNiveauProfil.y2GC = (int)(l - (100f / (float)_scale));
						}
						else if (iNiveauProfil.isVide == false && iNiveauProfil.isDepart == false)
						{
							// Other non-empty, non-departure rows get their guardrail mark 150 to
							// 200 cm above the row bottom; the remaining rows get a zero
							// rectangle.
							iNiveauProfil.x1GC = xOffSet;
							iNiveauProfil.x2GC = (int)(xOffSet + 80f / (float)_scale);
							iNiveauProfil.y1GC = (int)(l - (150f / (float)_scale));
							iNiveauProfil.y2GC = (int)(l - (200f / (float)_scale));
						}
						else
						{
							iNiveauProfil.x1GC = 0;
							iNiveauProfil.x2GC = 0;
							iNiveauProfil.y1GC = 0;
							iNiveauProfil.y2GC = 0;
						}

						// An inside console extends left from the profile by its size and downward
						// by 0.6 of it; 80 cm at _scale 2 gives 40 px wide and 24 px tall.
						if (iNiveauProfil.isConsoleInt)
						{
							iNiveauProfil.x1Int = xOffSet;
							iNiveauProfil.x2Int = (int)(iNiveauProfil.x1Int - (iNiveauProfil.tailleConsoleInt / (float)_scale));
							iNiveauProfil.y1Int = l;
							iNiveauProfil.y2Int = (int)(l + ((iNiveauProfil.tailleConsoleInt * 0.6) / (float)_scale));
						}

						if (iNiveauProfil.isConsoleExt)
						{
							// An outside console starts at the far side of the 80 cm profile and
							// extends right by its size.
							iNiveauProfil.x1Ext = (int)(xOffSet + 80f / (float)_scale);
							iNiveauProfil.x2Ext = (int)(iNiveauProfil.x1Ext + (iNiveauProfil.tailleConsoleExt / (float)_scale));
							iNiveauProfil.y1Ext = l;
							iNiveauProfil.y2Ext = (int)(l + ((iNiveauProfil.tailleConsoleExt * 0.6) / (float)_scale));
						}

						iNiveauProfil.majAutoMaille();

						lGraphControlProfil.Add(iNiveauProfil);
					}
					#endregion Niveaux Profil

					#region Amarrages

					// Left anchor: a 20 cm square centred on the column's left edge, its top 92 cm
					// above the row bottom. It is marked as an edge anchor in the first column or
					// when the neighbour at the same row is empty.
					if (iNiveau.isAmarrageG)
					{
						if (i == 0)
						{
							iNiveau.amarGaucheBord = true;
						}
						else if (i > 0 && listeInfoMaille[i - 1].listeNiveau[j].isVide)
						{
							iNiveau.amarGaucheBord = true;
						}
						iNiveau.xAmarG = (int)(k - (10f / (float)_scale));
						iNiveau.yAmarG = (int)(l - (92f / (float)_scale));

						iNiveau.heightAmarGauche = (int)(20f / (float)_scale);
						iNiveau.widthAmarGauche = (int)(20f / (float)_scale);
					}
					if (iNiveau.isAmarrageD)
					{
						// Right anchor: same square centred on the column's right edge, marked as
						// an edge in the last column or next to an empty level.
						if (i == listeInfoMaille.Count - 1)
						{
							iNiveau.amarDroitBord = true;
						}
						else if (i < listeInfoMaille.Count - 1 && listeInfoMaille[i + 1].listeNiveau[j].isVide)
						{
							iNiveau.amarDroitBord = true;
						}
						iNiveau.xAmarD = (int)(k + (listeInfoMaille[i].listeNiveau[j].rWidth / (float)_scale) - (10f / (float)_scale));
						iNiveau.yAmarD = (int)(l - (92f / (float)_scale));

						iNiveau.heightAmarDroit = (int)(20f / (float)_scale);
						iNiveau.widthAmarDroit = (int)(20f / (float)_scale);
					}
					#endregion  Amarrages
				}

				// ecart keeps the bottom of the last column, where the wall outline starts.
				k += largeurMaille;
				ecart = l;
			}

			if (this.isFacadierAuto == true)
			{
				float p1x, p1y, p2x, p2y, p3x, p3y, p4x, p4y, p5x, p5y;

				// Model sizes are metres, so each is multiplied by 100 for cm then divided by
				// _scale. With base height 3, total 8, base width 6 at _scale 2, the outline rises
				// 150 px, goes 150 px right and 250 px up to the apex, then mirrors down.
				if (this.isFacadierAutoSimple == true || omFacadier.facadierSimple == true)
				{
					p1x = x + (omFacadier.ecartMurFacadier * 100f) / (float)_scale;
					p1y = ecart + (float)(21f / (float)_scale);

					p2x = p1x;
					p2y = p1y - (omFacadier.hauteurBase * 100f) / (float)_scale;

					p3x = p2x + ((omFacadier.largeurBase * 100f) / (float)_scale / 2);
					p3y = p2y - ((omFacadier.hauteurTotale - omFacadier.hauteurBase) * 100f) / (float)_scale;

					p4x = p3x + (omFacadier.largeurBase * 100f) / (float)_scale / 2;
					p4y = p3y + (omFacadier.hauteurTotale - omFacadier.hauteurBase) * 100f / (float)_scale;

					p5x = p4x;
					p5y = p4y + (omFacadier.hauteurBase * 100f) / (float)_scale;
				}
				else
				{
					// Asymmetric outline: the apex is largeurCoteGauche from the left, and the
					// left and right walls rise to their own base heights.
					p1x = x + (omFacadier.ecartMurFacadier * 100f) / (float)_scale;
					p1y = ecart + (float)(21f / (float)_scale);

					p2x = p1x;
					p2y = p1y - (omFacadier.hauteurBaseGauche * 100f) / (float)_scale;

					p3x = p2x + ((omFacadier.largeurCoteGauche * 100f) / (float)_scale);
					p3y = p2y - ((omFacadier.hauteurTotale - omFacadier.hauteurBaseGauche) * 100f) / (float)_scale;

					p4x = p3x + ((omFacadier.largeurBase - omFacadier.largeurCoteGauche) * 100f) / (float)_scale;
					p4y = p3y + (omFacadier.hauteurTotale - omFacadier.hauteurBaseDroite) * 100f / (float)_scale;

					p5x = p4x;
					p5y = p4y + (omFacadier.hauteurBaseDroite * 100f) / (float)_scale;
				}
				Mur2D mur = new Mur2D(p1x, p1y, p2x, p2y, p3x, p3y, p4x, p4y, p5x, p5y);

				IDraw.Add(mur);
			}

			#endregion Affichage

			// on met a jour les maille

			majMaille();
			// Places labels and plus boxes at the top margin from the freshly laid out rectangles.
			updateControlWidth(maxY);

			// Passes the plan height in metres less 1.5 m; 1050 cm gives 9.0.
			omFacadier.departConfigFacadier.calculSR_Apres_select(Convert.ToSingle((hauteurTotale - 150) / 100m));

			// Readout length is the total width in metres; height is the plan height less 2.5 m
			// plus the bottom floor height, e.g. 1050 cm gives 8.0 plus that value.
			majLl(Convert.ToSingle(largeurTotale / 100m), Convert.ToSingle(Convert.ToSingle((hauteurTotale - 250) / 100m) + omFacadier.departConfigFacadier.hauteurPlancherBas));

			panelStruct.ResumeLayout();
			// Forces the repaint that runs panelStruct_Paint over the new lists.
			panelStruct.Refresh();
		}


		private void addWidthControls(int index, int value)
		{
			// Counts the maille before inserting it, so the first maille loaded passes 1.
			nMaille++;
			insertWidthLabelMaille(index, value, nMaille);
		}

		/// <summary>
		/// Returns the index of the maille having a non-empty level at the largest grid row index;
		/// with strict comparison the leftmost wins ties, and 0 is returned when no maille has one
		/// below the top row.
		/// </summary>
		private int MaillePlusHaute()
		{
			int MaillePlusHaute = 0;
			int mailleLePlusHaute = 0;
			for (int i = 0; i < listeInfoMaille.Count; i++)
			{
				for (int j = 0; j < listeInfoMaille[i].listeNiveau.Count; j++)
				{
					if (!listeInfoMaille[i].listeNiveau[j].isVide)
					{
						if (j > MaillePlusHaute)
						{
							MaillePlusHaute = j;
							mailleLePlusHaute = i;
						}
					}
				}
			}
			return mailleLePlusHaute;
		}

		/// <summary>
		/// Builds the face levels of maille pos from the saved structure, reading levels from the
		/// top saved index down to 0 and inserting each at count-(j+1), so the grid list ends top
		/// first. listeInfoMaille[pos] must already exist.
		/// </summary>
		private void insertHeightControlMaille(int pos, int m)
		{
			try
			{
				m++;
				int count = uneStructure.structure.mailles[pos].niveaux.Count;

				// Alternates for each level, starting true at the top level.
				bool gauche_droite = true;

				for (int j = count - 1; j >= 0; j--)
				{
					bool is_first = j == 0;

					bool isArrive;
					// The saved level's runtime type decides the flags: a top level is the
					// arrival, an empty level is empty.
					if (uneStructure.structure.mailles[pos].niveaux[j] is NiveauFacadierHaut)
					{
						isArrive = true;
					}
					else
					{
						isArrive = false;
					}

					bool isVide;
					if (uneStructure.structure.mailles[pos].niveaux[j] is NiveauFacadierVide)
					{
						isVide = true;
					}
					else
					{
						isVide = false;
					}

					bool isAcces = uneStructure.structure.mailles[pos].niveaux[j].isAcces;

					int width = uneStructure.structure.mailles[pos].cmLongeurMaille;
					int height = uneStructure.structure.mailles[pos].niveaux[j].cmHauteurNiveau;

					InfoNiveauFace iNiveauFace;

					// With a pedestrian passage, saved level 0 becomes a 300 cm passage departure
					// and level 1 the passage level.
					if (cbbPassagePieton.Checked && j == 0)
					{
						iNiveauFace = new InfoNiveauFaceDepartPassagePieton(width, height, j, listeInfoMaille[pos], 80.0F);
						iNiveauFace.cmDimension = 300;
					}
					else if (cbbPassagePieton.Checked && j == 1)
					{
						iNiveauFace = new InfoNiveauFacePassagePieton(width, height, j, listeInfoMaille[pos], 80.0F);
						iNiveauFace.cmDimension = 200;
					}
					else
					{
						iNiveauFace = new InfoNiveauFace(width, height, j, listeInfoMaille[pos], 80.0F);
						iNiveauFace.cmDimension = 200;
					}

					
					
					iNiveauFace.isGaucheDroiteAcces = gauche_droite;
					gauche_droite = !gauche_droite;

					iNiveauFace.isDepart = is_first;
					iNiveauFace.isArrive = isArrive;
					iNiveauFace.configFacadier = uneStructure.structure.mailles[pos].niveaux[j].configFacadier;
					iNiveauFace.typeGC = cbb_GardeCorps.SelectedValue.ToString();
					iNiveauFace.gcInt = uneStructure.structure.mailles[pos].niveaux[j].gcInt;

					if (iNiveauFace is InfoNiveauFaceDepartPassagePieton)
					{
						iNiveauFace.isAcces = false;
					}
					else
					{
						iNiveauFace.isAcces = isAcces;
					}

					iNiveauFace.isAcces = isAcces;

					iNiveauFace.isAmarrageG = uneStructure.structure.mailles[pos].niveaux[j].isAmarrageG;
					iNiveauFace.isAmarrageD = uneStructure.structure.mailles[pos].niveaux[j].isAmarrage;

					iNiveauFace.isConsoleInt = uneStructure.structure.mailles[pos].niveaux[j].isConsoleInt;
					iNiveauFace.tailleConsoleInt = uneStructure.structure.mailles[pos].niveaux[j].tailleConsoleInt;
					iNiveauFace.isConsoleExt = uneStructure.structure.mailles[pos].niveaux[j].isConsoleExt;
					iNiveauFace.tailleConsoleExt = uneStructure.structure.mailles[pos].niveaux[j].tailleConsoleExt;

					iNiveauFace.isDiagInverse = uneStructure.structure.mailles[pos].niveaux[j].isDiagInverse;

					ConfigurationFacadier config = (ConfigurationFacadier)cbb_ConfigFacadier.SelectedItem;
					bool isContrePale = this.rb_ContrevPalee.Checked;

					// Diagonal rules, first match wins: empty levels just get the empty flag,
					// arrivals get no diagonal, and passage departures get one on even mailles
					// only.
					if (isVide)
					{
						iNiveauFace.isVide = true;
					}
					else if (isArrive)
					{
						iNiveauFace.isDiag = false;
					}
					else if (iNiveauFace is InfoNiveauFaceDepartPassagePieton)
					{
						if (pos % 2 == 0)
						{
							iNiveauFace.isDiag = true;
							// Inverted on the right half: with 5 mailles the limit is 2.5, so
							// mailles 0 and 2 keep the normal direction and maille 4 is inverted.
							if(uneStructure.structure.mailles.Count / 2f > pos)
							{
								iNiveauFace.isDiagInverse = false;
							}
							else
							{
								iNiveauFace.isDiagInverse = true;
							}
							
						}
						else
						{
							iNiveauFace.isDiag = false;
						}
					}
					else
					{
						// & binds tighter than ||, so this is the level's own flag, or the
						// maille's flag when the configuration is GCDouble or lisseSousLisse and
						// bracing is per bay.
						if (uneStructure.structure.mailles[pos].niveaux[j].isDiag || (uneStructure.structure.mailles[pos].isDiag && (config.idConfig == "GCDouble" || config.idConfig == "lisseSousLisse")) & isContrePale)
						{
							iNiveauFace.isDiag = true;
						}

						// Departure levels under departMDS never get a diagonal, whatever the
						// rules above gave.
						if (iNiveauFace.isDepart && iNiveauFace.configFacadier.idConfig == "departMDS")
						{
							iNiveauFace.isDiag = false;
						}
					}

					listeInfoMaille[pos].listeNiveau.Insert(count - (j + 1), iNiveauFace);
				}
				
				// Each row takes the access flag of the row above it and the top row is cleared;
				// saveListe shifts the saved levels the opposite way, so the two must stay paired.
				for (int j = listeInfoMaille[pos].listeNiveau.Count() - 1; j > 0; j--)
				{
					listeInfoMaille[pos].listeNiveau[j].isAcces = listeInfoMaille[pos].listeNiveau[j - 1].isAcces;
				}
				listeInfoMaille[pos].listeNiveau[0].isAcces = false;
			}
			catch (Exception e)
			{
				throw e;
			}
		}

		/// <summary>
		/// Creates the InfoMaille and its label, inserts it in the grid, adds one plus box, copies
		/// the maille's diagonal flag from the model at the same index, builds its levels, then
		/// attaches the label and its minus box to the panel.
		/// </summary>
		private void insertWidthLabelMaille(int index, int value, int n)
		{
			InfoMaille newInfoMaille = new InfoMaille(value);

			Control labelMaille = newInfoMaille.createLabelMaille();
			labelMaille.Click += labelMailleWidth_Click;

			listeInfoMaille.Insert(index, newInfoMaille);

			// Each maille adds one plus box at the end; updateControlWidth then positions box i at
			// maille i.
			insertWidthPbMore(widthPbMore.Count);//add more button at the end
			listeInfoMaille[index].isDiag = omFacadier.structure.mailles[index].isDiag;

			// Needs the new InfoMaille already in listeInfoMaille, since the levels are inserted
			// into listeInfoMaille[index].
			insertHeightControlMaille(index, n);

			panelStruct.Controls.Add(labelMaille);

			Control pbLess = iStructureFacadier.createPictureBoxLess(newInfoMaille);
			pbLess.Click += new EventHandler(bt_lessPanelWidth_Click);
			labelMaille.Controls.Add(pbLess);
		}

		/// <summary>
		/// The last remaining maille cannot be removed; the minus box's Tag holds its InfoMaille.
		/// </summary>
		private void bt_lessPanelWidth_Click(object sender, EventArgs e)
		{
			if (listeInfoMaille.Count <= 1)
				return;
			int index = listeInfoMaille.IndexOf((InfoMaille)((Control)sender).Tag);
			if (index >= 0)
			{
				verifiedRmWidthControls(index);
			}
		}

		private void verifiedRmWidthControls(int index)
		{
			rmWidthControls(index);
		}

		/// <summary>
		/// Removes maille index and one plus box from the panel, then redraws with saving, so the
		/// model loses that maille as well.
		/// </summary>
		private void rmWidthControls(int index)
		{
			if (listeInfoMaille.Count <= 1)
				return;
			InfoMaille tempoInfoMaille = listeInfoMaille[index];

			for (int i = 0; i < listeInfoMaille[index].listeNiveau.Count; i++)
				listeInfoMaille[index].listeNiveau.RemoveAt(i);

			tempoInfoMaille.rmControlMaille();

			listeInfoMaille.Remove(tempoInfoMaille);

			Control tempoControl = widthPbMore.Last();

			panelStruct.Controls.Remove(tempoControl);
			widthPbMore.Remove(tempoControl);
			tempoControl.Dispose();

			reafficherPlan(true);
		}

		/// <summary>
		/// Both mouse buttons open the size menu for the clicked maille.
		/// </summary>
		private void labelMailleWidth_Click(object sender, EventArgs e)
		{
			InfoMaille mot = (InfoMaille)((Control)sender).Tag;

			if (((MouseEventArgs)e).Button == MouseButtons.Left)
			{
				showContextMenuDimensionWidth(mot);
			}

			if (((MouseEventArgs)e).Button == MouseButtons.Right)
			{
				showContextMenuDimensionWidth(mot);
			}

		}

		/// <summary>
		/// The Tag holds metres; 2.5 becomes 250 cm. The redraw saves the new width into the model.
		/// </summary>
		private void dimensionToolStripMenuItem_Click(object sender, EventArgs e)
		{
			float dim = (float)((ToolStripMenuItem)sender).Tag;
			currentRangee.cmDimension = (int)(dim * 100);

			reafficherPlan(true);
		}

		/// <summary>
		/// Limits the size items to a 35 to 300 cm range before showing the menu at the mouse.
		/// </summary>
		private void showContextMenuDimensionWidth(InfoMaille iRangee)
		{
			if (listeInfoMaille.IndexOf(iRangee) < 0)
				return;
			int dim1 = 35;
			int dim2 = 300;
			bool isUserDim = true;
			majContextMenuDimension(iRangee.cmDimension, dim1, dim2, isUserDim);

			// The menu shows without blocking, so currentRangee is set before any item click is
			// handled.
			contextMenuStripRangee.Show(Control.MousePosition.X, Control.MousePosition.Y);
			currentRangee = iRangee;
			currentRangeeIsWidth = true;
		}

		/// <summary>
		/// Returns true for every index.
		/// </summary>
		private bool isTecWidth(int index)
		{
			bool isTecIndex = true;
			return isTecIndex;
		}

		private void insertWidthPbMore(int index)
		{
			Control pbMore = iStructureFacadier.createPictureBoxMore();
			pbMore.Click += bt_morePanelWidth_Click;
			widthPbMore.Insert(index, pbMore);
			panelStruct.Controls.Add(pbMore);
		}

		/// <summary>
		/// The plus box's position is the insertion index. The new width defaults to 250 cm; in
		/// front it copies the first maille, at the end the last one, between two mailles the right
		/// one only when both widths match. With mailles of 250 and 200, the middle box gives 250
		/// and the end box 200.
		/// </summary>
		private void bt_morePanelWidth_Click(object sender, EventArgs e)
		{
			int index = widthPbMore.IndexOf((Control)sender);
			int dimLargeur = 0;
			List<InfoNiveauFace> listeNiveauFace = new List<InfoNiveauFace>();
			if (index < 0)
				return;
			dimLargeur = 250;
			if (index == 0)
			{
				dimLargeur = listeInfoMaille[index].cmDimension;
				listeNiveauFace = listeInfoMaille[index].listeNiveau;
			}
			else if (index <= (listeInfoMaille.Count - 1))
			{
				int cmDim1 = listeInfoMaille[index - 1].cmDimension;
				int cmDim2 = listeInfoMaille[index].cmDimension;

				listeNiveauFace = listeInfoMaille[index].listeNiveau;
				if (cmDim1 == cmDim2)
				{
					dimLargeur = cmDim2;
				}
			}
			else if (index == listeInfoMaille.Count)
			{
				dimLargeur = listeInfoMaille[index - 1].cmDimension;
				listeNiveauFace = listeInfoMaille[index - 1].listeNiveau;
			}
			InfoMaille tempoInfoMaille = new InfoMaille(dimLargeur);
			// Assigning a List shares the same object, so the new maille uses its neighbour's
			// levels until saveListe rebuilds the structure.
			tempoInfoMaille.listeNiveau = listeNiveauFace;
			listeInfoMaille.Insert(index, tempoInfoMaille);


			reafficherPlan(true);
		}

		/// <summary>
		/// Scaffold size adds 1 m to the height; working size adds 2 m to the height and 1 m to the
		/// length. Length 7.0 and height 8.5 give 7.0 x 9.5 = 66.5 m² and 8.0 x 10.5 = 84.0 m².
		/// </summary>
		public void majLl(float longueur, float hauteur)
		{

			double longueurEchafau = Math.Round(longueur, 1);
			double hauteurEchafau = Math.Round(hauteur + 1, 1);
			double surfaceEchafau = Math.Round(longueurEchafau * hauteurEchafau, 1);
			double hauteurTravail = Math.Round(hauteur + 2, 1);
			double longueurTravail = Math.Round(longueur + 1, 1);
			double surfaceTravail = Math.Round(hauteurTravail * longueurTravail, 1);

			lb_LongueurEchafau.Text = longueurEchafau.ToString() + " m";
			lb_HauteurEchafau.Text = hauteurEchafau.ToString() + " m";
			lb_LongueurTravail.Text = longueurTravail.ToString() + " m";
			lb_HauteurTravail.Text = hauteurTravail.ToString() + " m";
			lb_surfaceEchafau.Text = surfaceEchafau.ToString() + " m" + "²";
			lb_SurfaceTravail.Text = surfaceTravail.ToString() + " m" + "²";
		}

		/// <summary>
		/// Centres each width label over its maille's top row and puts plus box i on the maille's
		/// left edge; after the last maille a new box is added on the right edge. Relies on one box
		/// already existing per maille.
		/// </summary>
		private void updateControlWidth(int y)
		{
			for (int i = 0; i < listeInfoMaille.Count; i++)
			{
				if (listeInfoMaille.Count > 0)
				{
					Rectangle niveauPremier = listeInfoMaille[i].listeNiveau[0].Rectangle;

					int middleX = niveauPremier.Left + niveauPremier.Width / 2;
					listeInfoMaille[i].labelMaille.Left = middleX - listeInfoMaille[i].labelMaille.Width / 2;
					listeInfoMaille[i].labelMaille.Top = y;

					// pb et pbLess
					widthPbMore[i].Location = new Point(niveauPremier.Left - widthPbMore[i].Width / 2, y);

					// si last
					if (i == listeInfoMaille.Count - 1)
					{
						insertWidthPbMore(i + 1);
						widthPbMore[i + 1].Location = new Point(niveauPremier.Right - widthPbMore[i].Width / 2, y);
					}
				}
			}
		}

		/// <summary>
		/// Visits every level of every maille in one loop: j runs down a maille, then resets to 0
		/// as i moves on. A maille with no levels ends the walk early.
		/// </summary>
		private void majMaille()
		{

			int i = 0;
			int j = 0;

			while (i < listeInfoMaille.Count && j < listeInfoMaille[i].listeNiveau.Count)
			{
				listeInfoMaille[i].listeNiveau[j].majAutoMaille();

				if (j < listeInfoMaille[i].listeNiveau.Count - 1)
					j++;
				else
				{
					j = 0;
					i++;
				}
			}
		}

		/// <summary>
		/// Visibility uses integer division, so 35 and 300 become 0 and 3, leaving items from 0 to
		/// 3 m visible.
		/// </summary>
		private void majContextMenuDimension(int cmDim, int cmDim1, int cmDim2, bool isUserDim)
		{
			for (int i = 0; i < contextMenuDimension.Count; i++)
			{
				float tag = (float)contextMenuDimension[i].Tag;
				if (tag == cmDim)
				{
					contextMenuDimension[i].Font = new System.Drawing.Font(contextMenuDimension[i].Font, FontStyle.Bold);
				}
				else
				{
					contextMenuDimension[i].Font = new System.Drawing.Font(contextMenuDimension[i].Font, FontStyle.Regular);
				}

				if (tag >= cmDim1 / 100 && tag <= cmDim2 / 100)
				{
					contextMenuDimension[i].Visible = true;
				}
				else
				{
					contextMenuDimension[i].Visible = false;
				}
			}
		}

		/// <summary>
		/// Counts whole 2 m levels between the base height (0.1 m plus wedge, jack and departure
		/// heights, plus 1 m with a pedestrian passage) and the facade height. Facade 10 with a
		/// 0.95 base gives 9.05 / 2 = 4.5, truncated to 4. Callers fall back to HauteurFacade / 2
		/// when it is 0.
		/// </summary>
		private Dictionary<string, int> nbNiv()
		{
			int nbNiv = 0;

			float hauteurMax = omFacadier.HauteurFacade;
			float hauteurMin = 0.1f + omFacadier.departConfigFacadier.Cale.hauteur + omFacadier.departConfigFacadier.Verin.hauteur + omFacadier.departConfigFacadier.hauteurDepartFacade;

			if (cbbPassagePieton.Checked)
			{
				hauteurMin += 1;
			}

			nbNiv = (int)Math.Truncate((double)((hauteurMax - hauteurMin) / 2));

			Dictionary<string, int> dico = new Dictionary<string, int>
				{
					{ "nbNiv", nbNiv },
				};

			return dico;
		}

		/// <summary>
		/// Restarts the 1 s timer on each change, so it fires only once typing pauses.
		/// </summary>
		private void userDimToolStripMenuItem_TextChanged(object sender, EventArgs e)
		{
			timerUserDim.Stop();
			timerUserDim.Start();
		}

		/// <summary>
		/// Event handlers are detached while DataSource is set and reattached after, so binding
		/// does not trigger redraws before the grid exists.
		/// </summary>
		protected void InitialisationComboBox()
		{
			// Les acticones sur les mailles

			BindingSource bsLongueurMaille = new BindingSource();
			// Items are listed from the last size to the first, shown in metres with the cm value
			// as Value; index 1 selects the second item.
			for (int j = InfoStructureFacadier.mMaillesSizes.Length - 1; j >= 0; j--)
			{
				bsLongueurMaille.Add(new KeyValuePair<string, int>(InfoStructureFacadier.mMaillesSizes[j] + " m", InfoStructureFacadier.cmMaillesSizes[j]));
			}


			cbb_LargeurMaille.DataSource = bsLongueurMaille;
			cbb_LargeurMaille.DisplayMember = "Key";
			cbb_LargeurMaille.ValueMember = "Value";

			cbb_LargeurMaille.SelectedIndex = 1;

			BindingSource bsDiagonales = new BindingSource();
			bsDiagonales.Add(new KeyValuePair<string, string>("Ext.", "ext"));
			bsDiagonales.Add(new KeyValuePair<string, string>("Ext./Int.", "extInt"));


			cbb_Diagonales.DataSource = bsDiagonales;
			cbb_Diagonales.DisplayMember = "Key";
			cbb_Diagonales.ValueMember = "Value";


			BindingSource bsPlanchers = new BindingSource();
			bsPlanchers.Add(new KeyValuePair<string, string>("Alu/Bois 725", "mixte"));
			bsPlanchers.Add(new KeyValuePair<string, string>("Alu/Bois 2x362", "double"));
			bsPlanchers.Add(new KeyValuePair<string, string>("Acier 2x362", "acier"));

			cbb_NiveauPlancher.DataSource = bsPlanchers;
			cbb_NiveauPlancher.DisplayMember = "Key";
			cbb_NiveauPlancher.ValueMember = "Value";

			BindingSource bsGC = new BindingSource();
			bsGC.Add(new KeyValuePair<string, string>("Ext.", "ext"));
			bsGC.Add(new KeyValuePair<string, string>("Ext./Int.", "extInt"));

			cbb_GardeCorps.SelectedValueChanged -= new EventHandler(cbb_GardeCorps_SelectedValueChanged);
			cbb_GardeCorps.DataSource = bsGC;
			cbb_GardeCorps.DisplayMember = "Key";
			cbb_GardeCorps.ValueMember = "Value";
			cbb_GardeCorps.SelectedValueChanged += cbb_GardeCorps_SelectedValueChanged;

			cbb_ConfigFacadier.SelectedValueChanged -= new EventHandler(cbb_ConfigFacadier_SelectedValueChanged);
			cbb_ConfigFacadier.DataSource = omFacadier.listeConfigF;
			cbb_ConfigFacadier.DisplayMember = "labelConfig";
			cbb_ConfigFacadier.ValueMember = "idConfig";
			cbb_ConfigFacadier.SelectedValueChanged += new EventHandler(cbb_ConfigFacadier_SelectedValueChanged);


			cbb_Verin.SelectedValueChanged -= new EventHandler(onCbbVerinCaleChanged);
			cbb_Verin.DataSource = omFacadier.departConfigFacadier.listeVerin;
			cbb_Verin.DisplayMember = "nom_code";
			cbb_Verin.ValueMember = "idp";
			cbb_Verin.SelectedValueChanged += new EventHandler(onCbbVerinCaleChanged);

			cbb_Cale.SelectedValueChanged -= new EventHandler(onCbbVerinCaleChanged);
			cbb_Cale.DataSource = omFacadier.departConfigFacadier.listeCale;
			cbb_Cale.DisplayMember = "nom_code";
			cbb_Cale.ValueMember = "idp";
			cbb_Cale.SelectedValueChanged += new EventHandler(onCbbVerinCaleChanged);

			// The bache ids "aucun", "aDeterminer", "nonBache" and "bache" are the values the
			// anchoring switches and checks compare against.
			cbb_AmarrageBache.SelectedIndexChanged -= new EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
			List<TypeBache> listTypeBache = new List<TypeBache>();
			List<TypeRaccord> listTypeRaccord = new List<TypeRaccord>();
			listTypeBache.Add(new TypeBache("aucun", maRM.GetString("Aucun"), 0));
			listTypeBache.Add(new TypeBache("aDeterminer", maRM.GetString("ADeterminer"), 0));
			listTypeBache.Add(new TypeBache("nonBache", maRM.GetString("EchafNonBach"), 4));
			listTypeBache.Add(new TypeBache("bache", maRM.GetString("EchafBach"), 2));
			listTypeRaccord.Add(new TypeRaccord("raccord1", maRM.GetString("Raccord1"), "018510-8"));
			listTypeRaccord.Add(new TypeRaccord("raccord2", maRM.GetString("Raccord2"), "190049-7"));

			cbb_AmarrageBache.DataSource = listTypeBache;
			cbb_AmarrageBache.DisplayMember = "nomp";
			cbb_AmarrageBache.ValueMember = "idp";
			cbb_AmarrageRaccord.DataSource = listTypeRaccord;
			cbb_AmarrageRaccord.DisplayMember = "nomp";
			cbb_AmarrageRaccord.ValueMember = "idp";

			cbb_AmarrageBache.SelectedIndexChanged += new EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
		}

		/// <summary>
		/// Copies the model into the controls with their handlers detached, so none of these
		/// assignments triggers a redraw or save.
		/// </summary>
		protected void InitValue()
		{
			textBoxHauteur.TextChanged -= new EventHandler(textBoxHauteur_TextChanged);
			textBoxHauteur.Text = omFacadier.HauteurFacade.ToString();
			textBoxHauteur.TextChanged += new EventHandler(textBoxHauteur_TextChanged);

			cbb_ConfigFacadier.SelectedValueChanged -= new EventHandler(cbb_ConfigFacadier_SelectedValueChanged);
			Noemi.Metier.Facadier.ConfigurationFacadier configF = omFacadier.configFacadier;
			cbb_ConfigFacadier.SelectedValue = configF.idConfig;
			cbb_ConfigFacadier.SelectedItem = configF;
			cbb_ConfigFacadier.SelectedValueChanged += new EventHandler(cbb_ConfigFacadier_SelectedValueChanged);

			cbb_GardeCorps.SelectedValueChanged -= new EventHandler(cbb_GardeCorps_SelectedValueChanged);
			cbb_GardeCorps.SelectedValue = omFacadier.typeGC;
			cbb_GardeCorps.SelectedValueChanged += new EventHandler(cbb_GardeCorps_SelectedValueChanged);

			// The only handler on this combo does nothing, so it is set without detaching.
			cbb_Diagonales.SelectedValue = omFacadier.typeDiag;

			cbb_Cale.SelectedValueChanged -= new EventHandler(onCbbVerinCaleChanged);
			cbb_Verin.SelectedValueChanged -= new EventHandler(onCbbVerinCaleChanged);
			cbb_Cale.SelectedValue = omFacadier.departConfigFacadier.Cale.idp;
			cbb_Verin.SelectedValue = omFacadier.departConfigFacadier.Verin.idp;
			cbb_Cale.SelectedValueChanged += new EventHandler(onCbbVerinCaleChanged);
			cbb_Verin.SelectedValueChanged += new EventHandler(onCbbVerinCaleChanged);

			lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");
			num_NbEchaf.Value = omFacadier.NbStructures;
			cbbRetraitCadreTete.Checked = omFacadier.retirerCadreTete;

			cbb_NiveauPlancher.SelectedValue = omFacadier.typePlancher;

			nup_LongPasDiago.ValueChanged -= new EventHandler(nup_LongPasDiago_ValueChanged);
			nup_LongPasMont.ValueChanged -= new EventHandler(nup_LongPasDiago_ValueChanged);

			// Only rb_ContrevPalee carries a handler; its partner is set alongside to keep the
			// pair consistent.
			rb_ContrevPalee.CheckedChanged -= new EventHandler(onCbbVerinCaleChanged);
			rb_ContrevPalee.Checked = omFacadier.isDiagContrePale;
			rb_DEnsemble.Checked = !omFacadier.isDiagContrePale;
			nup_LongPasDiago.Value = omFacadier.pasDiagoEnsemble;
			nup_LongPasMont.Value = omFacadier.pasMonteeEnsemble;
			rb_ContrevPalee.CheckedChanged += new EventHandler(onCbbVerinCaleChanged);

			nup_LongPasMont.ValueChanged += new EventHandler(nup_LongPasDiago_ValueChanged);
			nup_LongPasDiago.ValueChanged += new EventHandler(nup_LongPasDiago_ValueChanged);

			//UpDown amrrage
			cbb_AmarrageBache.SelectedIndexChanged -= new EventHandler(cbb_AmarrageBache_SelectedIndexChanged);
			cbb_AmarrageBache.SelectedValue = omFacadier.amarrage.typeBache.idp;
			cbb_AmarrageRaccord.SelectedValue = omFacadier.amarrage.typeRaccord.idp;
			num_amarrage.Value = omFacadier.amarrage.numAmarrageChoix;
			cbb_AmarrageBache.SelectedIndexChanged += new EventHandler(cbb_AmarrageBache_SelectedIndexChanged);

			// The checkbox reacts to Click, which setting Checked does not raise, so no redraw
			// happens here.
			cbbPassagePieton.Checked = omFacadier.isPassagePieton;
		}

		private void cbb_LargeurMaille_SelectedValueChanged(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// Applies the height only from 2.31 m, or 5.31 m with a pedestrian passage; lower values
		/// stay in the box without changing the model. "3,5" and "3.5" both parse as 3.5.
		/// </summary>
		private void textBoxHauteur_TextChanged(object sender, EventArgs e)
		{
			isFacadierAuto = false;
			if (textBoxHauteur.Text != "")
			{
				float hauteurR = (float)Convert.ToDecimal(textBoxHauteur.Text.Replace(".", Separateur).Replace(",", Separateur));
				if (hauteurR >= 2.31 && !cbbPassagePieton.Checked)
				{
					omFacadier.HauteurFacade = hauteurR;
					reafficherPlan(true);
				}
				else if (hauteurR >= 5.31 && cbbPassagePieton.Checked)
				{
					omFacadier.HauteurFacade = hauteurR;
					reafficherPlan(true);
				}
			}
		}

		/// <summary>
		/// Order matters: anchors are applied to the current model, the grid is saved into it, the
		/// grid is disposed, then rebuilt from the model. Pass false after code that has just
		/// written omFacadier.structure itself, since saving would overwrite it with the old grid.
		/// </summary>
		public void reafficherPlan(bool saveListe)
		{
			ajoutAmarrages3D();
			if (saveListe)
				this.saveListe();
			removeAllPan();
			ChargementStructure();

			updateMenu();
		}

		/// <summary>
		/// "bache" adds anchors with 4 and "nonBache" with 8; the other choices add none. saveListe
		/// repeats this on the structure it rebuilds.
		/// </summary>
		public void ajoutAmarrages3D()
		{
			TypeBache typeBache = (TypeBache)cbb_AmarrageBache.SelectedItem;
			if (typeBache != null)
			{
				switch (typeBache.idp)
				{
					case "bache":
						int AmarrageySelectBache = 4;
						omFacadier.ajouterAmarrage(AmarrageySelectBache);
						break;

					case "nonBache":
						int AmarrageySelectNonBache = 8;
						omFacadier.ajouterAmarrage(AmarrageySelectNonBache);
						break;

					case "aDeterminer":
						break;

					case "aucun":
						break;
				}
			}
		}

		/// <summary>
		/// Per-maille diagonals can only be toggled for GCDouble or lisseSousLisse with per-bay
		/// bracing.
		/// </summary>
		private void updateMenu()
		{
			ConfigurationFacadier config = (ConfigurationFacadier)cbb_ConfigFacadier.SelectedItem;
			bool isContrePale = this.rb_ContrevPalee.Checked;
			if ((config.idConfig == "GCDouble" || config.idConfig == "lisseSousLisse") & isContrePale)
			{
				this.diagonalesToolStripMenuItem.Visible = true;
			}
			else
			{
				this.diagonalesToolStripMenuItem.Visible = false;
			}
		}

		// on sauvegarde la liste des rangees
		public void saveListe()
		{
			// Builds a new StructureFacadier from the grid and replaces omFacadier.structure, then
			// adds diagonals and anchors to it.
			isFacadierAuto = false;

			#region Niveaux

			Dictionary<string, int> dicoNbNiv = nbNiv();

			// Level count from nbNiv, or the facade height divided by 2 (truncated) when nbNiv
			// gives 0; 9 m gives 4.
			int nbNivFacade = (int)omFacadier.HauteurFacade / 2;



			if (dicoNbNiv != null)
				if (dicoNbNiv["nbNiv"] != 0)
					nbNivFacade = dicoNbNiv["nbNiv"];

			StructureFacadier structureFacade = new StructureFacadier();

			ConfigurationFacadier config = (ConfigurationFacadier)cbb_ConfigFacadier.SelectedItem;

			// creation de toutes les rangees
			for (int i = 0; i < listeInfoMaille.Count; i++)
			{
				// Three parallel mailles per column: main levels, inside consoles and outside
				// consoles; every step adds one entry to each so they stay aligned level for
				// level.
				StructureMaille uneStructureMaille = new StructureMaille();
				StructureMaille uneStructureMailleInt = new StructureMaille();
				StructureMaille uneStructureMailleExt = new StructureMaille();

				uneStructureMaille.cmLongeurMaille = listeInfoMaille[i].cmDimension;
				uneStructureMailleInt.cmLongeurMaille = listeInfoMaille[i].cmDimension;
				uneStructureMailleExt.cmLongeurMaille = listeInfoMaille[i].cmDimension;

				uneStructureMaille.isTour = true;
				uneStructureMailleInt.isTour = true;
				uneStructureMailleExt.isTour = true;

				bool uneStructureMailleIsDiag;
				ConfigurationFacadier uneConfigurationFacadier = (ConfigurationFacadier)cbb_ConfigFacadier.SelectedItem;
				bool isContrePale = this.rb_ContrevPalee.Checked;
				if (isContrePale && (uneConfigurationFacadier.idConfig == "GCDouble" || uneConfigurationFacadier.idConfig == "lisseSousLisse"))
				{
					uneStructureMailleIsDiag = listeInfoMaille[i].isDiag;
				}
				else
				{
					uneStructureMailleIsDiag = false;
				}

				bool uneStructureMailleIsAcces = listeInfoMaille[i].isAcces;
				isArrive = false;

				// Grid rows are read top first and each is prepended, so the structure ends ground
				// first. A grid of nbNivFacade + 1 rows leaves out its ground row, which is
				// rebuilt below as the departure level; a shorter grid is padded with intermediate
				// levels, which land just above the departure.
				for (int j = 0; j < nbNivFacade; j++)
				{
					if (i < listeInfoMaille.Count && j < listeInfoMaille[i].listeNiveau.Count)
					{
						#region Cas général
						if (listeInfoMaille[i].listeNiveau[j] is InfoNiveauFacePassagePieton)
						{
							uneStructureMaille.niveaux.AddFirst(createNiveauBasPassagePieton(listeInfoMaille[i].cmDimension, listeInfoMaille[i].listeNiveau[j].isAcces, listeInfoMaille[i].listeNiveau[j].isConsoleInt, listeInfoMaille[i].listeNiveau[j].tailleConsoleInt, config));
						}
						else
						{
							uneStructureMaille.niveaux.AddFirst(createNiveau(listeInfoMaille[i].listeNiveau[j], config));
						}
						// Index 0 is the level just prepended.
						uneStructureMaille.niveaux[0].gcInt = listeInfoMaille[i].listeNiveau[j].gcInt;

						// console interieure
						if (listeInfoMaille[i].listeNiveau[j].isConsoleInt)
						{
							// The console level is tied to the main level just added and to the
							// chosen floor type.
							NiveauConsole nc = new NiveauConsole(listeInfoMaille[i].listeNiveau[j].tailleConsoleInt, uneStructureMaille.cmLongeurMaille, uneStructureMaille.niveaux[0], cbb_NiveauPlancher.SelectedValue.ToString());
							uneStructureMailleInt.niveaux.AddFirst(nc);
							uneStructureMailleInt.niveaux[0].configFacadier = config;
						}
						else
						{
							uneStructureMailleInt.niveaux.AddFirst(new NiveauFacadierVide());
							uneStructureMailleInt.niveaux[0].configFacadier = config;
						}

						// console exterieure
						if (listeInfoMaille[i].listeNiveau[j].isConsoleExt)
						{
							uneStructureMailleExt.niveaux.AddFirst(new NiveauConsole(listeInfoMaille[i].listeNiveau[j].tailleConsoleExt, uneStructureMaille.cmLongeurMaille, uneStructureMaille.niveaux[0], cbb_NiveauPlancher.SelectedValue.ToString()));
							uneStructureMailleExt.niveaux[0].configFacadier = config;
						}
						else
						{
							uneStructureMailleExt.niveaux.AddFirst(new NiveauFacadierVide());
							uneStructureMailleExt.niveaux[0].configFacadier = config;
						}

						#endregion Cas général
					}
					else if (i >= listeInfoMaille.Count || j >= listeInfoMaille[i].listeNiveau.Count || isArrive == true)
					{
						#region Fin du facadier  

						//Ajout des niveaux
						uneStructureMaille.niveaux.AddFirst(createNiveauIntermediaire(listeInfoMaille[i].cmDimension, listeInfoMaille[i].isAcces, config));
						if (j >= listeInfoMaille[i].listeNiveau.Count)
						{
							// niveaux[1] is the level prepended just before, i.e. the one above,
							// so padding levels inherit its access.
							uneStructureMaille.niveaux[0].isAcces = uneStructureMaille.niveaux[1].isAcces;
							uneStructureMailleInt.niveaux.AddFirst(new NiveauFacadierVide());
							uneStructureMailleInt.niveaux[0].configFacadier = config;
							uneStructureMailleExt.niveaux.AddFirst(new NiveauFacadierVide());
							uneStructureMailleExt.niveaux[0].configFacadier = config;
						}

						#endregion Fin du facadier 
					}
				}
				// niveau départ
				INiveau iNiveauDepart;
				// A pedestrian passage departure is 300 cm tall, a normal one 200 cm.
				if (cbbPassagePieton.Checked)
				{
					iNiveauDepart = createNiveauDepartPassagePieton(listeInfoMaille[i].cmDimension, config);
					iNiveauDepart.cmHauteurNiveau = 300;
				}
				else
				{
					iNiveauDepart = new NiveauFacadierBas();
					iNiveauDepart.cmHauteurNiveau = 200;
				}
				
				iNiveauDepart.cmLargeurMaille = listeInfoMaille[i].cmDimension;
				PieceDepartOption cale = (PieceDepartOption)(cbb_Cale.SelectedItem);
				PieceDepartOption verin = (PieceDepartOption)(cbb_Verin.SelectedItem);
				// The departure copies diagonal, direction and inside guardrail from the grid's
				// ground row; only a normal departure copies access.
				iNiveauDepart.isDiag = listeInfoMaille[i].listeNiveau.Last().isDiag;
				iNiveauDepart.isDiagInverse = listeInfoMaille[i].listeNiveau.Last().isDiagInverse;
				iNiveauDepart.gcInt = listeInfoMaille[i].listeNiveau.Last().gcInt;
				iNiveauDepart.configFacadier = config;
				if (iNiveauDepart is NiveauFacadierBas)
				{
					iNiveauDepart.isAcces = listeInfoMaille[i].listeNiveau.Last().isAcces;
				}
				uneStructureMaille.niveaux.AddFirst(iNiveauDepart);

				// Console mailles get an empty departure entry so their indexes match the main
				// maille.
				INiveau iNiveauVideInt = new NiveauFacadierVide();
				iNiveauVideInt.configFacadier = config;
				
				INiveau iNiveauVideExt = new NiveauFacadierVide();
				iNiveauVideExt.configFacadier = config;
				
				uneStructureMailleInt.niveaux.AddFirst(iNiveauVideInt);
				uneStructureMailleExt.niveaux.AddFirst(iNiveauVideExt);

				uneStructureMaille.isDiag = listeInfoMaille[i].isDiag;

				// Each level takes the access flag of the level below; the inverse of the shift in
				// insertHeightControlMaille.
				for (int j = uneStructureMaille.niveaux.Count - 1; j > 0; j--)
				{
					uneStructureMaille.niveaux[j].isAcces = uneStructureMaille.niveaux[j - 1].isAcces;
				}

				structureFacade.mailles.Add(uneStructureMaille);
				structureFacade.intMailles.Add(uneStructureMailleInt);
				structureFacade.extMailles.Add(uneStructureMailleExt);
			}

			#endregion Niveaux

			// Diagonal rules: whole-facade bracing uses the two step values; per-bay bracing uses
			// the classic pattern only while isDiagAuto; otherwise classiqueMDS, or inside/outside
			// diagonals with an outside-only guardrail, add departure diagonals.
			omFacadier.structure = structureFacade;
			ConfigurationFacadier configFacadier = (ConfigurationFacadier)cbb_ConfigFacadier.SelectedItem;
			bool isContrePaleV = this.rb_ContrevPalee.Checked;
			if (configFacadier != null)
			{

				if ((configFacadier.idConfig == "GCDouble" || configFacadier.idConfig == "lisseSousLisse") & !isContrePaleV)
				{
					omFacadier.ajouterDiagChelou((int)nup_LongPasDiago.Value, (int)nup_LongPasMont.Value);
				}
				else if ((configFacadier.idConfig == "GCDouble" || configFacadier.idConfig == "lisseSousLisse") & isContrePaleV && isDiagAuto == true)
				{
					omFacadier.ajouterDiagClassique();
				}
				else if (configFacadier.idConfig == "classiqueMDS" || configFacadier.idConfig != "classiqueMDS" && cbb_Diagonales.SelectedValue.ToString() == "extInt" && cbb_GardeCorps.SelectedValue.ToString() != "extInt")
				{
					omFacadier.ajouterDiagDepartNonMDS();
				}
			}

			TypeBache typeBache = (TypeBache)cbb_AmarrageBache.SelectedItem;
			if (typeBache != null)
			{
				switch (typeBache.idp)
				{
					case "bache":
						int AmarrageySelectBache = 4;
						omFacadier.ajouterAmarrage(AmarrageySelectBache);
						break;

					case "nonBache":
						int AmarrageySelectNonBache = 8;
						omFacadier.ajouterAmarrage(AmarrageySelectNonBache);
						break;

					case "aDeterminer":
						break;

					case "aucun":
						break;
				}
			}
		}

		/// <summary>
		/// 300 cm tall with no diagonal or access; also clears the form's isArrive.
		/// </summary>
		private NiveauDepartPassagePieton createNiveauDepartPassagePieton(int dimLargeur, ConfigurationFacadier conf)
		{
			NiveauDepartPassagePieton ndp = new NiveauDepartPassagePieton();
			ndp.cmLargeurMaille = dimLargeur;
			ndp.cmHauteurNiveau = 300;
			ndp.configFacadier = conf;
			ndp.isDiag = false;
			ndp.isDiagInverse = false;
			ndp.isAcces = false;
			isArrive = false;
			return ndp;
		}

		private NiveauBasPassagePieton createNiveauBasPassagePieton(int dimLargeur, bool acces, bool consoleInt, int _tailleConsoleInt, ConfigurationFacadier conf)
		{
			NiveauBasPassagePieton nbpp = new NiveauBasPassagePieton();
			nbpp.cmLargeurMaille = dimLargeur;
			nbpp.cmHauteurNiveau = 200;
			nbpp.configFacadier = conf;
			nbpp.isDiag = false;
			nbpp.isDiagInverse = false;
			nbpp.isAcces = acces;
			nbpp.isConsoleInt = consoleInt;
			nbpp.tailleConsoleInt = _tailleConsoleInt;
			isArrive = false;
			return nbpp;
		}

		/// <summary>
		/// Marks the form's isArrive, like createNiveau does for arrivals.
		/// </summary>
		private NiveauFacadierHaut createNiveauHaut(int dimLargeur, bool acces, ConfigurationFacadier conf)
		{
			NiveauFacadierHaut nniv = new NiveauFacadierHaut();
			nniv.cmLargeurMaille = dimLargeur;
			nniv.cmHauteurNiveau = 200;
			nniv.configFacadier = conf;
			nniv.isDiag = false;
			nniv.isDiagInverse = false;
			nniv.isAcces = false;
			isArrive = true;
			return nniv;
		}

		/// <summary>
		/// Leaves isArrive untouched, unlike the other factory methods.
		/// </summary>
		private NiveauFacadier createNiveauIntermediaire(int dimLargeur, bool acces, ConfigurationFacadier conf)
		{
			NiveauFacadier nniv = new NiveauFacadier();
			nniv.cmLargeurMaille = dimLargeur;
			nniv.cmHauteurNiveau = 200;
			nniv.configFacadier = conf;
			nniv.isDiag = false;
			nniv.isDiagInverse = false;
			nniv.isAcces = acces;
			return nniv;
		}

		/// <summary>
		/// Maps grid flags to a saved level type: empty levels carry nothing, arrivals become top
		/// levels keeping their consoles and set isArrive, others keep access and consoles. All are
		/// 200 cm with no diagonal; diagonals are added afterwards on the whole structure.
		/// </summary>
		private INiveau createNiveau(InfoNiveauFace niveau2D, ConfigurationFacadier conf)
		{
			INiveau niveau;
			if (niveau2D.isVide)
			{
				niveau = new NiveauFacadierVide();
				niveau.cmLargeurMaille = niveau2D.maille.cmDimension;
				niveau.cmHauteurNiveau = 200;
				niveau.configFacadier = conf;
				niveau.isDiag = false;
				niveau.isDiagInverse = false;
				niveau.isAcces = false;
				niveau.isConsoleExt = false;
				niveau.isConsoleInt = false;
			}
			else if (niveau2D.isArrive)
			{
				niveau = new NiveauFacadierHaut();
				niveau.cmLargeurMaille = niveau2D.maille.cmDimension;
				niveau.cmHauteurNiveau = 200;
				niveau.configFacadier = conf;
				niveau.isDiag = false;
				niveau.isDiagInverse = false;
				niveau.isAcces = false;
				isArrive = true;
				niveau.isConsoleInt = niveau2D.isConsoleInt;
				niveau.tailleConsoleInt = niveau2D.tailleConsoleInt;
				niveau.isConsoleExt = niveau2D.isConsoleExt;
				niveau.tailleConsoleExt = niveau2D.tailleConsoleExt;
			}
			else
			{
				niveau = new NiveauFacadier();
				niveau.cmLargeurMaille = niveau2D.maille.cmDimension;
				niveau.cmHauteurNiveau = 200;
				niveau.configFacadier = conf;
				niveau.isDiag = false;
				niveau.isDiagInverse = false;
				niveau.isAcces = niveau2D.isAcces;
				niveau.isConsoleInt = niveau2D.isConsoleInt;
				niveau.tailleConsoleInt = niveau2D.tailleConsoleInt;
				niveau.isConsoleExt = niveau2D.isConsoleExt;
				niveau.tailleConsoleExt = niveau2D.tailleConsoleExt;
			}

			return niveau;
		}

		// on recupere le calcul de l'ouverture des verin
		private float calculOuvertureVerin()
		{
			// Removes 2 m steps while at least 0.8 m remains; the remainder, clamped at 0, is
			// returned. 8.7 goes 6.7, 4.7, 2.7, 0.7 and returns 0.7; 9.0 ends at -1 and returns 0.
			int nbCasse = 0;//nombre de 2m
			int casse = 2;//cassure de 2m
			float value = omFacadier.HauteurFacade;

			float tailleMin = 0.8f;

			// on recupere la hauteur maxiamal de l'echaf
			while (value >= tailleMin)
			{
				nbCasse++;
				value -= casse;
			}

			float ouvVerin = value;

			if (ouvVerin < 0)
				ouvVerin = 0;

			return ouvVerin;
		}

		private void recreerNiveau()
		{
			// Rebuilds each maille with the same width as one ground level, nbNivFacade - 1
			// intermediate levels and one top level, all 200 cm and without configuration.
			Dictionary<string, int> dicoNbNiv = nbNiv();

			int nbNivFacade = (int)omFacadier.HauteurFacade / 2;

			if (dicoNbNiv != null)
				if (dicoNbNiv["nbNiv"] != 0)
					nbNivFacade = dicoNbNiv["nbNiv"];

			StructureFacadier structureFacade = new StructureFacadier();

			// creation de toutes les rangees
			for (int i = 0; i < omFacadier.structure.mailles.Count; i++)
			{
				StructureMaille uneStructureMaille = new StructureMaille();

				uneStructureMaille.cmLongeurMaille = omFacadier.structure.mailles[i].cmLongeurMaille;
				uneStructureMaille.isTour = true;

				// creation du niveau 1-- (au sol)
				NiveauFacadierBas premierNiveau = new NiveauFacadierBas();
				premierNiveau.cmLargeurMaille = omFacadier.structure.mailles[i].cmLongeurMaille;
				premierNiveau.cmHauteurNiveau = 200;
				uneStructureMaille.niveaux.Add(premierNiveau);

				// on ajoute autant de niveaux pour avoir le nombre demande
				for (int j = 1; j < nbNivFacade; j++)
				{
					NiveauFacadier tempN = new NiveauFacadier();
					tempN.cmLargeurMaille = omFacadier.structure.mailles[i].cmLongeurMaille;
					tempN.cmHauteurNiveau = 200;

					uneStructureMaille.niveaux.Add(tempN);
				}

				// dernier niveau
				NiveauFacadierHaut derniereNiveau = new NiveauFacadierHaut();
				derniereNiveau.cmLargeurMaille = omFacadier.structure.mailles[i].cmLongeurMaille;
				derniereNiveau.cmHauteurNiveau = 200;
				uneStructureMaille.niveaux.Add(derniereNiveau);

				structureFacade.mailles.Add(uneStructureMaille);
			}

			omFacadier.structure = structureFacade;
		}

		/// <summary>
		/// Must run after saveListe, because it empties listeInfoMaille and every maille's level
		/// list, disposes the plus boxes, labels and minus boxes, and clears the panel.
		/// </summary>
		private void removeAllPan()
		{
			panelStruct.Controls.Clear();

			// on supprime tous les Controls du panel
			for (int i = 0; i < widthPbMore.Count; i++)
				widthPbMore[i].Dispose();

			for (int i = 0; i < heightPbMore.Count; i++)
				heightPbMore[i].Dispose();

			widthPbMore.Clear();
			heightPbMore.Clear();

			lGraphControl = new List<IGraphControl>();

			foreach (InfoMaille iRangee in listeInfoMaille)
			{
				iRangee.listeNiveau.Clear();
				if (iRangee.labelMaille != null)
				{
					iRangee.labelMaille.Dispose();
				}
				if (iRangee.pbLess != null)
				{
					iRangee.pbLess.Dispose();
				}
				iRangee.rmControlMaille();
			}
			listeInfoMaille.Clear();
		}

		/// <summary>
		/// An empty box accepts only a digit or control key first; afterwards digits, control keys
		/// and one decimal separator, either '.' or ','.
		/// </summary>
		private void textBoxHauteur_KeyPress(object sender, KeyPressEventArgs e)
		{
			if (string.IsNullOrEmpty(textBoxHauteur.Text) && !char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
			{
				e.Handled = true;
				return;
			}
			if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && (e.KeyChar != '.' && e.KeyChar != ','))
			{
				e.Handled = true;
			}

			if (e.KeyChar == '.' || e.KeyChar == ',')
			{
				string str = textBoxHauteur.Text;
				for (int i = 0; i < str.Length; i++)
				{
					char c = str[i];
					if (c == '.' || c == ',')
					{
						e.Handled = true;
					}
				}
			}
		}

		/// <summary>
		/// Toggles access on every level of currentRangee: if any level has it, all lose it, else
		/// all get it; the departure level's floor flag follows. The maille flag and redraw only
		/// happen when it is wider than 150 cm.
		/// </summary>
		private void mailleAccesToolStripMenuItem_Click(object sender, EventArgs e)
		{
			bool acces = false;
			// on check si au moins un node est a acces
			foreach (InfoNiveauFace iNiveau in currentRangee.listeNiveau)
			{
				if (iNiveau.isAcces)
					acces = true;
			}
			// on l'enleve
			if (acces)
			{
				foreach (InfoNiveauFace iNiveau in currentRangee.listeNiveau)
				{
					if (iNiveau.isDepart)
						iNiveau.isPlancher = false;
					iNiveau.isAcces = false;
				}
			}
			else
			{
				foreach (InfoNiveauFace iNiveau in currentRangee.listeNiveau)
				{
					if (iNiveau.isDepart)
						iNiveau.isPlancher = true;
					iNiveau.isAcces = true;
				}
			}

			if (currentRangee.cmDimension > 150)
			{ // sinon il n'y a pas d'acces dans la base
				currentRangee.isAcces = !acces;
				reafficherPlan(true);
			}

		}

		/// <summary>
		/// Index 0 excludes the pedestrian passage; cbbPassagePieton_Click moves away from index 0
		/// when it is checked. Unchecking here does not raise Click.
		/// </summary>
		private void cbb_ConfigFacadier_SelectedValueChanged(object sender, EventArgs e)
		{
			if (this.cbb_ConfigFacadier.SelectedIndex == 0)
			{
				this.cbbPassagePieton.Checked = false;
			}

			Noemi.Metier.Facadier.ConfigurationFacadier config = (Noemi.Metier.Facadier.ConfigurationFacadier)cbb_ConfigFacadier.SelectedItem;
			foreach (InfoMaille iRangee in listeInfoMaille)
			{
				foreach (InfoNiveauFace iNiveau in iRangee.listeNiveau)
				{
					// Pushes the new configuration to every face level before saving, so the saved
					// levels carry it.
					iNiveau.configFacadier = config;
				}
			}

			if (config.idConfig == "classiqueMDS" || config.idConfig == "departMDS")
			{
				this.groupBoxContreventement.Enabled = false;
			}
			else
			{
				this.groupBoxContreventement.Enabled = true;
			}

			reafficherPlan(true);
		}

		private void onCbbVerinCaleChanged(object sender, EventArgs e)
		{
			reafficherPlan(true);
		}
		private void nup_LongPasDiago_ValueChanged(object sender, EventArgs e)
		{
			reafficherPlan(true);
		}

		/// <summary>
		/// Saves the grid first, then copies the remaining control values into the model; setting
		/// DialogResult closes the modal form.
		/// </summary>
		private void bt_Valider_Click(object sender, EventArgs e)
		{
			// on sauvegarde dans la structure
			saveListe();

			ConfigurationFacadier config = (ConfigurationFacadier)cbb_ConfigFacadier.SelectedItem;
			bool isContrePale = this.rb_ContrevPalee.Checked;

			omFacadier.pasDiagoEnsemble = (int)nup_LongPasDiago.Value;
			omFacadier.pasMonteeEnsemble = (int)nup_LongPasMont.Value;
			omFacadier.typeGC = (string)cbb_GardeCorps.SelectedValue;
			omFacadier.typeDiag = (string)cbb_Diagonales.SelectedValue;
			omFacadier.departConfigFacadier.Cale = (PieceDepartOption)cbb_Cale.SelectedItem;
			omFacadier.departConfigFacadier.Verin = (PieceDepartOption)cbb_Verin.SelectedItem;
			omFacadier.typePlancher = (string)cbb_NiveauPlancher.SelectedValue;
			omFacadier.NbStructures = num_NbEchaf.Value;
			omFacadier.retirerCadreTete = this.cbbRetraitCadreTete.Checked;

			omFacadier.amarrage.typeBache = (TypeBache)cbb_AmarrageBache.SelectedItem;
			omFacadier.amarrage.typeRaccord = (TypeRaccord)cbb_AmarrageRaccord.SelectedItem;
			omFacadier.amarrage.numAmarrageChoix = (int)num_amarrage.Value;

			omFacadier.configFacadier = config;
			omFacadier.isDiagContrePale = isContrePale;
			// on envoie le resultat ok
			this.DialogResult = DialogResult.OK;
		}
		private void bt_Annuler_Click(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
		}
		/// <summary>
		/// Regenerates a regular facade from the width and height boxes, both at least 1.5 m;
		/// otherwise the structure is kept and only the diagonals are reapplied.
		/// </summary>
		private void button1_Click(object sender, EventArgs e)
		{
			isFacadierAuto = false;

			int largMailleVide = 0;
			if (cbb_LargeurMaille.SelectedValue.ToString() != "null")
				largMailleVide = (int)cbb_LargeurMaille.SelectedValue;

			float hauteurVide = 0;
			float largeurRegVide = 0;

			// si les textbox sont pas vides 
			if (textBoxHauteur.Text != "")
			{
				float hRealise = (float)Convert.ToDecimal(textBoxHauteur.Text.Replace(".", Separateur).Replace(",", Separateur));
				if (hRealise >= 1.5)
				{
					hauteurVide = hRealise;
				}
			}

			if (textBoxLargeurReg.Text != "")
			{
				decimal lRegDecimal;
				if (decimal.TryParse(textBoxLargeurReg.Text.Replace(".", Separateur).Replace(",", Separateur), out lRegDecimal) && (float)lRegDecimal >= 1.5)
				{
					largeurRegVide = (float)lRegDecimal;
				}
			}

			if (largeurRegVide != 0 && hauteurVide != 0)
			{
				omFacadier.HauteurFacade = hauteurVide;

				float largRegVide = largeurRegVide * 100;

				int nbMailleLargMaxVide = 0;
				int largMailleMaxVide = largMailleVide;

				// Takes whole mailles while the remainder exceeds the chosen width, then sizes a
				// last maille to 150, 200, 250 or 300 cm. 10 m with 250 cm mailles leaves 250,
				// giving four of 250; 9 m leaves 150, giving three of 250 and one of 150.
				while (largRegVide > largMailleVide)
				{
					largRegVide -= largMailleVide;
					nbMailleLargMaxVide++;
				}

				if (largRegVide - 150 <= 0)
				{
					largMailleMaxVide = 150;
				}
				else if (largRegVide - 200 <= 0)
				{
					largMailleMaxVide = 200;
				}
				else if (largRegVide - 250 <= 0)
				{
					largMailleMaxVide = 250;
				}
				else if (largRegVide - 300 <= 0)
				{
					largMailleMaxVide = 300;
				}

				Dictionary<string, int> dicoNbNiv = this.nbNiv();

				int nbNiv = (int)omFacadier.HauteurFacade / 2;

				if (dicoNbNiv != null)
					if (dicoNbNiv["nbNiv"] != 0)
						nbNiv = dicoNbNiv["nbNiv"];

				StructureFacadier structureVide = new StructureFacadier();

				ConfigurationFacadier configFacadier;
				int largMailleVideEtLargMailleMaxVide = largMailleVide;
				// creation de toutes les rangees
				for (int i = 0; i <= nbMailleLargMaxVide; i++)
				{
					if (i == nbMailleLargMaxVide)
					{
						largMailleVideEtLargMailleMaxVide = largMailleMaxVide;
					}
					StructureMaille uneStructureMaille = new StructureMaille();
					uneStructureMaille.cmLongeurMaille = largMailleVideEtLargMailleMaxVide;
					uneStructureMaille.isTour = true;

					// creation du niveau 1-- (au sol)
					NiveauFacadierBas premierNiveau = new NiveauFacadierBas();
					premierNiveau.cmLargeurMaille = largMailleVideEtLargMailleMaxVide;
					premierNiveau.cmHauteurNiveau = 200;
					PieceDepartOption cale = (PieceDepartOption)(cbb_Cale.SelectedItem);
					PieceDepartOption verin = (PieceDepartOption)(cbb_Verin.SelectedItem);
					// Takes the configuration from the grid's first level, so the grid must not be
					// empty.
					configFacadier = listeInfoMaille.First().listeNiveau.First().configFacadier;
					premierNiveau.configFacadier = configFacadier;
					uneStructureMaille.niveaux.Add(premierNiveau);

					// on ajoute autant de niveaux pour avoir le nombre demande
					for (int j = 1; j < nbNiv; j++)
					{
						NiveauFacadier tempN = new NiveauFacadier();
						tempN.cmLargeurMaille = largMailleVideEtLargMailleMaxVide;
						tempN.cmHauteurNiveau = 200;
						tempN.configFacadier = configFacadier;

						uneStructureMaille.niveaux.Add(tempN);
					}

					// dernier niveau
					NiveauFacadierHaut derniereNiveau = new NiveauFacadierHaut();
					derniereNiveau.cmLargeurMaille = largMailleVideEtLargMailleMaxVide;
					derniereNiveau.cmHauteurNiveau = 200;
					derniereNiveau.configFacadier = configFacadier;
					uneStructureMaille.niveaux.Add(derniereNiveau);
					uneStructureMaille.niveaux[0].isPlancher = uneStructureMaille.niveaux[0].isAcces;

					// Mailles 1, 11, 21 and so on get access, unless 80 cm wide.
					if (i % 10 == 1 && largMailleVideEtLargMailleMaxVide != 80)
					{
						uneStructureMaille.isAcces = true;
					}
					else
					{
						uneStructureMaille.isAcces = false;
					}
					structureVide.mailles.Add(uneStructureMaille);

				}

				omFacadier.structure = structureVide;
			}
			// Resets manual diagonals, so per-bay bracing uses the classic pattern again; redraws
			// without saving to keep the structure just built.
			isDiagAuto = true;

			ConfigurationFacadier configAuto = (ConfigurationFacadier)cbb_ConfigFacadier.SelectedItem;
			bool isContrePaleAuto = this.rb_ContrevPalee.Checked;
			if ((configAuto.idConfig == "GCDouble" || configAuto.idConfig == "lisseSousLisse") & !isContrePaleAuto)
			{
				omFacadier.ajouterDiagChelou((int)nup_LongPasDiago.Value, (int)nup_LongPasMont.Value);
			}
			else if ((configAuto.idConfig == "GCDouble" || configAuto.idConfig == "lisseSousLisse") & isContrePaleAuto && isDiagAuto == true)
			{
				omFacadier.ajouterDiagClassique();
			}
			else if (configAuto.idConfig == "classiqueMDS" || configAuto.idConfig != "classiqueMDS" && cbb_Diagonales.SelectedValue.ToString() == "extInt" && cbb_GardeCorps.SelectedValue.ToString() != "extInt")
			{
				omFacadier.ajouterDiagDepartNonMDS();
			}
			reafficherPlan(false);

		}

		/// <summary>
		/// Toggling by hand turns off automatic diagonals, so saveListe stops adding the classic
		/// pattern and the reset button appears.
		/// </summary>
		private void diagonalesToolStripMenuItem_Click(object sender, EventArgs e)
		{
			ConfigurationFacadier configDiag = (ConfigurationFacadier)cbb_ConfigFacadier.SelectedItem;
			bool isContrePaleDiag = this.rb_ContrevPalee.Checked;
			if ((configDiag.idConfig == "GCDouble" || configDiag.idConfig == "lisseSousLisse") & isContrePaleDiag)
			{
				isDiagAuto = false;
				currentRangee.isDiag = !currentRangee.isDiag;
				reafficherPlan(true);
			}
		}

		private void bt_resetDiagoAuto_Click(object sender, EventArgs e)
		{
			isDiagAuto = true;
			reafficherPlan(true);
		}

		/// <summary>
		/// Warns when anchoring is "aucun" or "aDeterminer", then updates which anchoring controls
		/// are enabled.
		/// </summary>
		private void cbb_AmarrageBache_SelectedIndexChanged(object sender, EventArgs e)
		{
			omFacadier.amarrage.typeBache = (TypeBache)cbb_AmarrageBache.SelectedItem;

			if (omFacadier.amarrage.typeBache.idp == "aucun" || omFacadier.amarrage.typeBache.idp == "aDeterminer")
			{
				MessageBox.Show(maRM.GetString("InfoAmarrage"), maRM.GetString("InfoAmarrageHeader"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
			}

			majEnabledAmarrage();
		}

		/// <summary>
		/// The connector choice is off with no anchoring; the anchor count is editable only for
		/// "aDeterminer".
		/// </summary>
		private void majEnabledAmarrage()
		{
			if (omFacadier.amarrage.typeBache.idp == "aucun")
			{
				cbb_AmarrageRaccord.Enabled = false;
			}
			else
			{
				cbb_AmarrageRaccord.Enabled = true;
			}

			if (omFacadier.amarrage.typeBache.idp == "aDeterminer")
			{
				num_amarrage.Enabled = true;
			}
			else
			{
				num_amarrage.Enabled = false;
			}
		}

		// Get controlMaile click
		private IGraphControl getMailleClick(MouseEventArgs e)
		{
			IGraphControl myRect = null;

			foreach (IGraphControl t in lGraphControl)
			{
				if (t.isClick(e.X, e.Y))
				{
					myRect = t;
					return myRect;
				}
			}

			foreach (IGraphControl t in lGraphControlProfil)
			{
				if (t.isClick(e.X, e.Y))
				{
					myRect = t;
					return myRect;
				}
			}

			return myRect;
		}

		/// <summary>
		/// Right button opens a context menu built for what was hit; any other button starts or
		/// completes the timer-based double click on a face level.
		/// </summary>
		private void panelStruct_MouseDown(object sender, MouseEventArgs e)
		{
			myGraphControl = getMailleClick(e);

			if (e.Button == MouseButtons.Right)
			{

				if (myGraphControl is InfoNiveauProfil)
				{
					InfoNiveauProfil iNiveauFace = (InfoNiveauProfil)myGraphControl;

					// The ground row, etage 0, gets no console menu.
					if (iNiveauFace.etageNiv > 0)
					{

						menuNiveauProfil.Items.Clear();

						// Inside consoles: with none, offer 45 and 80 cm; with 45, offer removal
						// and 80; otherwise offer 45 and removal. Outside items appear only when
						// the row already has one.
						if (iNiveauFace.isConsoleInt == false)
						{
							ToolStripMenuItem item1 = new ToolStripMenuItem();
							item1.Name = "ajoutConsoleInt45";
							item1.Text = "Ajouter une console intérieure de 45 cm";
							item1.Image = Properties.Resources.ajoutConsoleInt;
							menuNiveauProfil.Items.Add(item1);

							ToolStripMenuItem item2 = new ToolStripMenuItem();
							item2.Name = "ajoutConsoleInt80";
							item2.Text = "Ajouter une console intérieure de 80 cm";
							item2.Image = Properties.Resources.ajoutConsoleInt;
							menuNiveauProfil.Items.Add(item2);
						}
						else if (iNiveauFace.tailleConsoleInt == 45)
						{
							ToolStripMenuItem item = new ToolStripMenuItem();
							item.Name = "supConsoleInt";
							item.Text = "Supprimer la console intérieure de 45 cm";
							item.Image = Properties.Resources.suppConsoleInt;
							menuNiveauProfil.Items.Add(item);

							ToolStripMenuItem item2 = new ToolStripMenuItem();
							item2.Name = "ajoutConsoleInt80";
							item2.Text = "Ajouter une console intérieure de 80 cm";
							item2.Image = Properties.Resources.ajoutConsoleInt;
							menuNiveauProfil.Items.Add(item2);
						}
						else
						{
							ToolStripMenuItem item1 = new ToolStripMenuItem();
							item1.Name = "ajoutConsoleInt45";
							item1.Text = "Ajouter une console intérieure de 45 cm";
							item1.Image = Properties.Resources.ajoutConsoleInt;
							menuNiveauProfil.Items.Add(item1);

							ToolStripMenuItem item2 = new ToolStripMenuItem();
							item2.Name = "supConsoleInt";
							item2.Text = "Supprimer la console intérieure de 80 cm";
							item2.Image = Properties.Resources.suppConsoleInt;
							menuNiveauProfil.Items.Add(item2);
						}

						if (iNiveauFace.isConsoleExt == true)
						{
							if (iNiveauFace.tailleConsoleExt == 45)
							{
								ToolStripMenuItem item3 = new ToolStripMenuItem();
								item3.Name = "supConsoleExt";
								item3.Text = "Supprimer la console extérieure de 45 cm";
								item3.Image = Properties.Resources.suppConsoleExt;
								menuNiveauProfil.Items.Add(item3);

								ToolStripMenuItem item4 = new ToolStripMenuItem();
								item4.Name = "ajoutConsoleExt80";
								item4.Text = "Ajouter une console extérieure de 80 cm";
								item4.Image = Properties.Resources.ajoutConsoleExt;
								menuNiveauProfil.Items.Add(item4);
							}
							else
							{

								ToolStripMenuItem item4 = new ToolStripMenuItem();
								item4.Name = "ajoutConsoleExt45";
								item4.Text = "Ajouter une console extérieure de 45 cm";
								item4.Image = Properties.Resources.ajoutConsoleExt;
								menuNiveauProfil.Items.Add(item4);

								ToolStripMenuItem item3 = new ToolStripMenuItem();
								item3.Name = "supConsoleExt";
								item3.Text = "Supprimer la console extérieure de 80 cm";
								item3.Image = Properties.Resources.suppConsoleExt;
								menuNiveauProfil.Items.Add(item3);
							}
						}

						menuNiveauProfil.Show(Control.MousePosition.X, Control.MousePosition.Y);
					}
				}
				else if (myGraphControl is InfoNiveauFace)
				{
					niv = (InfoNiveauFace)myGraphControl;

					//affichage des menus contextuels

					if (e.Button == MouseButtons.Right)
					{

						if (menu_supp.Items.Count > 0)
						{ menu_supp.Items.Clear(); }

						// The two lowest rows offer removing the whole maille.
						if (niv.etageNiv < 2)
						{
							ToolStripMenuItem itemUnNiveau = new ToolStripMenuItem();
							itemUnNiveau.Name = "suppMaille";
							itemUnNiveau.Text = "Supprimer la Maille";
							itemUnNiveau.Image = Properties.Resources.suppNiveauMaille;
							menu_supp.Items.Add(itemUnNiveau);
						}
						else
						{
							if (!niv.isVide)
							{
								// tNiveau[1] is the row above; with nothing non-empty above, only
								// this level is removed, otherwise this level and those above.
								if ((niv.tNiveau[1] == null || niv.tNiveau[1].isVide) && !(niv is InfoNiveauFacePassagePieton))
								{
									ToolStripMenuItem itemUnNiveau = new ToolStripMenuItem();
									itemUnNiveau.Name = "suppUnNiveau";
									itemUnNiveau.Text = "Supprimer le niveau";
									itemUnNiveau.Image = Properties.Resources.suppNiveauMaille;
									menu_supp.Items.Add(itemUnNiveau);

								}
								else
								{
									ToolStripMenuItem itemTousLesNiveaux = new ToolStripMenuItem();
									itemTousLesNiveaux.Name = "suppLesNiveaux";
									itemTousLesNiveaux.Text = "Supprimer ce niveau et ceux au dessus";
									itemTousLesNiveaux.Image = Properties.Resources.suppNiveauMaille;
									menu_supp.Items.Add(itemTousLesNiveaux);

								}
							}
							else
							{
								ToolStripMenuItem itemAjout = new ToolStripMenuItem();
								itemAjout.Name = "ajoutNiveau";
								itemAjout.Text = "Ajouter un/des niveau(x)";
								itemAjout.Image = Properties.Resources.ajoutNiveau;
								menu_supp.Items.Add(itemAjout);

							}
						}

						// Access can be toggled on ordinary non-empty levels, but not on arrivals
						// or passage departures.
						if (niv.isAcces == true && !niv.isArrive && !niv.isVide && !(niv is InfoNiveauFaceDepartPassagePieton))
						{
							//on supprime l'accés
							ToolStripMenuItem item1 = new ToolStripMenuItem();
							item1.Name = "suppAcces";
							item1.Text = "Supprimer l'accès";
							item1.Image = Properties.Resources.suppAcces;
							menu_supp.Items.Add(item1);

						}
						else if (niv.isAcces == false && !niv.isArrive && !niv.isVide && !(niv is InfoNiveauFaceDepartPassagePieton))
						{
							//on ajoute l'accés
							ToolStripMenuItem item2 = new ToolStripMenuItem();
							item2.Name = "ajoutAcces";
							item2.Text = "Ajouter un accès";
							item2.Image = Properties.Resources.ajoutAcces;
							menu_supp.Items.Add(item2);
						}

						menu_supp.Show(Control.MousePosition.X - 100, Control.MousePosition.Y);

					}
					else if (e.Button == MouseButtons.Left)
					{
						if (e.Clicks == 2)
						{
							System.Console.WriteLine("2 clic");
						}
						else if (e.Clicks == 1)
						{
							System.Console.WriteLine("1 clic");
						}

					}

				}
			}
			else
			{
				if (myGraphControl is InfoNiveauFace)
				{
					niv = (InfoNiveauFace)myGraphControl;
					// The first press records the level and starts the timer; a second press on
					// the same level before the system double-click time marks a double click.
					if (isFirstClick)
					{
						isFirstClick = false;
						nivPrecedent = niv;
						doubleClickTimer.Start();
					}
					else if (!isFirstClick && niv == nivPrecedent && milliseconds < SystemInformation.DoubleClickTime)
					{
						isDoubleClick = true;
					}
				}
			}
		}

		/// <summary>
		/// Counts 100 ms per tick. Once the system double-click time is reached, a single click
		/// toggles the level's access, while a double click removes the maille on the two lowest
		/// rows, extends the stack up to an empty level, or cuts it at a filled one. The state is
		/// then reset for the next click.
		/// </summary>
		void doubleClickTimer_Tick(object sender, EventArgs e)
		{
			if (niv != null)
			{
				milliseconds += 100;

				if (milliseconds >= SystemInformation.DoubleClickTime)
				{
					doubleClickTimer.Stop();

					if (isDoubleClick == false)
					{
						if (niv.isAcces == true)
						{
							niv.isAcces = false;
						}
						else
						{
							niv.isAcces = true;
						}
						reafficherPlan(true);
					}
					else
					{
						if (niv.etageNiv < 2)
						{
							for (int i = 0; i < listeInfoMaille.Count; i++)
							{
								for (int j = 0; j < listeInfoMaille[i].listeNiveau.Count; j++)
								{
									if (listeInfoMaille[i].listeNiveau[j] == niv)
									{
										rmWidthControls(i);
										break;
									}
								}
							}
						}

						else
						{
							if (niv.isVide == true)
							{

								niv.isVide = false;
								niv.isArrive = true;
								// The clicked empty level becomes the arrival and ajout_recur
								// fills the rows down to the old arrival.
								ajout_recur(niv.tNiveau[5]);
								niv.isAcces = niv.tNiveau[5].isAcces;

							}
							else if (!(niv.tNiveau[5] is InfoNiveauFacePassagePieton))
							{
								// The level below becomes the arrival, then this level and
								// everything above are emptied.
								niv.tNiveau[5].isArrive = true;
								effacer_recur(niv);
							}
							reafficherPlan(true);
						}

					}

					isFirstClick = true;
					isDoubleClick = false;
					milliseconds = 0;
					nivPrecedent = null;
				}
			}
		}

		private void panelStruct_MouseClick(object sender, MouseEventArgs e)
		{

		}

		/// <summary>
		/// Updates the clicked profile row and applies the same console change to every non-empty
		/// level at that height, then redraws with saving.
		/// </summary>
		private void menuNiveauProfil_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			InfoNiveauProfil iNiveauFace = (InfoNiveauProfil)myGraphControl;

			if (e.ClickedItem.Name == "ajoutConsoleInt45")
			{
				iNiveauFace.isConsoleInt = true;
				iNiveauFace.tailleConsoleInt = 45;

				ajoutConsoleInt(iNiveauFace.etageNiv, 45);
			}
			else if (e.ClickedItem.Name == "ajoutConsoleInt80")
			{

				iNiveauFace.isConsoleInt = true;
				iNiveauFace.tailleConsoleInt = 80;
				ajoutConsoleInt(iNiveauFace.etageNiv, 80);

			}
			else if (e.ClickedItem.Name == "supConsoleInt")
			{

				iNiveauFace.isConsoleInt = false;
				iNiveauFace.tailleConsoleInt = 0;
				supConsoleInt(iNiveauFace.etageNiv);
			}
			else if (e.ClickedItem.Name == "ajoutConsoleExt45")
			{

				iNiveauFace.isConsoleExt = true;
				iNiveauFace.tailleConsoleExt = 45;
				ajoutConsoleExt(iNiveauFace.etageNiv, 45);
			}
			else if (e.ClickedItem.Name == "ajoutConsoleExt80")
			{

				iNiveauFace.isConsoleExt = true;
				iNiveauFace.tailleConsoleExt = 80;
				ajoutConsoleExt(iNiveauFace.etageNiv, 80);
			}
			else if (e.ClickedItem.Name == "supConsoleExt")
			{

				iNiveauFace.isConsoleExt = false;
				iNiveauFace.tailleConsoleExt = 0;
				supConsoleExt(iNiveauFace.etageNiv);
			}

			reafficherPlan(true);
		}

		/// <summary>
		/// etage counts from the ground, so the grid row is the first maille's top index minus
		/// etage; with 6 rows, etage 2 is row 3. All mailles are indexed the same way.
		/// </summary>
		private void ajoutConsoleInt(int etage, int taille)
		{
			int hauteurMax = listeInfoMaille[0].listeNiveau.Count - 1;

			for (int i = 0; i < listeInfoMaille.Count; i++)
			{
				if (!listeInfoMaille[i].listeNiveau[hauteurMax - etage].isVide)
				{
					listeInfoMaille[i].listeNiveau[hauteurMax - etage].isConsoleInt = true;
					listeInfoMaille[i].listeNiveau[hauteurMax - etage].tailleConsoleInt = taille;
				}
			}
		}

		private void ajoutConsoleExt(int etage, int taille)
		{
			int hauteurMax = listeInfoMaille[0].listeNiveau.Count - 1;
			for (int i = 0; i < listeInfoMaille.Count; i++)
			{
				if (!listeInfoMaille[i].listeNiveau[hauteurMax - etage].isVide)
				{
					listeInfoMaille[i].listeNiveau[hauteurMax - etage].isConsoleExt = true;
					listeInfoMaille[i].listeNiveau[hauteurMax - etage].tailleConsoleExt = taille;
				}
			}
		}

		private void supConsoleInt(int etage)
		{
			int hauteurMax = listeInfoMaille[0].listeNiveau.Count - 1;

			for (int i = 0; i < listeInfoMaille.Count; i++)
			{
				if (!listeInfoMaille[i].listeNiveau[hauteurMax - etage].isVide)
				{
					listeInfoMaille[i].listeNiveau[hauteurMax - etage].isConsoleInt = false;
					listeInfoMaille[i].listeNiveau[hauteurMax - etage].tailleConsoleInt = 0;
				}
			}
		}

		private void supConsoleExt(int etage)
		{
			int hauteurMax = listeInfoMaille[0].listeNiveau.Count - 1;

			for (int i = 0; i < listeInfoMaille.Count; i++)
			{
				if (!listeInfoMaille[i].listeNiveau[hauteurMax - etage].isVide)
				{
					listeInfoMaille[i].listeNiveau[hauteurMax - etage].isConsoleExt = false;
					listeInfoMaille[i].listeNiveau[hauteurMax - etage].tailleConsoleExt = 0;
				}
			}
		}

		/// <summary>
		/// Walks up through tNiveau[1] first, then marks this level empty, emptying the whole
		/// column above it.
		/// </summary>
		private void effacer_recur(InfoNiveauFace niveau)
		{
			if (niveau.tNiveau[1] != null)
				effacer_recur(niveau.tNiveau[1]);
			niveau.isVide = true;
		}

		/// <summary>
		/// Walks down through empty levels via tNiveau[5] to the current arrival, turns that into
		/// an ordinary level, then on the way back fills each empty level, copying access from
		/// below. Rows E3, E2, A1, L0 clicked on E3 become A3, L2, L1, L0.
		/// </summary>
		private void ajout_recur(InfoNiveauFace niveau)
		{
			if (niveau.isVide)
				ajout_recur(niveau.tNiveau[5]);
			if (niveau.isArrive)
			{
				niveau.isArrive = false;
				return;
			}
			niveau.isVide = false;
			niveau.isAcces = niveau.tNiveau[5].isAcces;
		}

		/// <summary>
		/// Eight neighbours clockwise from top left: 0 up-left, 1 up, 2 up-right, 3 right, 4
		/// down-right, 5 down, 6 down-left, 7 left; null past an edge. The first maille's row count
		/// bounds every maille.
		/// </summary>
		private InfoNiveauFace[] getNiveauVoisin(int i, int j)
		{
			int helloi = listeInfoMaille.Count - 1;//viewer nbMaille
			int hellok = listeInfoMaille[0].listeNiveau.Count - 1;//viewer nbNiveau
			InfoNiveauFace[] tNiveau = new InfoNiveauFace[8];
			if (i > 0 && j > 0)
				tNiveau[0] = listeInfoMaille[i - 1].listeNiveau[j - 1];
			if (j > 0)
				tNiveau[1] = listeInfoMaille[i].listeNiveau[j - 1];
			if (i < helloi && j > 0)
				tNiveau[2] = listeInfoMaille[i + 1].listeNiveau[j - 1];
			if (i < helloi)
				tNiveau[3] = listeInfoMaille[i + 1].listeNiveau[j];
			if (i < helloi && j < hellok)
				tNiveau[4] = listeInfoMaille[i + 1].listeNiveau[j + 1];
			if (j < hellok)
				tNiveau[5] = listeInfoMaille[i].listeNiveau[j + 1];
			if (j < hellok && i > 0)
				tNiveau[6] = listeInfoMaille[i - 1].listeNiveau[j + 1];
			if (i > 0)
				tNiveau[7] = listeInfoMaille[i - 1].listeNiveau[j];
			return tNiveau;
		}

		/// <summary>
		/// Same edits as the double click; access items set the flag directly, and every choice
		/// ends in a saving redraw.
		/// </summary>
		private void menu_supp_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			InfoNiveauFace niv = (InfoNiveauFace)myGraphControl;

			if (e.ClickedItem.Name == "suppMaille")
			{
				for (int i = 0; i < listeInfoMaille.Count; i++)
				{
					for (int j = 0; j < listeInfoMaille[i].listeNiveau.Count; j++)
					{
						if (listeInfoMaille[i].listeNiveau[j] == niv)
						{
							rmWidthControls(i);
							break;
						}
					}
				}
			}
			else if (e.ClickedItem.Name == "ajoutAcces")
			{
				niv.isAcces = true;

			}
			else if (e.ClickedItem.Name == "suppAcces")
			{
				niv.isAcces = false;

			}
			else if (e.ClickedItem.Name == "suppUnNiveau" || e.ClickedItem.Name == "suppLesNiveaux")
			{
				niv.tNiveau[5].isArrive = true;
				effacer_recur(niv);
			}
			else if (e.ClickedItem.Name == "ajoutNiveau")
			{
				niv.isVide = false;
				niv.isArrive = true;
				ajout_recur(niv.tNiveau[5]);
				niv.isAcces = niv.tNiveau[5].isAcces;
			}

			reafficherPlan(true);


		}

		/// <summary>
		/// On OK, copies the dialog's results into the model and rebuilds the facade from its
		/// layout table. If reading the results throws, the dialog is shown again and nothing is
		/// applied.
		/// </summary>
		private void gen_facadier_auto_simple_Click(object sender, EventArgs e)
		{
			FM_Facadier_auto_simple auto = new FM_Facadier_auto_simple(calcul, uneStructure.departConfigFacadier, omFacadier.hauteurBase, omFacadier.hauteurTotale, omFacadier.largeurBase, (float)omFacadier.largeurMaille);
			auto.ShowDialog();
			isFacadierAutoSimple = true;
			if (auto.DialogResult == DialogResult.OK)
			{
				int nbMailles, nbEtages;
				float largeurMailleNormale, largeurDerniereMaille, hauteurTotale, largeurBase, hauteurBase;
				try
				{
					nbMailles = auto.calcul.nbMailles;
					nbEtages = auto.calcul.nbEtages;
					largeurMailleNormale = auto.calcul.largeurMaille;
					largeurDerniereMaille = auto.calcul.largeurDerniereMaille;
					hauteurTotale = auto.calcul.hauteurTotale;
					largeurBase = auto.calcul.largeurBase;
					hauteurBase = auto.calcul.hauteurBase;
				}
				catch (Exception)
				{
					auto.ShowDialog();
					return;
				}
				omFacadier.hauteurPlancherBas = auto.calcul.hauteurPlancher;
				omFacadier.nbEtages = nbEtages;
				omFacadier.hauteurBase = hauteurBase;
				omFacadier.hauteurTotale = hauteurTotale;
				omFacadier.largeurBase = largeurBase;
				omFacadier.largeurMaille = largeurMailleNormale;
				omFacadier.ecartMurFacadier = auto.calcul.ecartMurFacadier;
				omFacadier.HauteurFacade = hauteurTotale;
				omFacadier.facadierSimple = true;
				monterFacadierAuto(nbMailles, largeurMailleNormale, largeurDerniereMaille, nbEtages, auto.calcul);
			}
		}

		/// <summary>
		/// Results with a base height above the total height, or a left side wider than the base,
		/// are not applied.
		/// </summary>
		private void gen_facadier_auto_complexe_Click(object sender, EventArgs e)
		{
			FM_Facadier_auto_complexe auto = new FM_Facadier_auto_complexe(calcul, uneStructure.departConfigFacadier, omFacadier.hauteurBaseGauche, omFacadier.hauteurBaseDroite, omFacadier.hauteurTotale, omFacadier.largeurBase, (float)omFacadier.largeurMaille, omFacadier.largeurCoteGauche);
			auto.ShowDialog();
			isFacadierAutoSimple = false;
			if (auto.DialogResult == DialogResult.OK)
			{
				int nbMailles, nbEtages;
				float largeurMailleNormale, largeurDerniereMaille, hauteurTotale, largeurBase, hauteurBaseGauche, hauteurBaseDroite, largeurCoteGauche;
				try
				{
					nbMailles = auto.calcul.nbMailles;
					nbEtages = auto.calcul.nbEtages;
					largeurMailleNormale = auto.calcul.largeurMaille;
					largeurDerniereMaille = auto.calcul.largeurDerniereMaille;
					hauteurTotale = auto.calcul.hauteurTotale;
					largeurBase = auto.calcul.largeurBase;
					hauteurBaseGauche = auto.calcul.hauteurBaseGauche;
					hauteurBaseDroite = auto.calcul.hauteurBaseDroite;
					largeurCoteGauche = auto.calcul.coteGauche;
				}
				catch (Exception)
				{
					return;
				}

				if (hauteurBaseGauche > hauteurTotale || hauteurBaseDroite > hauteurTotale || largeurCoteGauche > largeurBase)
				{
					return;
				}

				omFacadier.hauteurPlancherBas = auto.calcul.hauteurPlancher;
				omFacadier.nbEtages = nbEtages;
				omFacadier.hauteurBaseGauche = hauteurBaseGauche;
				omFacadier.hauteurBaseDroite = hauteurBaseDroite;
				omFacadier.largeurCoteGauche = largeurCoteGauche;
				omFacadier.hauteurTotale = hauteurTotale;
				omFacadier.largeurBase = largeurBase;
				omFacadier.largeurMaille = largeurMailleNormale;
				omFacadier.ecartMurFacadier = auto.calcul.ecartMurFacadier;
				omFacadier.HauteurFacade = hauteurTotale;
				omFacadier.facadierSimple = false;
				monterFacadierAuto(nbMailles, largeurMailleNormale, largeurDerniereMaille, nbEtages, auto.calcul);
			}
		}

		/// <summary>
		/// Rebuilds the model from the calculation's layout table, the last maille taking its own
		/// width (2.5 and 1.5 m give 250, 250, 150 cm), then applies the diagonal rules and redraws
		/// without saving.
		/// </summary>
		private void monterFacadierAuto(int nbMailles, float largeurMailleNormale, float largeurDerniereMaille, int nbEtages,om_CalculFacadierAuto calculFacadierAuto)
		{
			textBoxLargeurReg.Text = omFacadier.largeurBase.ToString();
			// Setting this text fires textBoxHauteur_TextChanged, which clears isFacadierAuto and
			// may redraw with the old grid.
			textBoxHauteur.Text = omFacadier.hauteurTotale.ToString();
			cbb_LargeurMaille.Text = omFacadier.largeurMaille.ToString() + " m";

			// Set after the text boxes are filled, so the height handler cannot clear it before
			// the redraw.
			isFacadierAuto = true;
			int dim;
			StructureFacadier structureVide = new StructureFacadier();
			for(int i =0;i< nbMailles; i++)
			{
				StructureMaille structureMailles = new StructureMaille();
				if(i != (nbMailles -1))
				{
					dim = (int)(largeurMailleNormale*100);
				}
				else
				{
					dim = (int)(largeurDerniereMaille * 100);
				}
				structureMailles.cmLongeurMaille = dim;
				structureMailles.isTour = true;
				//niveau au sol
				NiveauFacadierBas niveauBas = new NiveauFacadierBas();
				niveauBas.cmLargeurMaille = dim;
				niveauBas.cmHauteurNiveau = 200;
				PieceDepartOption cale = (PieceDepartOption)(cbb_Cale.SelectedItem);
				PieceDepartOption verin = (PieceDepartOption)(cbb_Verin.SelectedItem);
				ConfigurationFacadier configFacadier = listeInfoMaille.First().listeNiveau.First().configFacadier;
				niveauBas.configFacadier = configFacadier;
				// Row 0 is always a ground level; other rows are chosen by substrings of the table
				// cell, and "acces" and "gcint" set the matching flags.
				niveauBas.isAcces = calculFacadierAuto.schemastructure[i, 0].Contains("acces");
				niveauBas.gcInt = calculFacadierAuto.schemastructure[i, 0].Contains("gcint");
				structureMailles.niveaux.Add(niveauBas);
				for (int j=1; j < nbEtages; j++)
				{
					if (calculFacadierAuto.schemastructure[i, j].Contains("Intermédiaire"))
					{
						NiveauFacadier niveau = new NiveauFacadier();
						niveau.cmLargeurMaille = dim;
						niveau.cmHauteurNiveau = 200;
						niveau.configFacadier = configFacadier;
						niveau.isAcces = calculFacadierAuto.schemastructure[i, j].Contains("acces");
						niveau.gcInt = calculFacadierAuto.schemastructure[i, j].Contains("gcint");
						structureMailles.niveaux.Add(niveau);
					}
					else if (calculFacadierAuto.schemastructure[i, j].Contains("Haut"))
					{
						NiveauFacadierHaut niveauHaut = new NiveauFacadierHaut();
						niveauHaut.cmLargeurMaille = dim;
						niveauHaut.cmHauteurNiveau = 200;
						niveauHaut.configFacadier = configFacadier;
						niveauHaut.isAcces = calculFacadierAuto.schemastructure[i, j].Contains("acces");
						niveauHaut.gcInt = calculFacadierAuto.schemastructure[i, j].Contains("gcint");
						structureMailles.niveaux.Add(niveauHaut);
					}
					else
					{
						NiveauFacadierVide niveauVide = new NiveauFacadierVide();
						niveauVide.cmLargeurMaille = dim;
						niveauVide.cmHauteurNiveau = 200;
						niveauVide.configFacadier = configFacadier;
						niveauVide.isDiag = false;
						niveauVide.isDiagInverse = false;
						niveauVide.isAcces = false;
						niveauVide.gcInt = calculFacadierAuto.schemastructure[i, j].Contains("gcint");
						structureMailles.niveaux.Add(niveauVide);
					}
					
				}
				structureVide.mailles.Add(structureMailles);
			}
			
			
			omFacadier.structure = structureVide;
			isDiagAuto = true;

			ConfigurationFacadier configAuto = (ConfigurationFacadier)cbb_ConfigFacadier.SelectedItem;
			bool isContrePaleAuto = this.rb_ContrevPalee.Checked;
			if ((configAuto.idConfig == "GCDouble" || configAuto.idConfig == "lisseSousLisse") & !isContrePaleAuto)
			{
				omFacadier.ajouterDiagChelou((int)nup_LongPasDiago.Value, (int)nup_LongPasMont.Value);
			}
			else if ((configAuto.idConfig == "GCDouble" || configAuto.idConfig == "lisseSousLisse") & isContrePaleAuto && isDiagAuto == true)
			{
				omFacadier.ajouterDiagClassique();
			}
			else if (configAuto.idConfig == "classiqueMDS" || configAuto.idConfig != "classiqueMDS" && cbb_Diagonales.SelectedValue.ToString() == "extInt" && cbb_GardeCorps.SelectedValue.ToString() != "extInt")
			{
				omFacadier.ajouterDiagDepartNonMDS();
			}
			reafficherPlan(false);
		}

		/// <summary>
		/// Applies the guardrail type to every face level before the saving redraw.
		/// </summary>
		private void cbb_GardeCorps_SelectedValueChanged(object sender, EventArgs e)
		{
			string typeGC = this.cbb_GardeCorps.SelectedValue.ToString();

			foreach (InfoMaille iRangee in this.listeInfoMaille)
			{
				foreach (InfoNiveauFace iNiveau in iRangee.listeNiveau)
				{
					iNiveau.typeGC = typeGC;
				}
			}

			reafficherPlan(true);
		}

		/// <summary>
		/// Changing the configuration index fires its own handler, which redraws before the passage
		/// flag is stored in the model.
		/// </summary>
		private void cbbPassagePieton_Click(object sender, EventArgs e)
		{
			if(this.cbbPassagePieton.Checked && this.cbb_ConfigFacadier.SelectedIndex == 0)
			{
				this.cbb_ConfigFacadier.SelectedIndex = 1;
			}

			uneStructure.isPassagePieton = this.cbbPassagePieton.Checked;
			reafficherPlan(true);
		}

		//Hover
		private IGraphControl getMailleHover(EventArgs e)
		{
			IGraphControl myRect = null;
			foreach (IGraphControl t in this.lGraphControl)
			{
				myRect = t;
				return myRect;
			}
			return myRect;
		}

		#region Fonction Windows

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Designer layout and event wiring; the handlers attached here are the ones
		/// InitialisationComboBox and InitValue detach and reattach.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Facadier));
			this.splitContainer1 = new System.Windows.Forms.SplitContainer();
			this.lb_surfaceEchafau = new System.Windows.Forms.Label();
			this.lb_HauteurEchafau = new System.Windows.Forms.Label();
			this.lb_LongueurEchafau = new System.Windows.Forms.Label();
			this.lb_SurfaceTravail = new System.Windows.Forms.Label();
			this.lb_HauteurTravail = new System.Windows.Forms.Label();
			this.lb_LongueurTravail = new System.Windows.Forms.Label();
			this.bt_Annuler = new System.Windows.Forms.Button();
			this.bt_Valider = new System.Windows.Forms.Button();
			this.lb_Responsabilite = new System.Windows.Forms.Label();
			this.timerUserDim = new System.Windows.Forms.Timer(this.components);
			this.contextMenuStripRangee = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
			this.mailleAccesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.diagonalesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.contextMenuStripMaille = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.rotationPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.ajouterPlancherToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
			this.ajouterTourechafToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.ajouterLiaisonToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.ajouterVideToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.ajouterMurToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.grpb_Amarrage = new System.Windows.Forms.GroupBox();
			this.amarLong = new System.Windows.Forms.Label();
			this.amarCourt = new System.Windows.Forms.Label();
			this.num_amarrage = new System.Windows.Forms.NumericUpDown();
			this.lb_nbAmarage = new System.Windows.Forms.Label();
			this.cbb_AmarrageRaccord = new System.Windows.Forms.ComboBox();
			this.cbb_AmarrageBache = new System.Windows.Forms.ComboBox();
			this.grpb_HauteurPlanc = new System.Windows.Forms.GroupBox();
			this.textBoxHauteur = new System.Windows.Forms.TextBox();
			this.lb_metre = new System.Windows.Forms.Label();
			this.grpb_LargeurMailleyy = new System.Windows.Forms.GroupBox();
			this.cbb_Diagonales = new System.Windows.Forms.ComboBox();
			this.grpb_Diagonales = new System.Windows.Forms.GroupBox();
			this.gen_facadier_auto_complexe = new System.Windows.Forms.Button();
			this.gen_facadier_auto_simple = new System.Windows.Forms.Button();
			this.button1 = new System.Windows.Forms.Button();
			this.label6 = new System.Windows.Forms.Label();
			this.textBoxLargeurReg = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.cbb_LargeurMaille = new System.Windows.Forms.ComboBox();
			this.grpb_NombreStruct = new System.Windows.Forms.GroupBox();
			this.label1 = new System.Windows.Forms.Label();
			this.num_NbEchaf = new System.Windows.Forms.NumericUpDown();
			this.lb_Caracs = new System.Windows.Forms.GroupBox();
			this.lb_Surface = new System.Windows.Forms.Label();
			this.lb_Hauteur = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.grpb_AffichCaracteristiq = new System.Windows.Forms.GroupBox();
			this.cbb_ConfigFacadier = new System.Windows.Forms.ComboBox();
			this.groupBoxContreventement = new System.Windows.Forms.GroupBox();
			this.bt_resetDiagoAuto = new System.Windows.Forms.Button();
			this.labelPasMont = new System.Windows.Forms.Label();
			this.labelPasDiago = new System.Windows.Forms.Label();
			this.nup_LongPasMont = new System.Windows.Forms.NumericUpDown();
			this.nup_LongPasDiago = new System.Windows.Forms.NumericUpDown();
			this.rb_DEnsemble = new System.Windows.Forms.RadioButton();
			this.rb_ContrevPalee = new System.Windows.Forms.RadioButton();
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.cbbPassagePieton = new System.Windows.Forms.CheckBox();
			this.gcDepart = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.cbb_Cale = new System.Windows.Forms.ComboBox();
			this.label4 = new System.Windows.Forms.Label();
			this.cbb_Verin = new System.Windows.Forms.ComboBox();
			this.grpb_GardeCorps = new System.Windows.Forms.GroupBox();
			this.gcIntExt = new System.Windows.Forms.Label();
			this.gcExt = new System.Windows.Forms.Label();
			this.label7 = new System.Windows.Forms.Label();
			this.cbb_GardeCorps = new System.Windows.Forms.ComboBox();
			this.grpb_Planchers = new System.Windows.Forms.GroupBox();
			this.cbb_NiveauPlancher = new System.Windows.Forms.ComboBox();
			this.cbbRetraitCadreTete = new System.Windows.Forms.CheckBox();
			this.groupBoxFin = new System.Windows.Forms.GroupBox();
			this.menu_supp = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.menuNiveauProfil = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.labelInfo = new System.Windows.Forms.Label();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.panelStruct = new Noemi.Presentation.DoubleBufferedPanel();
			((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
			this.splitContainer1.Panel1.SuspendLayout();
			this.splitContainer1.Panel2.SuspendLayout();
			this.splitContainer1.SuspendLayout();
			this.contextMenuStripRangee.SuspendLayout();
			this.contextMenuStripMaille.SuspendLayout();
			this.grpb_Amarrage.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.num_amarrage)).BeginInit();
			this.grpb_HauteurPlanc.SuspendLayout();
			this.grpb_LargeurMailleyy.SuspendLayout();
			this.grpb_Diagonales.SuspendLayout();
			this.grpb_NombreStruct.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.num_NbEchaf)).BeginInit();
			this.lb_Caracs.SuspendLayout();
			this.grpb_AffichCaracteristiq.SuspendLayout();
			this.groupBoxContreventement.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.nup_LongPasMont)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.nup_LongPasDiago)).BeginInit();
			this.groupBox2.SuspendLayout();
			this.grpb_GardeCorps.SuspendLayout();
			this.grpb_Planchers.SuspendLayout();
			this.groupBoxFin.SuspendLayout();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// splitContainer1
			// 
			resources.ApplyResources(this.splitContainer1, "splitContainer1");
			this.splitContainer1.Name = "splitContainer1";
			// 
			// splitContainer1.Panel1
			// 
			resources.ApplyResources(this.splitContainer1.Panel1, "splitContainer1.Panel1");
			this.splitContainer1.Panel1.Controls.Add(this.lb_surfaceEchafau);
			this.splitContainer1.Panel1.Controls.Add(this.lb_HauteurEchafau);
			this.splitContainer1.Panel1.Controls.Add(this.lb_LongueurEchafau);
			// 
			// splitContainer1.Panel2
			// 
			resources.ApplyResources(this.splitContainer1.Panel2, "splitContainer1.Panel2");
			this.splitContainer1.Panel2.Controls.Add(this.lb_SurfaceTravail);
			this.splitContainer1.Panel2.Controls.Add(this.lb_HauteurTravail);
			this.splitContainer1.Panel2.Controls.Add(this.lb_LongueurTravail);
			// 
			// lb_surfaceEchafau
			// 
			resources.ApplyResources(this.lb_surfaceEchafau, "lb_surfaceEchafau");
			this.lb_surfaceEchafau.Name = "lb_surfaceEchafau";
			// 
			// lb_HauteurEchafau
			// 
			resources.ApplyResources(this.lb_HauteurEchafau, "lb_HauteurEchafau");
			this.lb_HauteurEchafau.Name = "lb_HauteurEchafau";
			// 
			// lb_LongueurEchafau
			// 
			resources.ApplyResources(this.lb_LongueurEchafau, "lb_LongueurEchafau");
			this.lb_LongueurEchafau.Name = "lb_LongueurEchafau";
			// 
			// lb_SurfaceTravail
			// 
			resources.ApplyResources(this.lb_SurfaceTravail, "lb_SurfaceTravail");
			this.lb_SurfaceTravail.Name = "lb_SurfaceTravail";
			// 
			// lb_HauteurTravail
			// 
			resources.ApplyResources(this.lb_HauteurTravail, "lb_HauteurTravail");
			this.lb_HauteurTravail.Name = "lb_HauteurTravail";
			// 
			// lb_LongueurTravail
			// 
			resources.ApplyResources(this.lb_LongueurTravail, "lb_LongueurTravail");
			this.lb_LongueurTravail.Name = "lb_LongueurTravail";
			// 
			// bt_Annuler
			// 
			resources.ApplyResources(this.bt_Annuler, "bt_Annuler");
			this.bt_Annuler.BackColor = System.Drawing.Color.White;
			this.bt_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.bt_Annuler.Name = "bt_Annuler";
			this.bt_Annuler.UseVisualStyleBackColor = false;
			this.bt_Annuler.Click += new System.EventHandler(this.bt_Annuler_Click);
			// 
			// bt_Valider
			// 
			resources.ApplyResources(this.bt_Valider, "bt_Valider");
			this.bt_Valider.BackColor = System.Drawing.Color.White;
			this.bt_Valider.Name = "bt_Valider";
			this.bt_Valider.UseVisualStyleBackColor = false;
			this.bt_Valider.Click += new System.EventHandler(this.bt_Valider_Click);
			// 
			// lb_Responsabilite
			// 
			resources.ApplyResources(this.lb_Responsabilite, "lb_Responsabilite");
			this.lb_Responsabilite.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(239)))), ((int)(((byte)(77)))), ((int)(((byte)(63)))));
			this.lb_Responsabilite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lb_Responsabilite.ForeColor = System.Drawing.Color.White;
			this.lb_Responsabilite.Name = "lb_Responsabilite";
			// 
			// timerUserDim
			// 
			this.timerUserDim.Interval = 1000;
			// 
			// contextMenuStripRangee
			// 
			this.contextMenuStripRangee.ImageScalingSize = new System.Drawing.Size(24, 24);
			resources.ApplyResources(this.contextMenuStripRangee, "contextMenuStripRangee");
			this.contextMenuStripRangee.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator3,
            this.mailleAccesToolStripMenuItem,
            this.diagonalesToolStripMenuItem});
			this.contextMenuStripRangee.Name = "contextMenuStripRangee";
			// 
			// toolStripSeparator3
			// 
			this.toolStripSeparator3.Name = "toolStripSeparator3";
			resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
			// 
			// mailleAccesToolStripMenuItem
			// 
			resources.ApplyResources(this.mailleAccesToolStripMenuItem, "mailleAccesToolStripMenuItem");
			this.mailleAccesToolStripMenuItem.Name = "mailleAccesToolStripMenuItem";
			this.mailleAccesToolStripMenuItem.Click += new System.EventHandler(this.mailleAccesToolStripMenuItem_Click);
			// 
			// diagonalesToolStripMenuItem
			// 
			resources.ApplyResources(this.diagonalesToolStripMenuItem, "diagonalesToolStripMenuItem");
			this.diagonalesToolStripMenuItem.Name = "diagonalesToolStripMenuItem";
			this.diagonalesToolStripMenuItem.Click += new System.EventHandler(this.diagonalesToolStripMenuItem_Click);
			// 
			// contextMenuStripMaille
			// 
			this.contextMenuStripMaille.ImageScalingSize = new System.Drawing.Size(24, 24);
			resources.ApplyResources(this.contextMenuStripMaille, "contextMenuStripMaille");
			this.contextMenuStripMaille.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.rotationPlancherToolStripMenuItem,
            this.ajouterPlancherToolStripMenuItem,
            this.toolStripSeparator2,
            this.ajouterTourechafToolStripMenuItem,
            this.ajouterLiaisonToolStripMenuItem,
            this.ajouterVideToolStripMenuItem,
            this.ajouterMurToolStripMenuItem});
			this.contextMenuStripMaille.Name = "menu_supp";
			// 
			// rotationPlancherToolStripMenuItem
			// 
			resources.ApplyResources(this.rotationPlancherToolStripMenuItem, "rotationPlancherToolStripMenuItem");
			this.rotationPlancherToolStripMenuItem.Name = "rotationPlancherToolStripMenuItem";
			// 
			// ajouterPlancherToolStripMenuItem
			// 
			resources.ApplyResources(this.ajouterPlancherToolStripMenuItem, "ajouterPlancherToolStripMenuItem");
			this.ajouterPlancherToolStripMenuItem.Name = "ajouterPlancherToolStripMenuItem";
			// 
			// toolStripSeparator2
			// 
			this.toolStripSeparator2.Name = "toolStripSeparator2";
			resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
			// 
			// ajouterTourechafToolStripMenuItem
			// 
			resources.ApplyResources(this.ajouterTourechafToolStripMenuItem, "ajouterTourechafToolStripMenuItem");
			this.ajouterTourechafToolStripMenuItem.Name = "ajouterTourechafToolStripMenuItem";
			// 
			// ajouterLiaisonToolStripMenuItem
			// 
			resources.ApplyResources(this.ajouterLiaisonToolStripMenuItem, "ajouterLiaisonToolStripMenuItem");
			this.ajouterLiaisonToolStripMenuItem.Name = "ajouterLiaisonToolStripMenuItem";
			// 
			// ajouterVideToolStripMenuItem
			// 
			resources.ApplyResources(this.ajouterVideToolStripMenuItem, "ajouterVideToolStripMenuItem");
			this.ajouterVideToolStripMenuItem.Name = "ajouterVideToolStripMenuItem";
			// 
			// ajouterMurToolStripMenuItem
			// 
			resources.ApplyResources(this.ajouterMurToolStripMenuItem, "ajouterMurToolStripMenuItem");
			this.ajouterMurToolStripMenuItem.Name = "ajouterMurToolStripMenuItem";
			// 
			// grpb_Amarrage
			// 
			resources.ApplyResources(this.grpb_Amarrage, "grpb_Amarrage");
			this.grpb_Amarrage.BackColor = System.Drawing.Color.Transparent;
			this.grpb_Amarrage.Controls.Add(this.amarLong);
			this.grpb_Amarrage.Controls.Add(this.amarCourt);
			this.grpb_Amarrage.Controls.Add(this.num_amarrage);
			this.grpb_Amarrage.Controls.Add(this.lb_nbAmarage);
			this.grpb_Amarrage.Controls.Add(this.cbb_AmarrageRaccord);
			this.grpb_Amarrage.Controls.Add(this.cbb_AmarrageBache);
			this.grpb_Amarrage.Name = "grpb_Amarrage";
			this.grpb_Amarrage.TabStop = false;
			// 
			// amarLong
			// 
			resources.ApplyResources(this.amarLong, "amarLong");
			this.amarLong.Name = "amarLong";
			// 
			// amarCourt
			// 
			resources.ApplyResources(this.amarCourt, "amarCourt");
			this.amarCourt.Name = "amarCourt";
			// 
			// num_amarrage
			// 
			resources.ApplyResources(this.num_amarrage, "num_amarrage");
			this.num_amarrage.BackColor = System.Drawing.Color.White;
			this.num_amarrage.Maximum = new decimal(new int[] {
            3000,
            0,
            0,
            0});
			this.num_amarrage.Name = "num_amarrage";
			// 
			// lb_nbAmarage
			// 
			resources.ApplyResources(this.lb_nbAmarage, "lb_nbAmarage");
			this.lb_nbAmarage.Name = "lb_nbAmarage";
			// 
			// cbb_AmarrageRaccord
			// 
			resources.ApplyResources(this.cbb_AmarrageRaccord, "cbb_AmarrageRaccord");
			this.cbb_AmarrageRaccord.BackColor = System.Drawing.Color.White;
			this.cbb_AmarrageRaccord.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbb_AmarrageRaccord.FormattingEnabled = true;
			this.cbb_AmarrageRaccord.Name = "cbb_AmarrageRaccord";
			// 
			// cbb_AmarrageBache
			// 
			resources.ApplyResources(this.cbb_AmarrageBache, "cbb_AmarrageBache");
			this.cbb_AmarrageBache.BackColor = System.Drawing.Color.White;
			this.cbb_AmarrageBache.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbb_AmarrageBache.FormattingEnabled = true;
			this.cbb_AmarrageBache.Name = "cbb_AmarrageBache";
			this.cbb_AmarrageBache.SelectedIndexChanged += new System.EventHandler(this.cbb_AmarrageBache_SelectedIndexChanged);
			// 
			// grpb_HauteurPlanc
			// 
			resources.ApplyResources(this.grpb_HauteurPlanc, "grpb_HauteurPlanc");
			this.grpb_HauteurPlanc.BackColor = System.Drawing.Color.Transparent;
			this.grpb_HauteurPlanc.Controls.Add(this.textBoxHauteur);
			this.grpb_HauteurPlanc.Controls.Add(this.lb_metre);
			this.grpb_HauteurPlanc.Name = "grpb_HauteurPlanc";
			this.grpb_HauteurPlanc.TabStop = false;
			// 
			// textBoxHauteur
			// 
			this.textBoxHauteur.AcceptsTab = true;
			resources.ApplyResources(this.textBoxHauteur, "textBoxHauteur");
			this.textBoxHauteur.Name = "textBoxHauteur";
			this.textBoxHauteur.TextChanged += new System.EventHandler(this.textBoxHauteur_TextChanged);
			this.textBoxHauteur.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxHauteur_KeyPress);
			// 
			// lb_metre
			// 
			resources.ApplyResources(this.lb_metre, "lb_metre");
			this.lb_metre.Name = "lb_metre";
			// 
			// grpb_LargeurMailleyy
			// 
			resources.ApplyResources(this.grpb_LargeurMailleyy, "grpb_LargeurMailleyy");
			this.grpb_LargeurMailleyy.BackColor = System.Drawing.Color.Transparent;
			this.grpb_LargeurMailleyy.Controls.Add(this.cbb_Diagonales);
			this.grpb_LargeurMailleyy.Name = "grpb_LargeurMailleyy";
			this.grpb_LargeurMailleyy.TabStop = false;
			// 
			// cbb_Diagonales
			// 
			resources.ApplyResources(this.cbb_Diagonales, "cbb_Diagonales");
			this.cbb_Diagonales.BackColor = System.Drawing.Color.White;
			this.cbb_Diagonales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbb_Diagonales.Name = "cbb_Diagonales";
			this.cbb_Diagonales.SelectedValueChanged += new System.EventHandler(this.cbb_LargeurMaille_SelectedValueChanged);
			// 
			// grpb_Diagonales
			// 
			resources.ApplyResources(this.grpb_Diagonales, "grpb_Diagonales");
			this.grpb_Diagonales.BackColor = System.Drawing.Color.Transparent;
			this.grpb_Diagonales.Controls.Add(this.gen_facadier_auto_complexe);
			this.grpb_Diagonales.Controls.Add(this.gen_facadier_auto_simple);
			this.grpb_Diagonales.Controls.Add(this.button1);
			this.grpb_Diagonales.Controls.Add(this.label6);
			this.grpb_Diagonales.Controls.Add(this.textBoxLargeurReg);
			this.grpb_Diagonales.Controls.Add(this.label3);
			this.grpb_Diagonales.Controls.Add(this.cbb_LargeurMaille);
			this.grpb_Diagonales.Name = "grpb_Diagonales";
			this.grpb_Diagonales.TabStop = false;
			// 
			// gen_facadier_auto_complexe
			// 
			this.gen_facadier_auto_complexe.BackColor = System.Drawing.Color.LightBlue;
			resources.ApplyResources(this.gen_facadier_auto_complexe, "gen_facadier_auto_complexe");
			this.gen_facadier_auto_complexe.Name = "gen_facadier_auto_complexe";
			this.gen_facadier_auto_complexe.UseVisualStyleBackColor = false;
			this.gen_facadier_auto_complexe.Click += new System.EventHandler(this.gen_facadier_auto_complexe_Click);
			// 
			// gen_facadier_auto_simple
			// 
			this.gen_facadier_auto_simple.BackColor = System.Drawing.Color.LightBlue;
			resources.ApplyResources(this.gen_facadier_auto_simple, "gen_facadier_auto_simple");
			this.gen_facadier_auto_simple.Name = "gen_facadier_auto_simple";
			this.gen_facadier_auto_simple.UseVisualStyleBackColor = false;
			this.gen_facadier_auto_simple.Click += new System.EventHandler(this.gen_facadier_auto_simple_Click);
			// 
			// button1
			// 
			this.button1.BackColor = System.Drawing.Color.LightBlue;
			resources.ApplyResources(this.button1, "button1");
			this.button1.Name = "button1";
			this.button1.UseVisualStyleBackColor = false;
			this.button1.Click += new System.EventHandler(this.button1_Click);
			// 
			// label6
			// 
			resources.ApplyResources(this.label6, "label6");
			this.label6.Name = "label6";
			// 
			// textBoxLargeurReg
			// 
			this.textBoxLargeurReg.AcceptsTab = true;
			resources.ApplyResources(this.textBoxLargeurReg, "textBoxLargeurReg");
			this.textBoxLargeurReg.Name = "textBoxLargeurReg";
			// 
			// label3
			// 
			resources.ApplyResources(this.label3, "label3");
			this.label3.Name = "label3";
			// 
			// cbb_LargeurMaille
			// 
			resources.ApplyResources(this.cbb_LargeurMaille, "cbb_LargeurMaille");
			this.cbb_LargeurMaille.BackColor = System.Drawing.Color.White;
			this.cbb_LargeurMaille.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbb_LargeurMaille.FormattingEnabled = true;
			this.cbb_LargeurMaille.Name = "cbb_LargeurMaille";
			// 
			// grpb_NombreStruct
			// 
			resources.ApplyResources(this.grpb_NombreStruct, "grpb_NombreStruct");
			this.grpb_NombreStruct.BackColor = System.Drawing.Color.Transparent;
			this.grpb_NombreStruct.Controls.Add(this.label1);
			this.grpb_NombreStruct.Controls.Add(this.num_NbEchaf);
			this.grpb_NombreStruct.Name = "grpb_NombreStruct";
			this.grpb_NombreStruct.TabStop = false;
			// 
			// label1
			// 
			resources.ApplyResources(this.label1, "label1");
			this.label1.Name = "label1";
			// 
			// num_NbEchaf
			// 
			resources.ApplyResources(this.num_NbEchaf, "num_NbEchaf");
			this.num_NbEchaf.BackColor = System.Drawing.Color.White;
			this.num_NbEchaf.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
			this.num_NbEchaf.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
			this.num_NbEchaf.Name = "num_NbEchaf";
			this.num_NbEchaf.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
			// 
			// lb_Caracs
			// 
			resources.ApplyResources(this.lb_Caracs, "lb_Caracs");
			this.lb_Caracs.BackColor = System.Drawing.Color.Transparent;
			this.lb_Caracs.Controls.Add(this.lb_Surface);
			this.lb_Caracs.Controls.Add(this.lb_Hauteur);
			this.lb_Caracs.Controls.Add(this.label2);
			this.lb_Caracs.Controls.Add(this.grpb_AffichCaracteristiq);
			this.lb_Caracs.Name = "lb_Caracs";
			this.lb_Caracs.TabStop = false;
			// 
			// lb_Surface
			// 
			resources.ApplyResources(this.lb_Surface, "lb_Surface");
			this.lb_Surface.Name = "lb_Surface";
			// 
			// lb_Hauteur
			// 
			resources.ApplyResources(this.lb_Hauteur, "lb_Hauteur");
			this.lb_Hauteur.Name = "lb_Hauteur";
			// 
			// label2
			// 
			resources.ApplyResources(this.label2, "label2");
			this.label2.Name = "label2";
			// 
			// grpb_AffichCaracteristiq
			// 
			resources.ApplyResources(this.grpb_AffichCaracteristiq, "grpb_AffichCaracteristiq");
			this.grpb_AffichCaracteristiq.Controls.Add(this.splitContainer1);
			this.grpb_AffichCaracteristiq.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.grpb_AffichCaracteristiq.Name = "grpb_AffichCaracteristiq";
			this.grpb_AffichCaracteristiq.TabStop = false;
			// 
			// cbb_ConfigFacadier
			// 
			resources.ApplyResources(this.cbb_ConfigFacadier, "cbb_ConfigFacadier");
			this.cbb_ConfigFacadier.BackColor = System.Drawing.Color.White;
			this.cbb_ConfigFacadier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbb_ConfigFacadier.Name = "cbb_ConfigFacadier";
			this.cbb_ConfigFacadier.SelectedValueChanged += new System.EventHandler(this.cbb_ConfigFacadier_SelectedValueChanged);
			// 
			// groupBoxContreventement
			// 
			resources.ApplyResources(this.groupBoxContreventement, "groupBoxContreventement");
			this.groupBoxContreventement.BackColor = System.Drawing.Color.Transparent;
			this.groupBoxContreventement.Controls.Add(this.bt_resetDiagoAuto);
			this.groupBoxContreventement.Controls.Add(this.labelPasMont);
			this.groupBoxContreventement.Controls.Add(this.labelPasDiago);
			this.groupBoxContreventement.Controls.Add(this.nup_LongPasMont);
			this.groupBoxContreventement.Controls.Add(this.nup_LongPasDiago);
			this.groupBoxContreventement.Controls.Add(this.rb_DEnsemble);
			this.groupBoxContreventement.Controls.Add(this.rb_ContrevPalee);
			this.groupBoxContreventement.Name = "groupBoxContreventement";
			this.groupBoxContreventement.TabStop = false;
			// 
			// bt_resetDiagoAuto
			// 
			resources.ApplyResources(this.bt_resetDiagoAuto, "bt_resetDiagoAuto");
			this.bt_resetDiagoAuto.BackColor = System.Drawing.Color.White;
			this.bt_resetDiagoAuto.Name = "bt_resetDiagoAuto";
			this.bt_resetDiagoAuto.UseVisualStyleBackColor = false;
			this.bt_resetDiagoAuto.Click += new System.EventHandler(this.bt_resetDiagoAuto_Click);
			// 
			// labelPasMont
			// 
			resources.ApplyResources(this.labelPasMont, "labelPasMont");
			this.labelPasMont.Name = "labelPasMont";
			// 
			// labelPasDiago
			// 
			resources.ApplyResources(this.labelPasDiago, "labelPasDiago");
			this.labelPasDiago.Name = "labelPasDiago";
			// 
			// nup_LongPasMont
			// 
			resources.ApplyResources(this.nup_LongPasMont, "nup_LongPasMont");
			this.nup_LongPasMont.Maximum = new decimal(new int[] {
            10,
            0,
            0,
            0});
			this.nup_LongPasMont.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.nup_LongPasMont.Name = "nup_LongPasMont";
			this.nup_LongPasMont.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.nup_LongPasMont.ValueChanged += new System.EventHandler(this.nup_LongPasDiago_ValueChanged);
			// 
			// nup_LongPasDiago
			// 
			resources.ApplyResources(this.nup_LongPasDiago, "nup_LongPasDiago");
			this.nup_LongPasDiago.Maximum = new decimal(new int[] {
            10,
            0,
            0,
            0});
			this.nup_LongPasDiago.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.nup_LongPasDiago.Name = "nup_LongPasDiago";
			this.nup_LongPasDiago.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.nup_LongPasDiago.ValueChanged += new System.EventHandler(this.nup_LongPasDiago_ValueChanged);
			// 
			// rb_DEnsemble
			// 
			resources.ApplyResources(this.rb_DEnsemble, "rb_DEnsemble");
			this.rb_DEnsemble.Name = "rb_DEnsemble";
			this.rb_DEnsemble.UseVisualStyleBackColor = true;
			// 
			// rb_ContrevPalee
			// 
			resources.ApplyResources(this.rb_ContrevPalee, "rb_ContrevPalee");
			this.rb_ContrevPalee.Checked = true;
			this.rb_ContrevPalee.Name = "rb_ContrevPalee";
			this.rb_ContrevPalee.TabStop = true;
			this.rb_ContrevPalee.UseVisualStyleBackColor = true;
			this.rb_ContrevPalee.CheckedChanged += new System.EventHandler(this.onCbbVerinCaleChanged);
			// 
			// groupBox2
			// 
			resources.ApplyResources(this.groupBox2, "groupBox2");
			this.groupBox2.BackColor = System.Drawing.Color.Transparent;
			this.groupBox2.Controls.Add(this.cbbPassagePieton);
			this.groupBox2.Controls.Add(this.gcDepart);
			this.groupBox2.Controls.Add(this.cbb_ConfigFacadier);
			this.groupBox2.Controls.Add(this.label5);
			this.groupBox2.Controls.Add(this.cbb_Cale);
			this.groupBox2.Controls.Add(this.label4);
			this.groupBox2.Controls.Add(this.cbb_Verin);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.TabStop = false;
			// 
			// cbbPassagePieton
			// 
			resources.ApplyResources(this.cbbPassagePieton, "cbbPassagePieton");
			this.cbbPassagePieton.Name = "cbbPassagePieton";
			this.cbbPassagePieton.UseVisualStyleBackColor = true;
			this.cbbPassagePieton.Click += new System.EventHandler(this.cbbPassagePieton_Click);
			// 
			// gcDepart
			// 
			resources.ApplyResources(this.gcDepart, "gcDepart");
			this.gcDepart.Name = "gcDepart";
			// 
			// label5
			// 
			resources.ApplyResources(this.label5, "label5");
			this.label5.Name = "label5";
			// 
			// cbb_Cale
			// 
			resources.ApplyResources(this.cbb_Cale, "cbb_Cale");
			this.cbb_Cale.BackColor = System.Drawing.Color.White;
			this.cbb_Cale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbb_Cale.FormattingEnabled = true;
			this.cbb_Cale.Name = "cbb_Cale";
			this.cbb_Cale.SelectedValueChanged += new System.EventHandler(this.onCbbVerinCaleChanged);
			// 
			// label4
			// 
			resources.ApplyResources(this.label4, "label4");
			this.label4.Name = "label4";
			// 
			// cbb_Verin
			// 
			resources.ApplyResources(this.cbb_Verin, "cbb_Verin");
			this.cbb_Verin.BackColor = System.Drawing.Color.White;
			this.cbb_Verin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbb_Verin.FormattingEnabled = true;
			this.cbb_Verin.Name = "cbb_Verin";
			this.cbb_Verin.SelectedValueChanged += new System.EventHandler(this.onCbbVerinCaleChanged);
			// 
			// grpb_GardeCorps
			// 
			resources.ApplyResources(this.grpb_GardeCorps, "grpb_GardeCorps");
			this.grpb_GardeCorps.BackColor = System.Drawing.Color.Transparent;
			this.grpb_GardeCorps.Controls.Add(this.gcIntExt);
			this.grpb_GardeCorps.Controls.Add(this.gcExt);
			this.grpb_GardeCorps.Controls.Add(this.label7);
			this.grpb_GardeCorps.Controls.Add(this.cbb_GardeCorps);
			this.grpb_GardeCorps.Name = "grpb_GardeCorps";
			this.grpb_GardeCorps.TabStop = false;
			// 
			// gcIntExt
			// 
			resources.ApplyResources(this.gcIntExt, "gcIntExt");
			this.gcIntExt.Name = "gcIntExt";
			// 
			// gcExt
			// 
			resources.ApplyResources(this.gcExt, "gcExt");
			this.gcExt.Name = "gcExt";
			// 
			// label7
			// 
			resources.ApplyResources(this.label7, "label7");
			this.label7.Name = "label7";
			// 
			// cbb_GardeCorps
			// 
			resources.ApplyResources(this.cbb_GardeCorps, "cbb_GardeCorps");
			this.cbb_GardeCorps.BackColor = System.Drawing.Color.White;
			this.cbb_GardeCorps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbb_GardeCorps.FormattingEnabled = true;
			this.cbb_GardeCorps.Name = "cbb_GardeCorps";
			this.cbb_GardeCorps.SelectedValueChanged += new System.EventHandler(this.cbb_GardeCorps_SelectedValueChanged);
			// 
			// grpb_Planchers
			// 
			resources.ApplyResources(this.grpb_Planchers, "grpb_Planchers");
			this.grpb_Planchers.BackColor = System.Drawing.Color.Transparent;
			this.grpb_Planchers.Controls.Add(this.cbb_NiveauPlancher);
			this.grpb_Planchers.Name = "grpb_Planchers";
			this.grpb_Planchers.TabStop = false;
			// 
			// cbb_NiveauPlancher
			// 
			resources.ApplyResources(this.cbb_NiveauPlancher, "cbb_NiveauPlancher");
			this.cbb_NiveauPlancher.BackColor = System.Drawing.Color.White;
			this.cbb_NiveauPlancher.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbb_NiveauPlancher.FormattingEnabled = true;
			this.cbb_NiveauPlancher.Name = "cbb_NiveauPlancher";
			// 
			// cbbRetraitCadreTete
			// 
			resources.ApplyResources(this.cbbRetraitCadreTete, "cbbRetraitCadreTete");
			this.cbbRetraitCadreTete.Name = "cbbRetraitCadreTete";
			this.cbbRetraitCadreTete.UseVisualStyleBackColor = true;
			// 
			// groupBoxFin
			// 
			resources.ApplyResources(this.groupBoxFin, "groupBoxFin");
			this.groupBoxFin.Controls.Add(this.cbbRetraitCadreTete);
			this.groupBoxFin.Name = "groupBoxFin";
			this.groupBoxFin.TabStop = false;
			// 
			// menu_supp
			// 
			this.menu_supp.ImageScalingSize = new System.Drawing.Size(24, 24);
			resources.ApplyResources(this.menu_supp, "menu_supp");
			this.menu_supp.Name = "menu_supp";
			this.menu_supp.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.menu_supp_ItemClicked);
			// 
			// menuNiveauProfil
			// 
			this.menuNiveauProfil.ImageScalingSize = new System.Drawing.Size(24, 24);
			resources.ApplyResources(this.menuNiveauProfil, "menuNiveauProfil");
			this.menuNiveauProfil.Name = "menuNiveauProfil";
			this.menuNiveauProfil.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.menuNiveauProfil_ItemClicked);
			// 
			// labelInfo
			// 
			resources.ApplyResources(this.labelInfo, "labelInfo");
			this.labelInfo.Name = "labelInfo";
			this.labelInfo.Tag = "";
			// 
			// groupBox1
			// 
			resources.ApplyResources(this.groupBox1, "groupBox1");
			this.groupBox1.Controls.Add(this.labelInfo);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.TabStop = false;
			// 
			// panelStruct
			// 
			this.panelStruct.BackColor = System.Drawing.Color.White;
			this.panelStruct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			resources.ApplyResources(this.panelStruct, "panelStruct");
			this.panelStruct.Name = "panelStruct";
			this.panelStruct.Paint += new System.Windows.Forms.PaintEventHandler(this.panelStruct_Paint);
			this.panelStruct.MouseClick += new System.Windows.Forms.MouseEventHandler(this.panelStruct_MouseClick);
			this.panelStruct.MouseDown += new System.Windows.Forms.MouseEventHandler(this.panelStruct_MouseDown);
			// 
			// FM_Facadier
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.groupBoxFin);
			this.Controls.Add(this.groupBoxContreventement);
			this.Controls.Add(this.grpb_Planchers);
			this.Controls.Add(this.grpb_GardeCorps);
			this.Controls.Add(this.groupBox2);
			this.Controls.Add(this.lb_Caracs);
			this.Controls.Add(this.grpb_NombreStruct);
			this.Controls.Add(this.grpb_Diagonales);
			this.Controls.Add(this.grpb_LargeurMailleyy);
			this.Controls.Add(this.grpb_HauteurPlanc);
			this.Controls.Add(this.grpb_Amarrage);
			this.Controls.Add(this.bt_Annuler);
			this.Controls.Add(this.bt_Valider);
			this.Controls.Add(this.lb_Responsabilite);
			this.Controls.Add(this.panelStruct);
			this.Name = "FM_Facadier";
			this.ShowInTaskbar = false;
			this.splitContainer1.Panel1.ResumeLayout(false);
			this.splitContainer1.Panel2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
			this.splitContainer1.ResumeLayout(false);
			this.contextMenuStripRangee.ResumeLayout(false);
			this.contextMenuStripMaille.ResumeLayout(false);
			this.grpb_Amarrage.ResumeLayout(false);
			this.grpb_Amarrage.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.num_amarrage)).EndInit();
			this.grpb_HauteurPlanc.ResumeLayout(false);
			this.grpb_HauteurPlanc.PerformLayout();
			this.grpb_LargeurMailleyy.ResumeLayout(false);
			this.grpb_Diagonales.ResumeLayout(false);
			this.grpb_Diagonales.PerformLayout();
			this.grpb_NombreStruct.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.num_NbEchaf)).EndInit();
			this.lb_Caracs.ResumeLayout(false);
			this.lb_Caracs.PerformLayout();
			this.grpb_AffichCaracteristiq.ResumeLayout(false);
			this.groupBoxContreventement.ResumeLayout(false);
			this.groupBoxContreventement.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.nup_LongPasMont)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.nup_LongPasDiago)).EndInit();
			this.groupBox2.ResumeLayout(false);
			this.groupBox2.PerformLayout();
			this.grpb_GardeCorps.ResumeLayout(false);
			this.grpb_GardeCorps.PerformLayout();
			this.grpb_Planchers.ResumeLayout(false);
			this.groupBoxFin.ResumeLayout(false);
			this.groupBoxFin.PerformLayout();
			this.groupBox1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Double-buffered panel on which the plan is painted and clicked.
		/// </summary>
		private DoubleBufferedPanel panelStruct;
		private Button bt_Annuler;
		private System.Windows.Forms.SplitContainer splitContainer1;
		internal System.Windows.Forms.Button bt_Valider;
		private System.Windows.Forms.Label lb_Responsabilite;
		/// <summary>
		/// Restarted on each change of the user size box.
		/// </summary>
		private System.Windows.Forms.Timer timerUserDim;
		private System.Windows.Forms.ContextMenuStrip contextMenuStripRangee;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
		private System.Windows.Forms.ToolStripMenuItem mailleAccesToolStripMenuItem;
		private System.Windows.Forms.ContextMenuStrip contextMenuStripMaille;
		private System.Windows.Forms.ToolStripMenuItem rotationPlancherToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem ajouterPlancherToolStripMenuItem;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
		private System.Windows.Forms.ToolStripMenuItem ajouterTourechafToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem ajouterLiaisonToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem ajouterVideToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem ajouterMurToolStripMenuItem;
		private System.Windows.Forms.GroupBox grpb_Amarrage;
		internal System.Windows.Forms.NumericUpDown num_amarrage;
		private System.Windows.Forms.Label lb_nbAmarage;
		internal System.Windows.Forms.ComboBox cbb_AmarrageRaccord;
		internal System.Windows.Forms.ComboBox cbb_AmarrageBache;
		private System.Windows.Forms.GroupBox grpb_HauteurPlanc;
		private System.Windows.Forms.Label lb_metre;
		private System.Windows.Forms.GroupBox grpb_LargeurMailleyy;
		internal System.Windows.Forms.ComboBox cbb_Diagonales;
		private System.Windows.Forms.GroupBox grpb_Diagonales;
		internal System.Windows.Forms.ComboBox cbb_LargeurMaille;
		private System.Windows.Forms.GroupBox grpb_NombreStruct;
		internal System.Windows.Forms.NumericUpDown num_NbEchaf;
		private System.Windows.Forms.GroupBox lb_Caracs;
		private System.Windows.Forms.Label lb_Surface;
		private System.Windows.Forms.Label lb_Hauteur;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.GroupBox grpb_AffichCaracteristiq;
		private System.Windows.Forms.Label lb_surfaceEchafau;
		private System.Windows.Forms.Label lb_HauteurEchafau;
		private System.Windows.Forms.Label lb_LongueurEchafau;
		private System.Windows.Forms.Label lb_SurfaceTravail;
		private System.Windows.Forms.Label lb_HauteurTravail;
		private System.Windows.Forms.Label lb_LongueurTravail;
		private System.Windows.Forms.TextBox textBoxHauteur;
		internal System.Windows.Forms.ComboBox cbb_ConfigFacadier;
		private System.Windows.Forms.GroupBox groupBoxContreventement;
		private System.Windows.Forms.Label labelPasMont;
		private System.Windows.Forms.Label labelPasDiago;
		private System.Windows.Forms.NumericUpDown nup_LongPasMont;
		private System.Windows.Forms.NumericUpDown nup_LongPasDiago;
		private System.Windows.Forms.RadioButton rb_DEnsemble;
		private System.Windows.Forms.RadioButton rb_ContrevPalee;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.Label label5;
		internal System.Windows.Forms.ComboBox cbb_Cale;
		private System.Windows.Forms.Label label4;
		internal System.Windows.Forms.ComboBox cbb_Verin;
		private System.Windows.Forms.GroupBox grpb_GardeCorps;
		internal System.Windows.Forms.ComboBox cbb_GardeCorps;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Button button1;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.TextBox textBoxLargeurReg;
		private System.Windows.Forms.ToolStripMenuItem diagonalesToolStripMenuItem;
		private System.Windows.Forms.Button bt_resetDiagoAuto;
		private System.Windows.Forms.GroupBox grpb_Planchers;
		internal System.Windows.Forms.ComboBox cbb_NiveauPlancher;
		internal System.Windows.Forms.Label label1;
		private System.Windows.Forms.CheckBox cbbRetraitCadreTete;
		private System.Windows.Forms.GroupBox groupBoxFin;
		private ContextMenuStrip menu_supp;
		private Button gen_facadier_auto_simple;
		private Button gen_facadier_auto_complexe;

		private ContextMenuStrip menuNiveauProfil;
		private Label amarLong;
		private Label amarCourt;
		private Label gcDepart;
		private Label label7;
		private Label gcIntExt;
		private Label gcExt;
		private CheckBox cbbPassagePieton;
		private Label labelInfo;
		private GroupBox groupBox1;
	}
}
