/*
 * Holds the state of one maille of a grid and turns it into drawable graph parts. Each maille has
 * one structure type at a time: tec, liaison, extension, console, mur, vide, poutre or poteau. The
 * setters keep these types mostly exclusive. Each maille also has four InfoSide records, its eight
 * neighbours in tMaille and its four corner posts in tPoteau; the owner must fill in the
 * neighbours before any neighbour test runs. Validation methods read the neighbours to accept or
 * refuse a type. majGraph builds the graph object, which the majAuto methods then decorate with
 * frames, moises and posts, so majGraph must run first. The rotation methods choose the floor
 * orientation and redraw only the floor.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Collections.Generic;

using System.Windows.Input;
using System.Windows.Media;
using System.Reflection;
using System.Resources;
using System.Drawing;
using System.Windows.Media.Imaging;


namespace Noemi.Presentation.TaldaNor
{
	/// <summary>
	/// One maille of the grid. The checks below use the neighbour indices clockwise from the
	/// top-left corner: 0 top-left, 1 top, 2 top-right, 3 right, 4 bottom-right, 5 bottom, 6
	/// bottom-left, 7 left. For example, majAutoCadreTec adds the top frame when tMaille[1] is not
	/// tec. Post indices in tPoteau are corners: 0 top-left, 1 top-right, 2 bottom-right, 3
	/// bottom-left. This is why addCadreTop is paired with tPoteau[1] and addCadreLeft with
	/// tPoteau[0].
	/// </summary>
	public class InfoMaille : IGraphControl
	{
		/// <summary>
		/// Looks up the localized strings for the label tooltip and the warning boxes; the
		/// constructor creates it from the executing assembly's resources.
		/// </summary>
		protected System.Resources.ResourceManager maRM;

		/// <summary>
		/// The graph that majGraph builds for every type except vide, mur and poutre. The add and
		/// majAuto methods draw onto it, so majGraph must have run first. Each majGraph call
		/// replaces it with a fresh object, which drops the pieces added before.
		/// </summary>
		public Graph.Maille _gMaille;
		/// <summary>
		/// Wall drawing that majGraph sets for mur and poutre and clears for the other types; draw
		/// uses it only while isMur or isPoutre is set.
		/// </summary>
		Graph.Mur _gMur;
		/// <summary>
		/// Caption that majGraph builds when text is not empty; draw paints it after the maille so
		/// it appears on top.
		/// </summary>
		GText _gText;

		/// <summary>
		/// Together with decalageY2 it reduces the drawn height, since majGraph uses cmDimension -
		/// decalageY1 + decalageY2. majDecalage keeps the two offsets equal and opposite.
		/// </summary>
		public int decalageY1 = 0; //Décalage du coin haut gauche
		public int decalageY2 = 0; //Décalage du coin bas droite

		//Taille de la maille
		private int cmHeight = 0;
		//Label sur lequel on va modifier la taille de la maille
		public System.Windows.Forms.Label labelHeightMaille;

		//Taille que le graph enleve a la taille de la maille et de la chaussette
		private int _dec = 0;

		//Sert à retourner les InfoMaille suivant position
		public InfoPoteau[] tPoteau;
		/// <summary>
		/// The eight neighbours, indexed as described on the class; a null entry means there is no
		/// maille on that side. Many methods read entries of this array without checking the array
		/// itself, so it must be assigned before validation, majAuto or rotation calls.
		/// </summary>
		public InfoMaille[] tMaille;

		//Pour le tour à 4 poteaux (utilisé pour tour à 4, 6, 9, x poteaux)
		public bool isTour4P = false;
		//Pour le tour à 6 poteaux
		public bool isTour6P = false;
		//Pour le tour à 9 poteaux
		public bool isTour9P = false;

		/// <summary>
		/// Set to true by setRotationPlancherDamier once it has fixed this maille's floor
		/// orientation from its row and column.
		/// </summary>
		public bool isRotationPlancherValidée = false;
		/// <summary>
		/// Passed on to the Tour4P, Tour6P and Tour9P objects built here, and used by
		/// verifCadreEntree to choose between the two-step and one-step neighbour rules.
		/// </summary>
		private Noemi.Metier.om_Structure typeStructure;

		/// <summary>
		/// Screen area from the last majGraph call, in pixels after scaling; isClick tests points
		/// against it.
		/// </summary>
		private System.Drawing.Rectangle _rectangle;
		/// <summary>
		/// Type flags. Most public setters keep them exclusive by calling reset. The tube collier
		/// and diagonal extension setters only store the value, so those two flags combine with
		/// another type.
		/// </summary>
		private bool _isPlancher = false;
		private bool _isRotationPlancher = false;
		private bool _isTec = false;
		private bool _isTubeCollier = false;
		private bool _isLiaison = false;
		private bool _isExtension = false;
		private bool _isDiagoExtension = false;
		private bool _isMur = false;
		private bool _isPoutre = false;
		private bool _isPoteau = false;
		private bool _isVide = false;
		private bool _isConsole = false;
		private string _text = null;

		/// <summary>
		/// Records of what was added on each side: frame, moise, Gc, liaison, extension, diagonal
		/// direction, entrances. The constructor creates them before it sets isTec, and the side
		/// properties below read them directly.
		/// </summary>
		public InfoSide iSideLeft;
		public InfoSide iSideTop;
		public InfoSide iSideRight;
		public InfoSide iSideBottom;

		/// <summary>
		/// Per-side error flags. The moise, liaison and extension methods pass them to the graph
		/// calls for the matching side, and the floor drawing receives isErreurPlancher.
		/// </summary>
		public bool isErreurMoiseHaut     = false;
		public bool isErreurMoiseBas      = false;
		public bool isErreurMoiseGauche   = false;
		public bool isErreurMoiseDroite   = false;
		public bool isErreurPlancher      = false;

		/// <summary>
		/// Row and column descriptors that give this maille's sizes in cm through cmDimension and
		/// mark extension spans through isExtension. Width is horizontal and height is vertical, as
		/// the left/right and top/bottom checks use them.
		/// </summary>
		public InfoRangee rWidth;
		public InfoRangee rHeight;

		#region Get/Set
		/// <summary>
		/// Setting the height re-derives the two offsets and then refreshes the label, in that
		/// order, so the label always shows the value just stored. Example with rHeight.cmDimension
		/// 150: setting 100 gives decalageY1 25 and decalageY2 -25.
		/// </summary>
		public int CmHeight
		{
			get { return cmHeight; }
			set
			{
				cmHeight = value;
				//1. Décalage
				majDecalage();

				//2. Mettre le label à jour
				majLabelDimension();
			}
		}
		public System.Drawing.Rectangle Rectangle
		{
			get { return _rectangle; }
			set { _rectangle = value; }
		}
		/// <summary>
		/// A floor is kept only on a tec, liaison or console maille, and only when
		/// isPlancherPossible agrees; any other type turns the request into false. The isTec,
		/// isExtension, isMur, isVide and isConsole setters write the backing field directly and
		/// bypass this check.
		/// </summary>
		public bool isPlancher
		{
			get { return _isPlancher; }
			set
			{
				if (value)
				{
					if (_isTec || _isLiaison || _isConsole)
					{
						_isPlancher = this.isPlancherPossible();
					}
					else
					{
						_isPlancher = false;
					}
				}
				else
				{
					_isPlancher = false;
				}
			}
		}
		/// <summary>
		/// On a tec maille, changing the orientation requests the floor again through isPlancher,
		/// because isPlancherPossible reads the orientation when it swaps width and height.
		/// </summary>
		public bool isRotationPlancher
		{
			get { return _isRotationPlancher; }
			set { _isRotationPlancher = value; if (_isTec) { isPlancher = true; } }
		}
		/// <summary>
		/// Turning tec on clears every other type through reset and sets the floor directly,
		/// without asking isPlancherPossible. Turning it off clears only the tec flag and leaves
		/// the floor flag as it was.
		/// </summary>
		public bool isTec
		{
			get { return _isTec; }
			set
			{
				if (value)
				{
					reset();
					_isTec = true;
					_isPlancher = true;//On met le plancher en même temps que le touréchaf
				}
				else
				{
					_isTec = false;
				}
			}
		}
		public bool isTubeCollier
		{
			get { return _isTubeCollier; }
			set { _isTubeCollier = value; }
		}
		/// <summary>
		/// Turning liaison on clears the other types but leaves the floor flag alone; addLiaison
		/// sets the floor afterwards through isPlancher.
		/// </summary>
		public bool isLiaison
		{
			get { return _isLiaison; }
			set
			{
				if (value)
				{
					reset();
					_isLiaison = true;
				}
				else
				{
					_isLiaison = false;
				}
			}
		}
		/// <summary>
		/// Turning extension on clears the other types and removes the floor, because the
		/// isPlancher setter would refuse a floor on an extension anyway.
		/// </summary>
		public bool isExtension
		{
			get { return _isExtension; }
			set
			{
				if (value)
				{
					reset();
					_isPlancher = false;
					_isExtension = true;
				}
				else
				{
					_isExtension = false;
				}
			}
		}
		public bool isDiagoExtension
		{
			get { return _isDiagoExtension; }
			set { _isDiagoExtension = value; }
		}
		/// <summary>
		/// Turning mur on clears the other types and the floor. majGraph then draws a wall object
		/// instead of a graph.
		/// </summary>
		public bool isMur
		{
			get { return _isMur; }
			set
			{
				if (value)
				{
					reset();
					_isPlancher = false;
					_isMur = true;
				}
				else
				{
					_isMur = false;
				}
			}
		}
		/// <summary>
		/// Clears the listed flags itself instead of calling reset. Console, tube collier, diagonal
		/// extension and poteau therefore keep their values when poutre is turned on.
		/// </summary>
		public bool isPoutre
		{
			get { return _isPoutre; }
			set
			{
				if (value)
				{
					_isTec = false;
					_isExtension = false;
					_isLiaison = false;
					_isMur = false;
					_isPoutre = true;
					_isVide = false;
					_isPlancher = false;
				}
				else
				{
					_isPoutre = false;
				}
			}
		}
		/// <summary>
		/// Clears the same subset as isPoutre. Console, tube collier, diagonal extension and poutre
		/// keep their values.
		/// </summary>
		public bool isPoteau
		{
			get { return _isPoteau; }
			set
			{
				if (value)
				{
					_isTec = false;
					_isExtension = false;
					_isLiaison = false;
					_isMur = false;
					_isPoteau = true;
					_isVide = false;
					_isPlancher = false;
				}
				else
				{
					_isPoteau = false;
				}
			}
		}
		/// <summary>
		/// Turning vide on clears every type and the floor, and majGraph then builds no drawing at
		/// all for this maille.
		/// </summary>
		public bool isVide
		{
			get { return _isVide; }
			set
			{
				if (value)
				{
					reset();
					_isPlancher = false;
					_isVide = true;
				}
				else
				{
					_isVide = false;
				}
			}
		}
		/// <summary>
		/// Turning console on clears the other types and sets the floor flag directly. Callers that
		/// need the floor to fit, such as paramInsertMaille, assign isPlancher again afterwards.
		/// </summary>
		public bool isConsole
		{
			get { return _isConsole; }
			set
			{
				if (value)
				{
					reset();
					_isPlancher = true;
					_isConsole = true;
				}
				else
				{
					_isConsole = false;
				}
			}
		}
		public string text
		{
			get { return _text; }
			set { _text = value; }
		}

		/// <summary>
		/// True when any of the four sides has a frame. The single-side properties below each read
		/// one InfoSide.
		/// </summary>
		public bool IsCadre
		{
			get { return iSideLeft.IsCadre || iSideTop.IsCadre || iSideRight.IsCadre || iSideBottom.IsCadre; }
		}
		public bool IsCadreLeft
		{
			get { return iSideLeft.IsCadre; }
		}
		public bool IsCadreTop
		{
			get { return iSideTop.IsCadre; }
		}
		public bool IsCadreRight
		{
			get { return iSideRight.IsCadre; }
		}
		public bool IsCadreBottom
		{
			get { return iSideBottom.IsCadre; }
		}
		/// <summary>
		/// True as soon as one side has a low entrance. Each side property reads or writes its
		/// InfoSide directly.
		/// </summary>
		public bool isEntreeBas
		{
			get { return IsEntreeBasTop || IsEntreeBasBottom || IsEntreeBasLeft || IsEntreeBasRight; }
		}
		public bool IsEntreeBasLeft
		{
			get { return iSideLeft.IsEntreeBas; }
			set { iSideLeft.IsEntreeBas = value; }
		}
		public bool IsEntreeBasTop
		{
			get { return iSideTop.IsEntreeBas; }
			set { iSideTop.IsEntreeBas = value; }
		}
		public bool IsEntreeBasRight
		{
			get { return iSideRight.IsEntreeBas; }
			set { iSideRight.IsEntreeBas = value; }
		}
		public bool IsEntreeBasBottom
		{
			get { return iSideBottom.IsEntreeBas; }
			set { iSideBottom.IsEntreeBas = value; }
		}
		public bool IsEntreeHautLeft
		{
			get { return iSideLeft.IsEntreeHaut; }
			set { iSideLeft.IsEntreeHaut = value; }
		}
		public bool IsEntreeHautTop
		{
			get { return iSideTop.IsEntreeHaut; }
			set { iSideTop.IsEntreeHaut = value; }
		}
		public bool IsEntreeHautRight
		{
			get { return iSideRight.IsEntreeHaut; }
			set { iSideRight.IsEntreeHaut = value; }
		}
		public bool IsEntreeHautBottom
		{
			get { return iSideBottom.IsEntreeHaut; }
			set { iSideBottom.IsEntreeHaut = value; }
		}
		public bool IsMD
		{
			get { return iSideLeft.IsMD || iSideTop.IsMD || iSideRight.IsMD || iSideBottom.IsMD; }
		}
		public bool IsMDLeft
		{
			get { return iSideLeft.IsMD; }
		}
		public bool IsMDTop
		{
			get { return iSideTop.IsMD; }
		}
		public bool IsMDRight
		{
			get { return iSideRight.IsMD; }
		}
		public bool IsMDBottom
		{
			get { return iSideBottom.IsMD; }
		}
		public bool isGcLeft
		{
			get { return iSideLeft.IsGc; }
		}
		public bool isGcTop
		{
			get { return iSideTop.IsGc; }
		}
		public bool isGcRight
		{
			get { return iSideRight.IsGc; }
		}
		public bool isGcBottom
		{
			get { return iSideBottom.IsGc; }
		}
		public bool IsLiaisonLeft
		{
			get { return iSideLeft.IsLiaison; }
		}
		public bool IsLiaisonTop
		{
			get { return iSideTop.IsLiaison; }
		}
		public bool IsLiaisonRight
		{
			get { return iSideRight.IsLiaison; }
		}
		public bool IsLiaisonBottom
		{
			get { return iSideBottom.IsLiaison; }
		}
		public bool IsExtensionLeft
		{
			get { return iSideLeft.IsExtension; }
		}
		public bool IsExtensionTop
		{
			get { return iSideTop.IsExtension; }
		}
		public bool IsExtensionRight
		{
			get { return iSideRight.IsExtension; }
		}
		public bool IsExtensionBottom
		{
			get { return iSideBottom.IsExtension; }
		}
		public bool IsDiagoReversLeft
		{
			get { return iSideLeft.IsDiagoRevers; }
		}
		public bool IsDiagoReversTop
		{
			get { return iSideTop.IsDiagoRevers; }
		}
		public bool IsDiagoReversRight
		{
			get { return iSideRight.IsDiagoRevers; }
		}
		public bool IsDiagoReversBottom
		{
			get { return iSideBottom.IsDiagoRevers; }
		}
		public bool IsDiagoIntLeft
		{
			get { return iSideLeft.IsDiagoInt; }
		}
		public bool IsDiagoIntTop
		{
			get { return iSideTop.IsDiagoInt; }
		}
		public bool IsDiagoIntRight
		{
			get { return iSideRight.IsDiagoInt; }
		}
		public bool IsDiagoIntBottom
		{
			get { return iSideBottom.IsDiagoInt; }
		}
		/// <summary>
		/// Counts extensions as tec for the neighbour rules, the same test that MailleIsStructTec
		/// applies to other mailles.
		/// </summary>
		public bool isStructureTec
		{
			get { return isTec || isExtension; }
		}
		//Pour les taille de liaison seul
		public static readonly int[] cmLiaisonSizes = { 35, 70, 100, 150, 200, 250, 300 };
		#endregion
		#region Constructeurs
		/// <summary>
		/// Builds a maille that starts as tec with a floor. rHeight must be assigned before
		/// CmHeight, because its setter reads rHeight. With the default offsets of 0 the height
		/// equals rHeight.cmDimension. Unequal offsets are re-derived: a span of 150 with offsets
		/// 10 and 0 gives a height of 140, then offsets 5 and -5.
		/// </summary>
		public InfoMaille(InfoRangee width, InfoRangee height,Noemi.Metier.om_Structure _typeStructure, int _decalageY1 = 0, int _decalageY2 = 0)
		{
			this.maRM = new System.Resources.ResourceManager(
			  "Noemi.MesTraductions",
			  System.Reflection.Assembly.GetExecutingAssembly());

			rWidth = width;
			rHeight = height;
			decalageY1 = _decalageY1;
			decalageY2 = _decalageY2;
			// Goes through the property, which also recomputes the offsets. labelHeightMaille is
			// still null at this point, so no label is touched.
			this.CmHeight = this.rHeight.cmDimension - decalageY1 + decalageY2;

			//Init iSide
			iSideLeft = new InfoSide();
			iSideTop = new InfoSide();
			iSideRight = new InfoSide();
			iSideBottom = new InfoSide();
			// Runs after the four sides exist. The setter's reset clears every other flag and the
			// floor flag is set to true.
			isTec = true;
			this.typeStructure = _typeStructure;
			
		}
		#endregion
		#region Gestion de la Taille de maille
		/// <summary>
		/// Crée le label de hauteur de maille, applée uniquement pour le premier InfoMaille
		/// </summary>
		public System.Windows.Forms.Control createLabelHeightMaille()
		{
			// The label's Tag points back to this maille, so a handler that receives the label can
			// reach the maille it shows.
			System.Windows.Forms.Label lab = new System.Windows.Forms.Label();
			lab.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			lab.BackColor = System.Drawing.Color.LightSteelBlue;
			lab.Width = 40;
			lab.Height = 16;
			lab.Tag = this;
			lab.Cursor = System.Windows.Forms.Cursors.Hand;
			lab.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			System.Windows.Forms.ToolTip toolTip = new System.Windows.Forms.ToolTip();

			// The tooltip joins a localized resource string with a fixed suffix.
			toolTip.SetToolTip(lab, maRM.GetString("InfopModifierTaille") + ", clic droit pour options");

			// Stored before majLabelDimension, which does nothing while the field is null; after
			// this line, every CmHeight change updates this label.
			labelHeightMaille = lab;

			majLabelDimension();

			return lab;
		}
		private void majLabelDimension()
		{
			// The label is null until createLabelHeightMaille runs, so height changes before that
			// only update the number.
			if (labelHeightMaille != null)
			{
				labelHeightMaille.Text = cmHeight.ToString();
			}
		}
		/// <summary>
		/// Recalcule la valeur des décalages suivant cmDimension
		/// Appélée dans le set de CmHeight
		/// </summary>
		public void majDecalage()
		{
			// Splits the gap between the span and the maille height evenly above and below, using
			// integer division. A span of 150 with a height of 101 gives 24 and -24, so majGraph
			// then draws 150 - 24 - 24 = 102.
			decalageY1 = ((this.rHeight.cmDimension - cmHeight) / 2);
			decalageY2 = ((this.rHeight.cmDimension - cmHeight) / 2) * -1;
		}
		#endregion
		/// <summary>
		/// Reset les variables isTec, isLiaison, isVide, _isExtension, isConsole
		/// </summary>
		private void reset()
		{
			// Clears every type flag, tube collier and diagonal extension included, but not the
			// floor flag; each type setter decides the floor after calling this.
			_isTec = false;
			_isExtension = false;
			_isDiagoExtension = false;
			_isLiaison = false;
			_isMur = false;
			_isPoutre = false;
			_isPoteau = false;
			_isVide = false;
			_isConsole = false;
			_isTubeCollier = false;
		}
		#region Condition de clic sur page (Condition de clic droit sur page avec ajout simple)
		/// <summary>
		/// True when exactly one of the side neighbours considered is tec or extension. With
		/// ajoutHeight the right neighbour is left out, with ajoutWidth the bottom one; otherwise
		/// all four sides count. For example, tec on top with the other three sides empty gives
		/// true, and tec on both top and bottom gives false. Each tested index must be readable in
		/// tMaille.
		/// </summary>
		public bool isConsoleNormalePossible(bool ajoutWidth, bool ajoutHeight)
		{
			if (ajoutHeight)
			{
				if (MailleIsStructTec(this.tMaille[1]) && MailleIsNotStructTec(this.tMaille[5]) && MailleIsNotStructTec(this.tMaille[7])) return true;
				if (MailleIsStructTec(this.tMaille[5]) && MailleIsNotStructTec(this.tMaille[1]) && MailleIsNotStructTec(this.tMaille[7])) return true;
				if (MailleIsStructTec(this.tMaille[7]) && MailleIsNotStructTec(this.tMaille[1]) && MailleIsNotStructTec(this.tMaille[5])) return true;
			}
			else if (ajoutWidth)
			{
				if (MailleIsStructTec(this.tMaille[1]) && MailleIsNotStructTec(this.tMaille[3]) && MailleIsNotStructTec(this.tMaille[7])) return true;
				if (MailleIsStructTec(this.tMaille[3]) && MailleIsNotStructTec(this.tMaille[1]) && MailleIsNotStructTec(this.tMaille[7])) return true;
				if (MailleIsStructTec(this.tMaille[7]) && MailleIsNotStructTec(this.tMaille[1]) && MailleIsNotStructTec(this.tMaille[3])) return true;
			}
			else
			{
				if (MailleIsStructTec(this.tMaille[1]) && MailleIsNotStructTec(this.tMaille[3]) && MailleIsNotStructTec(this.tMaille[5]) && MailleIsNotStructTec(this.tMaille[7])) return true;
				if (MailleIsStructTec(this.tMaille[3]) && MailleIsNotStructTec(this.tMaille[1]) && MailleIsNotStructTec(this.tMaille[5]) && MailleIsNotStructTec(this.tMaille[7])) return true;
				if (MailleIsStructTec(this.tMaille[5]) && MailleIsNotStructTec(this.tMaille[1]) && MailleIsNotStructTec(this.tMaille[3]) && MailleIsNotStructTec(this.tMaille[7])) return true;
				if (MailleIsStructTec(this.tMaille[7]) && MailleIsNotStructTec(this.tMaille[1]) && MailleIsNotStructTec(this.tMaille[3]) && MailleIsNotStructTec(this.tMaille[5])) return true;
			}

			return false;
		}
		#endregion
		#region Méthodes pour le menu contextuel INFO MAILLE
		/// <summary>
		/// Afficage du plancher possible
		/// </summary>
		public bool isPlancherPossible()
		{
			// Width and height are swapped when the floor is rotated, and then one of three cases
			// applies. A corner console needs both sides at 100 or more. A side console needs the
			// span along its tec neighbour at 100 or more. Any other maille is refused only when
			// both sides are 70 or less. A missing neighbour array leaves the side-console case at
			// true.
			int valeurX = 0;
			int valeurY = 0;
			bool retVal = true;

			if (this.isRotationPlancher)
			{
				valeurX = this.rHeight.cmDimension;
				valeurY = this.rWidth.cmDimension;
			}
			else
			{
				valeurX = this.rWidth.cmDimension;
				valeurY = this.rHeight.cmDimension;
			}

			//Ajout de la notion de console en plus dans le 70*70
			if (isConsoleCoinHautGauche(false, false) || isConsoleCoinHautDroite(false, false) || isConsoleCoinBasGauche(false, false) || isConsoleCoinBasDroite(false, false))
			{
				// Corner console example: 70 by 150 fails because one side is under 100, and 100
				// by 150 passes.
				if (valeurX < 100 || valeurY < 100)
				{
					retVal = false;
				}
				else
				{
					retVal = true;
				}
			}
			else if (isConsole)
			{
				// A side console whose neighbour array is missing, or that has no tec on any side,
				// keeps the default of true.
				if (tMaille != null)
				{
					// Tec above or below needs a height of at least 100. The && operator binds
					// tighter than ||, so each null test guards only its own neighbour.
					if (tMaille[1] != null && tMaille[1].isTec || tMaille[5] != null && tMaille[5].isTec)
					{
						if (this.rHeight.cmDimension >= 100)
						{
							retVal = true;
						}
						else
						{
							retVal = false;
						}
					}
					else if (tMaille[3] != null && tMaille[3].isTec || tMaille[7] != null && tMaille[7].isTec)
					{
						if (this.rWidth.cmDimension >= 100)
						{
							retVal = true;
						}
						else
						{
							retVal = false;
						}
					}
				}
			}
			else
			{
				// When both sides are 70 or less there is no floor; 70 by 100 still gets one.
				if (valeurX <= 70 && valeurY <= 70)
				{
					retVal = false;
				}
				else
				{
					retVal = true;
				}
			}
			return retVal;
		}
		/// <summary>
		/// Vérif si l'ajout du touréchaf est possible
		/// pour chaque maille qui ne touche pas au maille déjà en tec
		/// </summary>
		public bool isTecPossible()
		{
			// Refuses tec in three situations. A diagonal neighbour that is tec or extension
			// touches this maille only at a corner. A side console already has tec on one of its
			// other three sides. A diagonal console has no tec on either side next to it. Example:
			// tec at the top-left with top and left both empty gives false.
			bool retVal = true;

			if (MailleIsStructTec(this.tMaille[0]) && MailleIsNotStructTec(this.tMaille[7]) && MailleIsNotStructTec(this.tMaille[1])) retVal = false;
			else if (MailleIsStructTec(this.tMaille[2]) && MailleIsNotStructTec(this.tMaille[1]) && MailleIsNotStructTec(this.tMaille[3])) retVal = false;
			else if (MailleIsStructTec(this.tMaille[4]) && MailleIsNotStructTec(this.tMaille[3]) && MailleIsNotStructTec(this.tMaille[5])) retVal = false;
			else if (MailleIsStructTec(this.tMaille[6]) && MailleIsNotStructTec(this.tMaille[5]) && MailleIsNotStructTec(this.tMaille[7])) retVal = false;
			else
			{
				// Each side console is checked on its three sides other than the one facing this
				// maille; for the top console that is its top, right and left. Tec on any of these
				// returns false at once.
				if (MailleIsConsole(this.tMaille[1]))
				{
					if (MailleIsTec(this.tMaille[1].tMaille[1]) ||
						MailleIsTec(this.tMaille[1].tMaille[3]) ||
						MailleIsTec(this.tMaille[1].tMaille[7]))
					{
						retVal = false;
						return retVal;
					}
				}
				if (MailleIsConsole(this.tMaille[3]))
				{
					if (MailleIsTec(this.tMaille[3].tMaille[1]) ||
						MailleIsTec(this.tMaille[3].tMaille[3]) ||
						MailleIsTec(this.tMaille[3].tMaille[5]))
					{
						retVal = false;
						return retVal;
					}
				}
				if (MailleIsConsole(this.tMaille[5]))
				{
					if (MailleIsTec(this.tMaille[5].tMaille[3]) ||
						MailleIsTec(this.tMaille[5].tMaille[5]) ||
						MailleIsTec(this.tMaille[5].tMaille[7]))
					{
						retVal = false;
						return retVal;
					}
				}
				if (MailleIsConsole(this.tMaille[7]))
				{
					if (MailleIsTec(this.tMaille[7].tMaille[1]) ||
						MailleIsTec(this.tMaille[7].tMaille[5]) ||
						MailleIsTec(this.tMaille[7].tMaille[7]))
					{
						retVal = false;
						return retVal;
					}
				}


				// A diagonal console needs tec on one of the two sides between it and this maille,
				// for example top or left for the top-left console.
				if (MailleIsConsole(this.tMaille[0]) && !MailleIsTec(this.tMaille[7]) && !MailleIsTec(this.tMaille[1]))
				{
					retVal = false;
				}
				else if (MailleIsConsole(this.tMaille[2]) && !MailleIsTec(this.tMaille[1]) && !MailleIsTec(this.tMaille[3]))
				{
					retVal = false;
				}
				else if (MailleIsConsole(this.tMaille[4]) && !MailleIsTec(this.tMaille[3]) && !MailleIsTec(this.tMaille[5]))
				{
					retVal = false;
				}
				else if (MailleIsConsole(this.tMaille[6]) && !MailleIsTec(this.tMaille[5]) && !MailleIsTec(this.tMaille[7]))
				{
					retVal = false;
				}
			}
			return retVal;
		}
		/// <summary>
		/// Est-ce que chaque dimension respecte les dimensions TEC ?
		/// </summary>
		public bool isTecDimensionPossible()
		{
			// Both spans must be exactly 100 or 150: 100 by 150 passes, and 70 by 150 fails on the
			// width.
			return isTecDimensionPossible(this.rWidth.cmDimension) && isTecDimensionPossible(this.rHeight.cmDimension);
		}
		private bool isTecDimensionPossible(int cmDimension)
		{
			int dimTech70 = 100;
			int dimTech150 = 150;
			return cmDimension == dimTech70 || cmDimension == dimTech150;
		}
		/// <summary>
		/// Vérification des maille pour l'ajout de liaison
		/// </summary>
		public bool isLiaisonPossible()
		{
			// A liaison must bridge between structures: tec or extension above and below, or to
			// the left and right, or on all four diagonals. Tec only above and to the right gives
			// false.
			bool retVal = false;

			if (MailleIsStructTec(tMaille[1]) && MailleIsStructTec(tMaille[5])) retVal = true;
			else if (MailleIsStructTec(tMaille[3]) && MailleIsStructTec(tMaille[7])) retVal = true;
			else if (MailleIsStructTec(tMaille[0]) && MailleIsStructTec(tMaille[2]) && MailleIsStructTec(tMaille[4]) && MailleIsStructTec(tMaille[6])) retVal = true;

			return retVal;
		}
		/// <summary>
		/// Est-ce que chaque dimension est possible en liaison?
		/// </summary>
		public bool isLiaisonDimensionPossible()
		{
			// Both spans must appear in cmLiaisonSizes: 35 by 300 passes, and 120 by 100 fails on
			// 120.
			return isLiaisonDimensionPossible(this.rWidth.cmDimension) && isLiaisonDimensionPossible(this.rHeight.cmDimension);
		}
		private bool isLiaisonDimensionPossible(int cmDimension)
		{
			return cmLiaisonSizes.Contains(cmDimension);
		}
		/// <summary>
		/// Vérif si l'ajout de vide est possible
		/// </summary>
		public bool isSupprStructPossible()
		{
			// Only a tec or extension maille can be blocked here; every other type returns true.
			// Removal is refused when it would leave a neighbouring liaison or console without
			// support, or when it would break the corner link between two tec sides.
			bool retVal = true;

			if (isTec || isExtension)
			{
				// A diagonal liaison blocks removal when neither side next to it is tec or
				// extension, because then this maille is its only contact.
				if (MailleIsLiaison(this.tMaille[0]) && MailleIsNotStructTec(this.tMaille[7]) && MailleIsNotStructTec(this.tMaille[1])) retVal = false;
				else if (MailleIsLiaison(this.tMaille[2]) && MailleIsNotStructTec(this.tMaille[1]) && MailleIsNotStructTec(this.tMaille[3])) retVal = false;
				else if (MailleIsLiaison(this.tMaille[4]) && MailleIsNotStructTec(this.tMaille[3]) && MailleIsNotStructTec(this.tMaille[5])) retVal = false;
				else if (MailleIsLiaison(this.tMaille[6]) && MailleIsNotStructTec(this.tMaille[5]) && MailleIsNotStructTec(this.tMaille[7])) retVal = false;
				else
				{
					// A side liaison stays supported when both of its flanking diagonals are tec
					// or extension, or when both of this maille's perpendicular sides are.
					// Otherwise removal is refused at once. For the top liaison the diagonals are
					// 0 and 2 and the sides are 7 and 3.
					if (MailleIsLiaison(this.tMaille[1]))
					{
						if (!MailleIsStructTec(this.tMaille[0]) || !MailleIsStructTec(this.tMaille[2]))//Liaison on doit mettre un liaison
						{
							if (!MailleIsStructTec(this.tMaille[7]) || !MailleIsStructTec(this.tMaille[3]))
							{
								retVal = false;
								return retVal;
							}
						}
					}
					if (MailleIsLiaison(this.tMaille[3]))
					{
						if (!MailleIsStructTec(this.tMaille[2]) || !MailleIsStructTec(this.tMaille[4]))//Liaison on doit mettre un liaison
						{
							if (!MailleIsStructTec(this.tMaille[1]) || !MailleIsStructTec(this.tMaille[5]))
							{
								retVal = false;
								return retVal;
							}
						}
					}
					if (MailleIsLiaison(this.tMaille[5]))
					{
						if (!MailleIsStructTec(this.tMaille[4]) || !MailleIsStructTec(this.tMaille[6]))//Liaison on doit mettre un liaison
						{
							if (!MailleIsStructTec(this.tMaille[3]) || !MailleIsStructTec(this.tMaille[7]))
							{
								retVal = false;
								return retVal;
							}
						}
					}
					if (MailleIsLiaison(this.tMaille[7]))
					{
						if (!MailleIsStructTec(this.tMaille[6]) || !MailleIsStructTec(this.tMaille[0]))//Liaison on doit mettre un liaison
						{
							if (!MailleIsStructTec(this.tMaille[5]) || !MailleIsStructTec(this.tMaille[1]))
							{
								retVal = false;
								return retVal;
							}
						}
					}


					// Any side console blocks removal. After that, two adjacent tec sides whose
					// shared corner is not tec are refused; for example, tec on top and right with
					// an empty top-right.
					if (MailleIsConsole(this.tMaille[1])) retVal = false;
					else if (MailleIsConsole(this.tMaille[3])) retVal = false;
					else if (MailleIsConsole(this.tMaille[5])) retVal = false;
					else if (MailleIsConsole(this.tMaille[7])) retVal = false;
					else if (MailleIsTec(this.tMaille[1]) && MailleIsTec(this.tMaille[3]) && MailleIsNotTec(this.tMaille[2])) retVal = false;
					else if (MailleIsTec(this.tMaille[3]) && MailleIsTec(this.tMaille[5]) && MailleIsNotTec(this.tMaille[4])) retVal = false;
					else if (MailleIsTec(this.tMaille[5]) && MailleIsTec(this.tMaille[7]) && MailleIsNotTec(this.tMaille[6])) retVal = false;
					else if (MailleIsTec(this.tMaille[7]) && MailleIsTec(this.tMaille[1]) && MailleIsNotTec(this.tMaille[0])) retVal = false;
				}
			}
			return retVal;
		}
		#endregion
		#region Suite méthode INFO MAILLE
		/// <summary>
		/// Mise à jour du bool pour passer la maille en liaison (InfoPanel)
		/// </summary>
		public void addLiaison(bool isPlatelage)
		{
			// The maille becomes liaison only when both the placement and size checks pass, and
			// the floor request then goes through isPlancher. Otherwise it becomes vide rather
			// than keeping its previous type.
			if (isLiaisonPossible() && isLiaisonDimensionPossible())
			{
				this.isLiaison = true;
				this.isPlancher = isPlatelage;
			}
			else
			{
				this.isVide = true;
			}
		}
		public bool ajouterTourechaf()
		{
			bool retVal = false;
			// The size is checked before the neighbours, so a wrong size shows only the size
			// warning. The method returns true only when tec was actually applied.
			if (!isTecDimensionPossible())
			{
				showMsgDimTec();
			}
			else if (!isTecPossible())
			{
				showMsgTecImpossible();
			}
			else
			{
				this.isTec = true;
				retVal = true;
			}
			return retVal;
		}
		public bool ajouterVide()
		{
			bool retVal = false;
			if (this.isSupprStructPossible())
			{
				// Neighbouring corner consoles find their corner shape through this console. They
				// are cleared while this maille still reads as console; once isVide is set, their
				// tests would no longer match them.
				if (isConsole)
				{
					supprimerConsoleCoinAdjacente();
				}
				this.isVide = true;
				retVal = true;
			}
			else
			{
				showMsgIsLiaison();
			}
			return retVal;
		}
		public bool ajouterMur()
		{
			bool retVal = false;
			// Uses the same gate as ajouterVide, but does not clear neighbouring corner consoles
			// before the type changes.
			if (this.isSupprStructPossible())
			{
				this.isMur = true;
				retVal = true;
			}
			else
			{
				showMsgIsLiaison();
			}
			return retVal;
		}
		private void supprimerConsoleCoinAdjacente()
		{
			// For each side neighbour, only the two corner shapes that rely on this maille are
			// tested. The top neighbour is checked for top-left and top-right, both of which need
			// a console below them. The right neighbour is checked for the two shapes that need a
			// console on its left, and so on.
			if (tMaille != null)
			{
				if (tMaille[1] != null)
				{
					if (tMaille[1].isConsoleCoinHautGauche(false, false) || tMaille[1].isConsoleCoinHautDroite(false, false))
					{
						tMaille[1].isVide = true;
					}
				}
				if (tMaille[3] != null)
				{
					if (tMaille[3].isConsoleCoinHautDroite(false, false) || tMaille[3].isConsoleCoinBasDroite(false, false))
					{
						tMaille[3].isVide = true;
					}
				}
				if (tMaille[5] != null)
				{
					if (tMaille[5].isConsoleCoinBasGauche(false, false) || tMaille[5].isConsoleCoinBasDroite(false, false))
					{
						tMaille[5].isVide = true;
					}
				}
				if (tMaille[7] != null)
				{
					if (tMaille[7].isConsoleCoinHautGauche(false, false) || tMaille[7].isConsoleCoinBasGauche(false, false))
					{
						tMaille[7].isVide = true;
					}
				}
			}
		}
		/// <summary>
		/// Paramètre la maille entre les mailles passées en arguments
		/// pour insertion de maille.
		/// </summary>
		/// <param name="beforeIMaille"></param>
		/// <param name="afterIMaille"></param>
		public void paramInsertMaille(InfoMaille beforeIMaille, InfoMaille afterIMaille, bool isExtension, bool isConsole, bool isPlatelage, bool isHeight)
		{
			// Sets the type of a maille inserted between two existing ones. Inside this method
			// isExtension and isConsole refer to the parameters; the maille's own flags are
			// reached through this. With one end missing, the other end's type is copied.
			// Otherwise rules are tried in a fixed order, and a final step decides the floor.
			if (beforeIMaille == null)
			{
				// Copying goes through the setters. Each setter given true resets the others, so
				// the last true one among tec, liaison, extension, vide and mur wins, and each
				// setter given false clears only its own flag. A console end sets none of them to
				// true, so all stay false until the console branch below.
				isTec = afterIMaille.isTec;
				isLiaison = afterIMaille.isLiaison;
				this.isExtension = afterIMaille.isExtension;
				isVide = afterIMaille.isVide;
				isMur = afterIMaille.isMur;
				isDiagoExtension = afterIMaille.isDiagoExtension;

				if (afterIMaille.isConsole)
				{
					if (isConsole)
					{
						// With isHeight the console end needs tec on its right or left; otherwise
						// it needs tec above or below. If the test fails, the new maille becomes
						// vide.
						if (isHeight)
						{
							if ((afterIMaille.tMaille[3] != null && afterIMaille.tMaille[3].isTec) || (afterIMaille.tMaille[7] != null && afterIMaille.tMaille[7].isTec))
							{
								this.isConsole = true;
							}
							else
							{
								isVide = true;
							}
						}
						else
						{
							if ((afterIMaille.tMaille[1] != null && afterIMaille.tMaille[1].isTec) || (afterIMaille.tMaille[5] != null && afterIMaille.tMaille[5].isTec))
							{
								this.isConsole = true;
							}
							else
							{
								isVide = true;
							}
						}
					}
					else
					{
						isVide = true;
					}
				}
			}
			else if (afterIMaille == null)
			{
				isTec = beforeIMaille.isTec;
				isLiaison = beforeIMaille.isLiaison;
				this.isExtension = beforeIMaille.isExtension;
				isVide = beforeIMaille.isVide;
				isMur = beforeIMaille.isMur;
				isDiagoExtension = beforeIMaille.isDiagoExtension;
				if (beforeIMaille.isConsole)
				{
					if (isConsole)
					{
						if (isHeight)
						{
							if ((beforeIMaille.tMaille[3] != null && beforeIMaille.tMaille[3].isTec) || (beforeIMaille.tMaille[7] != null && beforeIMaille.tMaille[7].isTec))
							{
								this.isConsole = true;
							}
							else
							{
								isVide = true;
							}
						}
						else
						{
							if ((beforeIMaille.tMaille[1] != null && beforeIMaille.tMaille[1].isTec) || (beforeIMaille.tMaille[5] != null && beforeIMaille.tMaille[5].isTec))
							{
								this.isConsole = true;
							}
							else
							{
								isVide = true;
							}
						}
					}
					else
					{
						isVide = true;
					}
				}
			}
			else if (beforeIMaille.isTec && afterIMaille.isTec)
			{
				// Two tec ends get a liaison between them, two extensions or two consoles get
				// vide, and two liaisons continue the liaison.
				this.isLiaison = true;
			}
			else if (beforeIMaille.isExtension && afterIMaille.isExtension)
			{
				this.isVide = true;
			}
			else if (beforeIMaille.isConsole && afterIMaille.isConsole)
			{
				this.isVide = true;
			}
			else if (beforeIMaille.isLiaison && afterIMaille.isLiaison)
			{
				this.isLiaison = true;
			}
			else if ((isConsole && beforeIMaille.tMaille[5] != null && beforeIMaille.tMaille[5].isLiaison && afterIMaille.tMaille[5] != null && afterIMaille.tMaille[5].isTec && !isHeight))
			{
				// Console continuations: a liaison end and a tec end whose matching side
				// neighbours are liaison and tec, or a console end with tec on the relevant sides.
				// Each keeps the console going when the isConsole parameter allows it and isHeight
				// fits the side.
				this.isConsole = true;
			}
			else if ((isConsole && beforeIMaille.tMaille[1] != null && beforeIMaille.tMaille[1].isLiaison && afterIMaille.tMaille[1] != null && afterIMaille.tMaille[1].isTec && !isHeight))
			{
				this.isConsole = true;
			}
			else if (isConsole && beforeIMaille.tMaille[3] != null && beforeIMaille.tMaille[3].isLiaison && afterIMaille.tMaille[3] != null && afterIMaille.tMaille[3].isTec && isHeight)
			{
				this.isConsole = true;
			}
			else if (isConsole && beforeIMaille.tMaille[7] != null && beforeIMaille.tMaille[7].isLiaison && afterIMaille.tMaille[7] != null && afterIMaille.tMaille[7].isTec && isHeight)
			{
				this.isConsole = true;
			}
			else if (isConsole && MailleIsConsole(afterIMaille) && (MailleIsTec(afterIMaille.tMaille[1]) || MailleIsTec(afterIMaille.tMaille[5])) && !isHeight)
			{
				this.isConsole = true;
			}
			else if (isConsole && MailleIsConsole(beforeIMaille) && (MailleIsTec(beforeIMaille.tMaille[1]) || MailleIsTec(beforeIMaille.tMaille[5])) && !isHeight)
			{
				this.isConsole = true;
			}
			else if (isConsole && MailleIsConsole(afterIMaille) && (MailleIsTec(afterIMaille.tMaille[3]) || MailleIsTec(afterIMaille.tMaille[7])) && isHeight)
			{
				this.isConsole = true;
			}
			else if (isConsole && MailleIsConsole(beforeIMaille) && (MailleIsTec(beforeIMaille.tMaille[3]) || MailleIsTec(beforeIMaille.tMaille[7])) && isHeight)
			{
				this.isConsole = true;
			}
			else if (beforeIMaille.isVide)
			{
				// Failing all that, a vide or mur before end decides the type, then the
				// parameters. The default is tec.
				this.isVide = true;
			}
			else if (beforeIMaille.isMur)
			{
				this.isMur = true;
			}
			else if (isExtension)
			{
				this.isExtension = true;
			}
			else if (isConsole)
			{
				this.isConsole = true;
			}
			else
			{
				this.isTec = true;
			}

			// A new console copies the floor of a console end, or computes it when no end is a
			// console. A tec, or any maille when isPlatelage is set, copies the orientation and
			// then the floor from the before end, or from the after end when the before end is
			// missing. The orientation is copied first because its setter can recompute the floor
			// of a tec.
			if (this.isConsole)
			{
				if (beforeIMaille != null && beforeIMaille.isConsole)
				{
					this.isPlancher = beforeIMaille.isPlancher;
				}
				else if (afterIMaille != null && afterIMaille.isConsole)
				{
					this.isPlancher = afterIMaille.isPlancher;
				}
				else
				{
					this.isPlancher = isPlancherPossible();
				}
			}
			else if (isTec | isPlatelage)
			{
				if (beforeIMaille != null)
				{
					this.isRotationPlancher = beforeIMaille.isRotationPlancher;
					isPlancher = beforeIMaille.isPlancher;
				}
				else
				{
					this.isRotationPlancher = afterIMaille.isRotationPlancher;
					isPlancher = afterIMaille.isPlancher;
				}
			}
			else
			{
				// Every other type loses its floor.
				this.isPlancher = false;
			}
		}

		/// <summary>
		/// Re-types a maille from the two mailles around it. An end maille copies its only
		/// neighbour's tec, liaison and floor values. Between two mailles, a liaison stays when all
		/// three are liaison; otherwise the maille becomes tec if isTecPossible allows it, and vide
		/// if not.
		/// </summary>
		public void paramModifTecMaille(InfoMaille beforeIMaille, InfoMaille afterIMaille)
		{
			if (beforeIMaille == null)
			{
				isTec = afterIMaille.isTec;
				isLiaison = afterIMaille.isLiaison;
				// The floor is copied after the type, because the isPlancher setter only keeps a
				// floor on tec, liaison or console.
				isPlancher = afterIMaille.isPlancher;
			}
			else if (afterIMaille == null)
			{
				isTec = beforeIMaille.isTec;
				isLiaison = beforeIMaille.isLiaison;
				isPlancher = beforeIMaille.isPlancher;
			}
			else if (this.isLiaison && beforeIMaille.isLiaison && afterIMaille.isLiaison)
			{
				isLiaison = true;
			}
			else if (isTecPossible())
			{
				isTec = true;
			}
			else
			{
				isVide = true;
			}
		}
		#endregion
		#region MessageBox
		/// <summary>
		/// Msg si on essaye d'ajouté une maille liaison avec des mailles contigues
		/// Ce message n'est afficher que pour les liaison. Le vide et mur peuvent s'ajouté partout
		/// </summary>
		private void showMsgIsLiaison()
		{
			// The inserted resource word gets a trailing s before it is formatted into the
			// localized message.
			System.Windows.Forms.MessageBox.Show(string.Format(maRM.GetString("SF_SupprimerContigues"), maRM.GetString("liaison") + "s"), maRM.GetString("Attention"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
		}
		/// <summary>
		/// Msg si on ajoute le tec sur une dimension de maille impossible
		/// </summary>
		private void showMsgDimTec()
		{
			System.Windows.Forms.MessageBox.Show(maRM.GetString("InfoDimTec"), maRM.GetString("Attention"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
		}
		/// <summary>
		/// MSG si on ajoute le tec sur une maille stucturé pas compatible
		/// </summary>
		private void showMsgTecImpossible()
		{
			System.Windows.Forms.MessageBox.Show(string.Format(maRM.GetString("SF_AjoutImpossible"), "Touréchaf"), maRM.GetString("Attention"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
		}

		#endregion
		#region Fonction utilisée dans InfoPanel
		/// <summary>
		/// Ajout d'un cadre sur le côté gauche
		/// </summary>
		public void addCadreLeft()
		{
			// Draws the frame and records it on the side. Left and top frames default to the
			// reversed diagonal and right and bottom to the plain one; each Inverse variant flips
			// that. _gMaille must exist, which majGraph ensures for mailles that are not vide, mur
			// or poutre.
			_gMaille.addCadreLeft();
			this.iSideLeft.IsCadre = true;
			this.iSideLeft.IsDiagoRevers = true; //par défaut
		}
		/// <summary>
		/// Ajout d'un cadre sur le côté gauche dans le sens inverse
		/// </summary>
		public void addCadreLeftInverse()
		{
			_gMaille.addCadreLeftInverse();
			this.iSideLeft.IsCadre = true;
			this.iSideLeft.IsDiagoRevers = false; //Sens inverse
		}
		/// <summary>
		/// Ajout d'un cadre sur le côté haut
		/// </summary>
		public void addCadreTop()
		{
			_gMaille.addCadreTop();
			this.iSideTop.IsCadre = true;
			this.iSideTop.IsDiagoRevers = true; //par défaut
		}
		/// <summary>
		/// Ajout d'un cadre sur le côté haut dans le sens inverse
		/// </summary>
		public void addCadreTopInverse()
		{
			_gMaille.addCadreTopInverse();
			this.iSideTop.IsCadre = true;
			this.iSideTop.IsDiagoRevers = false; //Sens inverse = true PLANCHER
		}
		/// <summary>
		/// Ajout d'un cadre sur le côté droite
		/// </summary>
		public void addCadreRight()
		{
			_gMaille.addCadreRight();
			this.iSideRight.IsCadre = true;
			this.iSideRight.IsDiagoRevers = false; //par défaut
		}
		/// <summary>
		/// Ajout d'un cadre sur le côté droite dans le sens inverse
		/// </summary>
		public void addCadreRightInverse()
		{
			_gMaille.addCadreRightInverse();
			this.iSideRight.IsCadre = true;
			this.iSideRight.IsDiagoRevers = true; //Sens inverse = true PLANCHER
		}
		/// <summary>
		/// Ajout d'un cadre sur le côté bas
		/// </summary>
		public void addCadreBottom()
		{
			_gMaille.addCadreBottom();
			this.iSideBottom.IsCadre = true;
			this.iSideBottom.IsDiagoRevers = false; //par défaut
		}
		/// <summary>
		/// Ajout d'un cadre sur le côté bas dans le sens inverse
		/// </summary>
		public void addCadreBottomInverse()
		{
			_gMaille.addCadreBottomInverse();
			this.iSideBottom.IsCadre = true;
			this.iSideBottom.IsDiagoRevers = true; //Sens inverse = true PLANCHER
		}
		/// <summary>
		/// Ajout d'une moise diago sur la gauche
		/// </summary>
		public void addMoiseDiagoLeft()
		{
			// Passes the side's error flag to the graph. The direction follows the same convention
			// as the frames: left and top reversed, right and bottom plain.
			_gMaille.addMoiseDiagoLeft(isErreurMoiseGauche);
			this.iSideLeft.IsMD = true;
			this.iSideLeft.IsDiagoRevers = true;
		}
		/// <summary>
		/// Ajout d'une moise diago en haut
		/// </summary>
		public void addMoiseDiagoTop()
		{
			_gMaille.addMoiseDiagoTop(isErreurMoiseHaut);
			this.iSideTop.IsMD = true;
			this.iSideTop.IsDiagoRevers = true;
		}
		/// <summary>
		/// Ajout d'une moise diago a droite
		/// </summary>
		public void addMoiseDiagoRight()
		{
			_gMaille.addMoiseDiagoRight(isErreurMoiseDroite);
			this.iSideRight.IsMD = true;
			this.iSideRight.IsDiagoRevers = false;
		}
		/// <summary>
		/// Ajout d'une moise diago en bas
		/// </summary>
		public void addMoiseDiagoBottom()
		{
			_gMaille.addMoiseDiagoBottom(isErreurMoiseBas);
			this.iSideBottom.IsMD = true;
			this.iSideBottom.IsDiagoRevers = false;
		}


		public void addConsoleCadreLeft()
		{
			// Console frames are recorded as normal frames, so IsCadre and the entrance choice
			// treat them like tec frames.
			_gMaille.addConsoleCadreLeft();
			this.iSideLeft.IsCadre = true;
			this.iSideLeft.IsDiagoRevers = true; //par défaut
		}
		public void addConsoleCadreTop()
		{
			_gMaille.addConsoleCadreTop();
			this.iSideTop.IsCadre = true;
			this.iSideTop.IsDiagoRevers = true; //par défaut
		}
		public void addConsoleCadreRight()
		{
			_gMaille.addConsoleCadreRight();
			this.iSideRight.IsCadre = true;
			this.iSideRight.IsDiagoRevers = false; //par défaut
		}
		public void addConsoleCadreBottom()
		{
			_gMaille.addConsoleCadreBottom();
			this.iSideBottom.IsCadre = true;
			this.iSideBottom.IsDiagoRevers = false; //par défaut
		}
		public void addConsoleMoiseDiagoLeft(bool isRevers, bool isInt)
		{
			// Console moises take their direction and inner choice from the caller, and both
			// values are stored on the side so that later readers see the same values.
			_gMaille.addConsoleMoiseDiagoLeft(isRevers, isInt);
			this.iSideLeft.IsMD = true;
			this.iSideLeft.IsDiagoRevers = isRevers;
			this.iSideLeft.IsDiagoInt = isInt;
		}
		public void addConsoleMoiseDiagoTop(bool isRevers, bool isInt)
		{
			_gMaille.addConsoleMoiseDiagoTop(isRevers, isInt);
			this.iSideTop.IsMD = true;
			this.iSideTop.IsDiagoRevers = isRevers;
			this.iSideTop.IsDiagoInt = isInt;
		}
		public void addConsoleMoiseDiagoRight(bool isRevers, bool isInt)
		{
			_gMaille.addConsoleMoiseDiagoRight(isRevers, isInt);
			this.iSideRight.IsMD = true;
			this.iSideRight.IsDiagoRevers = isRevers;
			this.iSideRight.IsDiagoInt = isInt;
		}
		public void addConsoleMoiseDiagoBottom(bool isRevers, bool isInt)
		{
			_gMaille.addConsoleMoiseDiagoBottom(isRevers, isInt);
			this.iSideBottom.IsMD = true;
			this.iSideBottom.IsDiagoRevers = isRevers;
			this.iSideBottom.IsDiagoInt = isInt;
		}
		public void addConsoleGcTop(bool isRevers, bool isInt)
		{
			// Gc pieces store the same direction and inner fields on the side as the console
			// moises.
			_gMaille.addConsoleGcTop(isRevers, isInt);
			this.iSideTop.IsGc = true;
			this.iSideTop.IsDiagoRevers = isRevers;
			this.iSideTop.IsDiagoInt = isInt;
		}
		public void addConsoleGcBottom(bool isRevers, bool isInt)
		{
			_gMaille.addConsoleGcBottom(isRevers, isInt);
			this.iSideBottom.IsGc = true;
			this.iSideBottom.IsDiagoRevers = isRevers;
			this.iSideBottom.IsDiagoInt = isInt;
		}
		public void addConsoleGcLeft(bool isRevers, bool isInt)
		{
			_gMaille.addConsoleGcLeft(isRevers, isInt);
			this.iSideLeft.IsGc = true;
			this.iSideLeft.IsDiagoRevers = isRevers;
			this.iSideLeft.IsDiagoInt = isInt;
		}
		public void addConsoleGcRight(bool isRevers, bool isInt)
		{
			_gMaille.addConsoleGcRight(isRevers, isInt);
			this.iSideRight.IsGc = true;
			this.iSideRight.IsDiagoRevers = isRevers;
			this.iSideRight.IsDiagoInt = isInt;
		}

		public void addTubeCollierTop(int decalage)
		{
			// Tube collier sides are recorded as liaison sides, with the top reversed and the
			// bottom plain; the graph receives the offset.
			_gMaille.addTubeCollierTop(decalage);
			this.iSideTop.IsLiaison = true;
			this.iSideTop.IsDiagoRevers = true;
		}
		public void addTubeCollierBottom(int decalage)
		{
			_gMaille.addTubeCollierBottom(decalage);
			this.iSideBottom.IsLiaison = true;
			this.iSideBottom.IsDiagoRevers = false;
		}

		public void addLiaisonLeft()
		{
			// Tells the graph whether the side is at least 70 long, using the height for the left
			// and right sides and the width for the top and bottom.
			_gMaille.addLiaisonLeft(this.rHeight.cmDimension >= 70, isErreurMoiseGauche);
			this.iSideLeft.IsLiaison = true;
			this.iSideLeft.IsDiagoRevers = true;
		}
		public void addLiaisonTop()
		{
			_gMaille.addLiaisonTop(this.rWidth.cmDimension >= 70, isErreurMoiseHaut);
			this.iSideTop.IsLiaison = true;
			this.iSideTop.IsDiagoRevers = true;
		}
		public void addLiaisonRight()
		{
			_gMaille.addLiaisonRight(this.rHeight.cmDimension >= 70, isErreurMoiseDroite);
			this.iSideRight.IsLiaison = true;
			this.iSideRight.IsDiagoRevers = false;
		}
		public void addLiaisonBottom()
		{
			_gMaille.addLiaisonBottom(this.rWidth.cmDimension >= 70, isErreurMoiseBas);
			this.iSideBottom.IsLiaison = true;
			this.iSideBottom.IsDiagoRevers = false;
		}


		public void addExtensionLeft()
		{
			// Extension sides are drawn as plain moises and marked IsExtension, without a diagonal
			// direction.
			_gMaille.addMoiseLeft(this.isErreurMoiseGauche);
			this.iSideLeft.IsExtension = true;
		}
		public void addExtensionTop()
		{
			_gMaille.addMoiseTop(this.isErreurMoiseHaut);
			this.iSideTop.IsExtension = true;
		}
		public void addExtensionRight()
		{
			_gMaille.addMoiseRight(this.isErreurMoiseDroite);
			this.iSideRight.IsExtension = true;
		}
		public void addExtensionBottom()
		{
			_gMaille.addMoiseBottom(this.isErreurMoiseBas);
			this.iSideBottom.IsExtension = true;
		}
		public void addMoisePlancherLeft()
		{
			// Floor moises are only drawn; no side flag records them, so IsCadre and the entrance
			// logic ignore them.
			_gMaille.addMoisePlancherLeft(this.isErreurMoiseGauche);
		}
		public void addMoisePlancherTop()
		{
			_gMaille.addMoisePlancherTop(this.isErreurMoiseHaut);
		}
		public void addMoisePlancherRight()
		{
			_gMaille.addMoisePlancherRight(this.isErreurMoiseDroite);
		}
		public void addMoisePlancherBottom()
		{
			_gMaille.addMoisePlancherBottom(this.isErreurMoiseBas);
		}
		/// <summary>
		/// Supprimer le cadre de gauche
		/// </summary>
		public void rmLeft()
		{
			// Unlike the add methods, this accepts a missing graph. The side record is cleared in
			// every case.
			if (_gMaille != null) _gMaille.rmLeft();
			this.iSideLeft.rmSide();
			
		}
		/// <summary>
		/// Supprimer le cadre du haut
		/// </summary>
		public void rmTop()
		{
			if (_gMaille != null) _gMaille.rmTop();
			this.iSideTop.rmSide();
		}
		/// <summary>
		/// Supprimer le cadre de droite
		/// </summary>
		public void rmRight()
		{
			if (_gMaille != null) _gMaille.rmRight();
			this.iSideRight.rmSide();
		}
		/// <summary>
		/// Supprimer le cadre du bas
		/// </summary>
		public void rmBottom()
		{
			if (_gMaille != null) _gMaille.rmBottom();
			this.iSideBottom.rmSide();
		}

		/// <summary>
		/// Sert uniquement pour les Trent2D
		/// </summary>
		public void addCadreEntree()
		{
			//Ajout des cadres entrant en bas
			{
				// Sends the recorded low entrances to the graph, which must exist.
				if (IsEntreeBasTop) _gMaille.addEntreeBasTop();
				if (IsEntreeBasBottom) _gMaille.addEntreeBasBottom();
				if (IsEntreeBasLeft) _gMaille.addEntreeBasLeft();
				if (IsEntreeBasRight) _gMaille.addEntreebasRight();
			}
		}
		#endregion
		#region Majs Auto
		public void majAutoMaille(int idTypeConsole, bool afficherLiaison)
		{
			// Dispatches on the type. A tec inside a 6 or 9 post tower does nothing unless it is
			// the tower's first maille, which draws the whole tower. A plain tec gets frames, then
			// an entrance, then the entrance check, in that order because the entrance choice
			// reads the frames.
			if (this.isTec)
			{
				if (this.isTour4P)
				{
					majAutoCadreTour4P();
				}
				else if (this.isTour6P && isPremiereMailleTour6P())
				{
					majAutoCadreTour6P();
				}
				else if (this.isTour9P && isPremiereMailleTour9P())
				{
					majAutoCadreTour9P();
				}
				else if (!this.isTour6P && !this.isTour9P)
				{
					majAutoCadreTec();
					majAutoCadreEntree();
					verifCadreEntree();
				}
			}
			else if (this.isTubeCollier)
			{
				// A tube collier takes its offsets from the right neighbour, which must exist.
				majAutoTubeCollier(tMaille[3].decalageY1, tMaille[3].decalageY2);
			}
			else if (this.isLiaison)
			{
				// With the liaison display off, only a liaison that has a floor gets its floor
				// moises.
				if (afficherLiaison)
				{
					majAutoMDLiaison();
				}
				else if (this.isPlancher)
				{
					majAutoMoisePlancher();
				}
			}
			else if (this.isExtension)
			{
				majCadreExtension();
			}
			else if (this.isConsole)
			{
				majAutoConsole();
			}
		}
		/// <summary>
		/// A 6 post pair is drawn from its left or top maille, recognised by having tec to its
		/// right or below.
		/// </summary>
		public bool isPremiereMailleTour6P()
		{
			if (this.tMaille[3] != null) if (this.tMaille[3].isTec) return true;
			if (this.tMaille[5] != null) if (this.tMaille[5].isTec) return true;
			return false;
		}
		/// <summary>
		/// A 2 by 2 block is drawn from its top-left maille, which has tec both to its right and
		/// below.
		/// </summary>
		public bool isPremiereMailleTour9P()
		{
			if (this.tMaille[3] != null && this.tMaille[3].isTec && this.tMaille[5] != null && this.tMaille[5].isTec) return true;
			return false;
		}

		/// <summary>
		/// A top-left corner console has nothing usable above or to its left (null, vide or mur),
		/// tec at its bottom-right diagonal, and console neighbours to the right and below as the
		/// mode requires. Width addition needs the right one, height addition the bottom one, and
		/// neither mode needs both. Once the diagonal is tec, the right and bottom neighbours are
		/// read without null checks.
		/// </summary>
		public bool isConsoleCoinHautGauche(bool isAjoutWidth, bool isAjoutHeight)
		{
			if (tMaille != null)
			{
				if (tMaille[1] == null || tMaille[1].isVide || tMaille[1].isMur)//En ligne 2 vide
				{
					if (tMaille[7] == null || tMaille[7].isVide || tMaille[7].isMur)//En colonne 2 vide
					{
						if (tMaille[4] != null)
						{
							if (tMaille[4].isTec)
							{
								//Mettre les cadre de consoles suivant LargeurMaille
								if (isAjoutWidth && tMaille[3].isConsole) return true;
								else if (isAjoutHeight && tMaille[5].isConsole) return true;
								else if (!isAjoutWidth && !isAjoutHeight && tMaille[3].isConsole && tMaille[5].isConsole) return true;
								else return false;
							}
						}
					}
				}
			}
			return false;
		}
		/// <summary>
		/// Mirror case for the top-right corner: top and right empty, tec at bottom-left, and
		/// consoles below and to the left.
		/// </summary>
		public bool isConsoleCoinHautDroite(bool isAjoutWidth, bool isAjoutHeight)
		{
			if (tMaille != null)
			{
				if (tMaille[1] == null || tMaille[1].isVide || tMaille[1].isMur)//En ligne 1 vide
				{
					if (tMaille[3] == null || tMaille[3].isVide || tMaille[3].isMur)//En colonne 2 vide
					{
						if (tMaille[6] != null)
						{
							if (tMaille[6].isTec)
							{
								//Mettre les cadre de consoles suivant LargeurMaille
								if (isAjoutWidth && tMaille[7].isConsole) return true;
								else if (isAjoutHeight && tMaille[5].isConsole) return true;
								else if (!isAjoutWidth && !isAjoutHeight && tMaille[5].isConsole && tMaille[7].isConsole) return true;
								else return false;
							}
						}
					}
				}
			}
			return false;
		}
		/// <summary>
		/// Mirror case for the bottom-left corner: bottom and left empty, tec at top-right, and
		/// consoles above and to the right.
		/// </summary>
		public bool isConsoleCoinBasGauche(bool isAjoutWidth, bool isAjoutHeight)
		{
			if (tMaille != null)
			{
				if (tMaille[7] == null || tMaille[7].isVide || tMaille[7].isMur)//En ligne 3 vide
				{
					if (tMaille[5] == null || tMaille[5].isVide || tMaille[5].isMur)//En colonne 2 vide
					{
						if (tMaille[2] != null)
						{
							if (tMaille[2].isTec)
							{
								//Mettre les cadre de consoles suivant LargeurMaille
								if (isAjoutWidth && tMaille[3].isConsole) return true;
								else if (isAjoutHeight && tMaille[1].isConsole) return true;
								else if (!isAjoutWidth && !isAjoutHeight && tMaille[1].isConsole && tMaille[3].isConsole) return true;
								else return false;
							}
						}

					}
				}
			}
			return false;
		}
		/// <summary>
		/// Mirror case for the bottom-right corner: right and bottom empty, tec at top-left, and
		/// consoles above and to the left.
		/// </summary>
		public bool isConsoleCoinBasDroite(bool isAjoutWidth, bool isAjoutHeight)
		{
			if (tMaille != null)
			{
				if (tMaille[3] == null || tMaille[3].isVide || tMaille[3].isMur)//En ligne 3 vide
				{
					if (tMaille[5] == null || tMaille[5].isVide || tMaille[5].isMur)//En colonne 3 vide
					{
						if (tMaille[0] != null)
						{
							if (tMaille[0].isTec)
							{
								//Mettre les cadre de consoles suivant LargeurMaille
								if (isAjoutWidth && tMaille[7].isConsole) return true;
								else if (isAjoutHeight && tMaille[1].isConsole) return true;
								else if (!isAjoutWidth && !isAjoutHeight && tMaille[1].isConsole && tMaille[7].isConsole) return true;
								else return false;
							}
						}
					}
				}
			}
			return false;
		}

		/// <summary>
		/// Corner consoles are handled first and exclusively. Each adds two console posts and four
		/// side pieces, and sides longer than 70 become Gc pieces. Otherwise each tec side is
		/// handled on its own.
		/// </summary>
		private void majAutoConsole()
		{
			if (isConsoleCoinHautGauche(false, false))
			{
				tPoteau[0].addPoteauConsole(true);
				tPoteau[1].addPoteauConsole(true);
				// Example for the top-left corner at 100 by 70: only the width exceeds 70, so the
				// top, left and right get moises and the bottom gets a Gc.
				if (this.rWidth.cmDimension > 70 && this.rHeight.cmDimension > 70)
				{
					//Cadre G
					addConsoleGcTop(false, false);
					addConsoleGcLeft(true, false);
					addConsoleMoiseDiagoRight(true, true);
					addConsoleMoiseDiagoBottom(false, false);
				}
				else if (this.rWidth.cmDimension > 70)
				{
					//Cadre S
					addConsoleMoiseDiagoTop(false, false);
					addConsoleMoiseDiagoLeft(true, false);
					addConsoleMoiseDiagoRight(true, true);
					addConsoleGcBottom(false, false);
				}
				else if (this.rHeight.cmDimension > 70)
				{
					//Cadre S-
					addConsoleMoiseDiagoTop(false, false);
					addConsoleMoiseDiagoLeft(true, false);
					addConsoleGcRight(true, true);
					addConsoleMoiseDiagoBottom(false, false);
				}
				else
				{
					addConsoleMoiseDiagoTop(false, false);
					addConsoleMoiseDiagoLeft(true, false);
					addConsoleMoiseDiagoRight(true, true);
					addConsoleMoiseDiagoBottom(false, false);
				}
			}
			else if (isConsoleCoinHautDroite(false, false))
			{
				tPoteau[1].addPoteauConsole(true);
				tPoteau[2].addPoteauConsole(true);
				if (this.rWidth.cmDimension > 70 && this.rHeight.cmDimension > 70)
				{
					//Cadre S-
					addConsoleGcTop(true, false);
					addConsoleGcRight(true, false);
					addConsoleMoiseDiagoLeft(true, false);
					addConsoleMoiseDiagoBottom(true, true);
				}
				else if (this.rWidth.cmDimension > 70)
				{
					//Cadre S
					addConsoleMoiseDiagoTop(true, false);
					addConsoleMoiseDiagoRight(true, false);
					addConsoleMoiseDiagoLeft(true, false);
					addConsoleGcBottom(true, true);
				}
				else if (this.rHeight.cmDimension > 70)
				{
					//Cadre G-
					addConsoleMoiseDiagoTop(true, false);
					addConsoleMoiseDiagoRight(true, false);
					addConsoleGcLeft(true, false);
					addConsoleMoiseDiagoBottom(true, true);
				}
				else
				{
					addConsoleMoiseDiagoTop(true, false);
					addConsoleMoiseDiagoRight(true, false);
					addConsoleMoiseDiagoLeft(true, false);
					addConsoleMoiseDiagoBottom(true, true);
				}
			}
			else if (isConsoleCoinBasGauche(false, false))
			{
				tPoteau[0].addPoteauConsole(true);
				tPoteau[3].addPoteauConsole(true);
				if (this.rWidth.cmDimension > 70 && this.rHeight.cmDimension > 70)
				{
					//Cadre G-
					addConsoleGcBottom(false, false);
					addConsoleGcLeft(false, false);
					addConsoleMoiseDiagoTop(false, true);
					addConsoleMoiseDiagoRight(false, false);
				}
				else if (this.rWidth.cmDimension > 70)
				{
					//Cadre S-
					addConsoleMoiseDiagoBottom(false, false);
					addConsoleMoiseDiagoLeft(false, false);
					addConsoleGcTop(false, true);
					addConsoleMoiseDiagoRight(false, false);
				}
				else if (this.rHeight.cmDimension > 70)
				{
					//Cadre G
					addConsoleMoiseDiagoBottom(false, false);
					addConsoleMoiseDiagoLeft(false, false);
					addConsoleMoiseDiagoTop(false, true);
					addConsoleGcRight(false, false);
				}
				else
				{
					addConsoleMoiseDiagoBottom(false, false);
					addConsoleMoiseDiagoLeft(false, false);
					addConsoleMoiseDiagoTop(false, true);
					addConsoleMoiseDiagoRight(false, false);
				}
			}
			else if (isConsoleCoinBasDroite(false, false))
			{
				tPoteau[2].addPoteauConsole(true);
				tPoteau[3].addPoteauConsole(true);
				if (this.rWidth.cmDimension > 70 && this.rHeight.cmDimension > 70)
				{
					//Cadre S
					addConsoleGcBottom(true, false);
					addConsoleGcRight(false, false);
					addConsoleMoiseDiagoLeft(false, true);
					addConsoleMoiseDiagoTop(true, false);
				}
				else if (this.rWidth.cmDimension > 70)
				{
					//Cadre G
					addConsoleMoiseDiagoBottom(true, false);
					addConsoleMoiseDiagoRight(false, false);
					addConsoleMoiseDiagoLeft(false, true);
					addConsoleGcTop(true, false);
				}
				else if (this.rHeight.cmDimension > 70)
				{
					//Cadre S-
					addConsoleMoiseDiagoBottom(true, false);
					addConsoleMoiseDiagoRight(false, false);
					addConsoleGcLeft(false, true);
					addConsoleMoiseDiagoTop(true, false);
				}
				else
				{
					addConsoleMoiseDiagoBottom(true, false);
					addConsoleMoiseDiagoRight(false, false);
					addConsoleMoiseDiagoLeft(false, true);
					addConsoleMoiseDiagoTop(true, false);
				}
			}
			else if (MailleIsTec(tMaille[1]))
			{
				// With tec above, the bottom side gets the frame and the bottom-left post. The
				// left side gets a piece unless the left neighbour is a bottom-left corner
				// console. The right side gets a piece and a post only when the right neighbour is
				// neither a console nor tec or extension. Either side uses a moise when either
				// span is 70 or less, otherwise a Gc.
				tPoteau[3].addPoteauConsole(false);
				addConsoleCadreBottom();
				if (tMaille[7] == null || !tMaille[7].isConsole || !tMaille[7].isConsoleCoinBasGauche(false, false))
				{
					if (this.rHeight.cmDimension <= 70 || this.rWidth.cmDimension <= 70)
					{
						addConsoleMoiseDiagoLeft(false, true);
					}
					else
					{
						addConsoleGcLeft(false, true);
					}
				}
				if (MailleIsNotConsole(tMaille[3]) && MailleIsNotStructTec(tMaille[3]))
				{
					if (this.rHeight.cmDimension <= 70 || this.rWidth.cmDimension <= 70)
					{
						addConsoleMoiseDiagoRight(false, false);
					}
					else
					{
						addConsoleGcRight(false, false);
					}
					tPoteau[2].addPoteauConsole(true);
				}
			}
			// These checks are separate ifs, not part of the chain above, so a console between tec
			// on two sides gets both sets of pieces.
			if (MailleIsTec(tMaille[7]))
			{
				tPoteau[2].addPoteauConsole(false);
				addConsoleCadreRight();
				if (tMaille[5] == null || !tMaille[5].isConsole || !tMaille[5].isConsoleCoinBasDroite(false, false))
				{
					if (this.rWidth.cmDimension <= 70 || this.rHeight.cmDimension <= 70)
					{
						addConsoleMoiseDiagoBottom(true, true);
					}
					else
					{
						addConsoleGcBottom(true, true);
					}
				}
				if (MailleIsNotConsole(tMaille[1]) && MailleIsNotStructTec(tMaille[1]))
				{
					if (this.rWidth.cmDimension <= 70 || this.rHeight.cmDimension <= 70)
					{
						addConsoleMoiseDiagoTop(true, false);
					}
					else
					{
						addConsoleGcTop(true, false);
					}
					tPoteau[1].addPoteauConsole(true);
				}
			}
			if (MailleIsTec(tMaille[3]))
			{
				tPoteau[0].addPoteauConsole(false);
				addConsoleCadreLeft();
				if (tMaille[1] == null || !tMaille[1].isConsole || !tMaille[1].isConsoleCoinHautGauche(false, false))
				{
					if (this.rWidth.cmDimension <= 70 || this.rHeight.cmDimension <= 70)
					{
						addConsoleMoiseDiagoTop(false, true);
					}
					else
					{
						addConsoleGcTop(false, true);
					}
				}
				if (MailleIsNotConsole(tMaille[5]) && MailleIsNotStructTec(tMaille[5]))
				{
					if (this.rWidth.cmDimension <= 70 || this.rHeight.cmDimension <= 70)
					{
						addConsoleMoiseDiagoBottom(false, false);
					}
					else
					{
						addConsoleGcBottom(false, false);
					}
					tPoteau[3].addPoteauConsole(true);
				}
			}
			if (MailleIsTec(tMaille[5]))
			{
				tPoteau[1].addPoteauConsole(false);
				addConsoleCadreTop();
				if (tMaille[3] == null || !tMaille[3].isConsole || !tMaille[3].isConsoleCoinHautDroite(false, false))
				{
					if (this.rHeight.cmDimension <= 70 || this.rWidth.cmDimension <= 70)
					{
						addConsoleMoiseDiagoRight(true, true);
					}
					else
					{
						addConsoleGcRight(true, true);
					}
				}
				if (MailleIsNotConsole(tMaille[7]) && MailleIsNotStructTec(tMaille[7]))
				{
					if (this.rHeight.cmDimension <= 70 || this.rWidth.cmDimension <= 70)
					{
						addConsoleMoiseDiagoLeft(true, false);
					}
					else
					{
						addConsoleGcLeft(true, false);
					}
					tPoteau[0].addPoteauConsole(true);
				}
			}


			
		}
		/// <summary>
		/// A variant that uses only diagonal console moises: one for each tec or extension side,
		/// plus three for each tec diagonal that has consoles on both of its flanking sides.
		/// </summary>
		private void majAutoConsoleMD()
		{
			if (MailleIsTec(tMaille[1]) || MailleIsExtension(tMaille[1]))
			{
				this.addConsoleMoiseDiagoBottom(false, false);
				this.addConsoleMoiseDiagoRight(false, false);
				tPoteau[2].addPoteauConsole(true);
				if (MailleIsNotConsole(tMaille[7]) && MailleIsNotStructTec(tMaille[7]))
				{
					this.addConsoleMoiseDiagoLeft(false, true);
					tPoteau[3].addPoteauConsole(true);
				}
			}
			if (MailleIsTec(tMaille[7]) || MailleIsExtension(tMaille[7]))
			{
				this.addConsoleMoiseDiagoRight(true, false);
				this.addConsoleMoiseDiagoTop(true, false);
				tPoteau[1].addPoteauConsole(true);
				if (MailleIsNotConsole(tMaille[5]) && MailleIsNotStructTec(tMaille[5]))
				{
					this.addConsoleMoiseDiagoBottom(true, true);
					tPoteau[2].addPoteauConsole(true);
				}
			}
			if (MailleIsTec(tMaille[3]) || MailleIsExtension(tMaille[3]))
			{
				this.addConsoleMoiseDiagoLeft(false, false);
				this.addConsoleMoiseDiagoBottom(false, false);
				tPoteau[3].addPoteauConsole(true);
				if (MailleIsNotConsole(tMaille[1]) && MailleIsNotStructTec(tMaille[1]))
				{
					this.addConsoleMoiseDiagoTop(false, true);
					tPoteau[0].addPoteauConsole(true);
				}
			}
			if (MailleIsTec(tMaille[5]) || MailleIsExtension(tMaille[5]))
			{
				this.addConsoleMoiseDiagoTop(true, false);
				this.addConsoleMoiseDiagoLeft(true, false);
				tPoteau[0].addPoteauConsole(true);
				if (MailleIsNotConsole(tMaille[3]) && MailleIsNotStructTec(tMaille[3]))
				{
					this.addConsoleMoiseDiagoRight(true, true);
					tPoteau[1].addPoteauConsole(true);
				}
			}
			if (MailleIsTec(tMaille[0]) && MailleIsConsole(tMaille[1]) && MailleIsConsole(tMaille[7]))
			{
				this.addConsoleMoiseDiagoRight(false, false);
				this.addConsoleMoiseDiagoTop(true, false);
				this.addConsoleMoiseDiagoBottom(true, false);
				tPoteau[1].addPoteauConsole(true);
				tPoteau[2].addPoteauConsole(true);
			}
			if (MailleIsTec(tMaille[2]) && MailleIsConsole(tMaille[1]) && MailleIsConsole(tMaille[3]))
			{
				this.addConsoleMoiseDiagoLeft(false, false);
				this.addConsoleMoiseDiagoRight(false, false);
				this.addConsoleMoiseDiagoBottom(false, false);
				tPoteau[2].addPoteauConsole(true);
				tPoteau[3].addPoteauConsole(true);
			}
			if (MailleIsTec(tMaille[4]) && MailleIsConsole(tMaille[3]) && MailleIsConsole(tMaille[5]))
			{
				this.addConsoleMoiseDiagoTop(false, false);
				this.addConsoleMoiseDiagoBottom(false, false);
				this.addConsoleMoiseDiagoLeft(true, false);
				tPoteau[0].addPoteauConsole(true);
				tPoteau[3].addPoteauConsole(true);
			}
			if (MailleIsTec(tMaille[6]) && MailleIsConsole(tMaille[5]) && MailleIsConsole(tMaille[7]))
			{
				this.addConsoleMoiseDiagoTop(true, false);
				this.addConsoleMoiseDiagoRight(true, false);
				this.addConsoleMoiseDiagoLeft(true, false);
				tPoteau[0].addPoteauConsole(true);
				tPoteau[1].addPoteauConsole(true);
			}
		}
		/// <summary>
		/// A variant that puts a console frame opposite each tec or extension side and diagonal
		/// moises on the neighbouring sides, with a post for each.
		/// </summary>
		private void majAutoConsoleCadre()
		{
			if (MailleIsTec(tMaille[1]) || MailleIsExtension(tMaille[1]))
			{
				tPoteau[3].addPoteauConsole(false);
				this.addConsoleCadreBottom();
				this.addConsoleMoiseDiagoLeft(true, false);
				if (MailleIsNotConsole(tMaille[3]) && MailleIsNotStructTec(tMaille[3]))
				{
					this.addConsoleMoiseDiagoRight(true, true);
					tPoteau[2].addPoteauConsole(true);
				}
			}
			if (MailleIsTec(tMaille[7]) || MailleIsExtension(tMaille[7]))
			{
				tPoteau[2].addPoteauConsole(false);
				this.addConsoleCadreRight();
				this.addConsoleMoiseDiagoBottom(false, false);
				if (MailleIsNotConsole(tMaille[1]) && MailleIsNotStructTec(tMaille[1]))
				{
					this.addConsoleMoiseDiagoTop(false, true);
					tPoteau[1].addPoteauConsole(true);
				}
			}
			if (MailleIsTec(tMaille[3]) || MailleIsExtension(tMaille[3]))
			{
				tPoteau[0].addPoteauConsole(false);
				this.addConsoleCadreLeft();
				this.addConsoleMoiseDiagoTop(true, false);
				if (MailleIsNotConsole(tMaille[5]) && MailleIsNotStructTec(tMaille[5]))
				{
					this.addConsoleMoiseDiagoBottom(true, true);
					tPoteau[3].addPoteauConsole(true);
				}
			}
			if (MailleIsTec(tMaille[5]) || MailleIsExtension(tMaille[5]))
			{
				tPoteau[1].addPoteauConsole(false);
				this.addConsoleCadreTop();
				this.addConsoleMoiseDiagoRight(false, false);
				if (MailleIsNotConsole(tMaille[7]) && MailleIsNotStructTec(tMaille[7]))
				{
					this.addConsoleMoiseDiagoLeft(false, true);
					tPoteau[0].addPoteauConsole(true);
				}
			}

		}

		/// <summary>
		/// Cette fonction met en place les cadres de l'extension seul.
		/// Les cadres sont suivant la hauteur et la largeur de l'extension précédente ou suivante
		/// et de la largeur et la hauteur de l'extension. 270*370 suit 220*370 mais aussi parfois 220*270.
		/// Et pour rendre le calcul de structure logique il faut bien que les cadres soit cohérents.
		/// </summary>
		private void majCadreExtension()
		{
			// When both spans are extensions, four moises are drawn, straight or diagonal per
			// isDiagoExtension. The right and bottom ones are skipped when the neighbour there is
			// an extension, since that neighbour draws the shared side as its left or top.
			if (rHeight.isExtension && rWidth.isExtension)
			{
				if (isDiagoExtension)
				{
					this.addMoiseDiagoLeft();
					if (MailleIsNotExtension(tMaille[3]))// Si olonne droite apès sauver l'extension il y une tec il y aura un cadre le moise n'est pas ajouté
					{
						this.addMoiseDiagoRight();
					}
				}
				else
				{
					this.addExtensionLeft();
					if (MailleIsNotExtension(tMaille[3]))// Si olonne droite apès sauver l'extension il y une tec il y aura un cadre le moise n'est pas ajouté
					{
						this.addExtensionRight();
					}
				}
				if (isDiagoExtension)
				{
					this.addMoiseDiagoTop();
					if (MailleIsNotExtension(tMaille[5]))// Si olonne droite apès sauver l'extension il y une tec il y aura un cadre le moise n'est pas ajouté
					{
						this.addMoiseDiagoBottom();
					}
				}
				else
				{
					this.addExtensionTop();
					if (MailleIsNotExtension(tMaille[5]))// Si olonne droite apès sauver l'extension il y une tec il y aura un cadre le moise n'est pas ajouté
					{
						this.addExtensionBottom();
					}
				}

				//Retour
				if (MailleIsNotTec(tMaille[1]))
				{
					// Posts go on corners whose side neighbour is neither tec nor extension,
					// unless the maille around the corner already framed that side. For example,
					// the top-left post is skipped when the left neighbour has a top frame.
					if (MailleIsNotExtension(tMaille[1]) || (MailleIsExtension(tMaille[1]) && (tMaille[0] == null || !tMaille[0].IsCadreRight) && !tMaille[1].IsCadreLeft))
					{
						if (tMaille[7] == null || !tMaille[7].IsCadreTop) tPoteau[0].addPoteau(true);
					}
				}
				if (MailleIsNotTec(tMaille[3]) && MailleIsNotExtension(tMaille[3]))
				{
					if (tMaille[1] == null || !tMaille[1].IsCadreRight) tPoteau[1].addPoteau(true);
				}
				if (MailleIsNotTec(tMaille[5]) && MailleIsNotExtension(tMaille[5]))
				{
					if (tMaille[3] == null || !tMaille[3].IsCadreBottom) tPoteau[2].addPoteau(true);
				}
				if (MailleIsNotTec(tMaille[7]) && MailleIsNotExtension(tMaille[7]))
				{
					if (tMaille[5] == null || !tMaille[5].IsCadreLeft) tPoteau[3].addPoteau(true);
				}
			}
			else if (rHeight.isExtension)
			{
				// When only the height is an extension, moises go left and right and frames go top
				// and bottom. The top frame copies the direction of an extension above so that the
				// diagonals line up along the column. It is inverted when that extension itself
				// has tec above it.
				if (isDiagoExtension)
				{
					this.addMoiseDiagoLeft();
					if (MailleIsNotExtension(tMaille[3]))// Si olonne droite apès sauver l'extension il y une tec il y aura un cadre le moise n'est pas ajouté
					{
						this.addMoiseDiagoRight();
					}
				}
				else
				{
					this.addExtensionLeft();
					if (MailleIsNotExtension(tMaille[3]))// Si olonne droite apès sauver l'extension il y une tec il y aura un cadre le moise n'est pas ajouté
					{
						this.addExtensionRight();
					}
				}
				if (MailleIsNotStructTec(tMaille[1]))
				{
					this.addCadreTop();
				}
				else if (MailleIsTec(tMaille[5]))
				{
					this.addCadreTop();
				}
				else if (MailleIsExtension(tMaille[1]) && MailleIsTec(tMaille[1].tMaille[1]))
				{
					this.addCadreTopInverse();
				}
				else if (MailleIsExtension(tMaille[1]))
				{
					if (tMaille[1].iSideTop.IsDiagoRevers)
					{
						this.addCadreTop();
					}
					else
					{
						this.addCadreTopInverse();
					}
				}

				if (MailleIsNotStructTec(tMaille[5]))
				{
					this.addCadreBottom();
				}

				// Posts follow the top frame's direction. A reversed frame adds a false post at
				// top-right and a true one at top-left; a plain frame does the opposite. Each true
				// post is skipped when the neighbour beyond it already has a top frame.
				if (iSideTop.IsCadre && iSideTop.IsDiagoRevers && MailleIsNotTec(tMaille[1]))
				{
					tPoteau[1].addPoteau(false);
					if (MailleIsNotExtension(tMaille[7]) || (MailleIsExtension(tMaille[7]) && !tMaille[7].iSideTop.IsCadre)) tPoteau[0].addPoteau(true);
				}
				else if (iSideTop.IsCadre && !iSideTop.IsDiagoRevers && MailleIsNotTec(tMaille[1]))
				{
					tPoteau[0].addPoteau(false);
					if (MailleIsNotExtension(tMaille[3]) || (MailleIsExtension(tMaille[3]) && !tMaille[3].iSideTop.IsCadre)) tPoteau[1].addPoteau(true);
				}
				if (MailleIsNotStructTec(tMaille[5]))
				{
					tPoteau[3].addPoteau(false);
					if (MailleIsNotExtension(tMaille[3]) || (MailleIsExtension(tMaille[3]) && tMaille[3].rWidth.isExtension)) tPoteau[2].addPoteau(true);
				}
			}
			else if (rWidth.isExtension)
			{
				// Mirror of the previous case for a width extension: moises on top and bottom, and
				// frames left and right, with the left frame's direction copied from an extension
				// on the left.
				if (isDiagoExtension)
				{
					this.addMoiseDiagoTop();
					if (MailleIsNotExtension(tMaille[5]))// Si olonne droite apès sauver l'extension il y une tec il y aura un cadre le moise n'est pas ajouté
					{
						this.addMoiseDiagoBottom();
					}
				}
				else
				{
					this.addExtensionTop();
					if (MailleIsNotExtension(tMaille[5]))// Si olonne droite apès sauver l'extension il y une tec il y aura un cadre le moise n'est pas ajouté
					{
						this.addExtensionBottom();
					}
				}

				if (MailleIsNotStructTec(tMaille[7]))
				{
					this.addCadreLeft();
				}
				else if (MailleIsTec(tMaille[3]))
				{
					this.addCadreLeft();
				}
				else if (MailleIsExtension(tMaille[7]) && MailleIsTec(tMaille[7].tMaille[7]))
				{
					this.addCadreLeftInverse();
				}
				else if (MailleIsExtension(tMaille[7]))
				{
					if (tMaille[7].iSideLeft.IsDiagoRevers)
					{
						this.addCadreLeft();
					}
					else
					{
						this.addCadreLeftInverse();
					}
				}

				if (MailleIsNotStructTec(tMaille[3]))
				{
					this.addCadreRight();
				}

				if (iSideLeft.IsCadre && iSideLeft.IsDiagoRevers && MailleIsNotTec(tMaille[7]))
				{
					tPoteau[0].addPoteau(false);
					if (MailleIsNotExtension(tMaille[5]) || (MailleIsExtension(tMaille[5]) && !tMaille[5].iSideTop.IsCadre)) tPoteau[3].addPoteau(true);
				}
				else if (iSideLeft.IsCadre && !iSideLeft.IsDiagoRevers && MailleIsNotTec(tMaille[7]))
				{
					tPoteau[3].addPoteau(false);
					if (MailleIsNotExtension(tMaille[1]) || (MailleIsExtension(tMaille[1]) && !tMaille[1].iSideLeft.IsCadre)) tPoteau[0].addPoteau(true);
				}
				if (MailleIsNotStructTec(tMaille[3]))
				{
					tPoteau[2].addPoteau(false);
					if (MailleIsNotStructTec(tMaille[1]) || (MailleIsStructTec(tMaille[1]) && tMaille[1].rHeight.isExtension)) tPoteau[1].addPoteau(true);
				}
			}
		}
		private void majAutoTubeCollier(int decalageY1, int decalageY2)
		{
			// The top and bottom pieces receive the two offsets that majAutoMaille takes from the
			// right neighbour.
			this.addTubeCollierTop(decalageY1);
			this.addTubeCollierBottom(decalageY2);
		}
		private void majAutoMDLiaison()
		{
			// Top and left pieces are drawn unless the neighbour there is tec or extension. Right
			// and bottom are also skipped for liaison neighbours, which draw that shared side as
			// their own left or top. The tube collier test runs only when the first clause is
			// false, and then the right neighbour is known to exist.
			if (MailleIsNotTec(tMaille[1]) && MailleIsNotExtension(tMaille[1]))
				this.addLiaisonTop();
			if (MailleIsNotTec(tMaille[7]) && MailleIsNotExtension(tMaille[7]))
				this.addLiaisonLeft();
			if ((MailleIsNotTec(tMaille[3]) && MailleIsNotLiaison(tMaille[3]) && MailleIsNotExtension(tMaille[3])) || tMaille[3].isTubeCollier) // 7/07 isTubeCollier marche pas sinon pas besoin
				this.addLiaisonRight();
			if (MailleIsNotTec(tMaille[5]) && MailleIsNotLiaison(tMaille[5]) && MailleIsNotExtension(tMaille[5]))
				this.addLiaisonBottom();
		}
		private void majAutoMoisePlancher()
		{
			// Same side rules as majAutoMDLiaison, except that a liaison to the right or below
			// that has no floor of its own still gets the shared floor moise from here.
			if (MailleIsNotTec(tMaille[1]) && MailleIsNotExtension(tMaille[1]))
				this.addMoisePlancherTop();
			if (MailleIsNotTec(tMaille[7]) && MailleIsNotExtension(tMaille[7]))
				this.addMoisePlancherLeft();
			if (MailleIsNotTec(tMaille[3]) && MailleIsNotLiaison(tMaille[3]) && MailleIsNotExtension(tMaille[3]))
				this.addMoisePlancherRight();
			else if (tMaille[3] != null && tMaille[3].isLiaison && !tMaille[3].isPlancher)
				this.addMoisePlancherRight();
			if (MailleIsNotTec(tMaille[5]) && MailleIsNotLiaison(tMaille[5]) && MailleIsNotExtension(tMaille[5]))
				this.addMoisePlancherBottom();
			else if (tMaille[5] != null && tMaille[5].isLiaison && !tMaille[5].isPlancher)
				this.addMoisePlancherBottom();
		}
		/// <summary>
		/// Each side whose neighbour is not tec gets a frame and its matching post, so an isolated
		/// tec gets four frames and four posts. Between tec neighbours a diagonal moise is used, or
		/// nothing, depending on the corners.
		/// </summary>
		private void majAutoCadreTec()
		{
			//Cadre
			if (MailleIsNotTec(tMaille[1]))
			{
				this.addCadreTop();
				tPoteau[1].addPoteau(false);
			}
			else if (MailleIsTec(tMaille[2]) && MailleIsTec(tMaille[3]))
			{
				// With tec above, a frame is still added when top-right and right are tec as well,
				// so a 2 by 2 block keeps one frame on this inner side.
				this.addCadreTop();
				tPoteau[1].addPoteau(false);
			}
			if (MailleIsNotTec(tMaille[7]))
			{
				this.addCadreLeft();
				tPoteau[0].addPoteau(false);
			}
			else if (MailleIsTec(tMaille[0]) && MailleIsTec(tMaille[1]))
			{
				// With tec on the left, a diagonal moise is added only when the top-left and top
				// are tec as well.
				this.addMoiseDiagoLeft();
			}
			if (MailleIsNotTec(tMaille[3]))
			{
				this.addCadreRight();
				tPoteau[2].addPoteau(false);
			}
			else
			{
				// With tec on the right, the diagonal moise is skipped only when both top and
				// top-right are tec.
				if (!MailleIsTec(tMaille[1]) || !MailleIsTec(tMaille[2]))
				{
					this.addMoiseDiagoRight();
				}
			}
			if (MailleIsNotTec(tMaille[5]))
			{
				this.addCadreBottom();
				tPoteau[3].addPoteau(false);
			}
			else
			{
				// With tec below, the diagonal moise is skipped only when both right and
				// bottom-right are tec.
				if (!MailleIsTec(tMaille[3]) || !MailleIsTec(tMaille[4]))
				{
					this.addMoiseDiagoBottom();
				}
			}
		}
		/// <summary>
		/// Pour les tec4Poteaux
		/// </summary>
		private void majAutoCadreTour4P()
		{
			// A tower of one maille is closed on all four sides and gets all four posts.
			this.addCadreTop();
			this.addCadreBottom();
			this.addCadreLeft();
			this.addCadreRight();
			this.tPoteau[0].addPoteau(false);
			this.tPoteau[1].addPoteau(false);
			this.tPoteau[2].addPoteau(false);
			this.tPoteau[3].addPoteau(false);
		}
		/// <summary>
		/// Cas à ajouter à l'exception de la première maille
		/// </summary>
		private void majAutoCadreTour6P()
		{
			// Pair with tec on the right. The first maille frames its top, bottom and left and
			// adds all four posts. The second frames its top, bottom and right and adds only its
			// right posts, because its left posts are the first maille's right ones. The shared
			// side gets one diagonal moise: on the second maille's left when the floor is rotated,
			// otherwise on this maille's right.
			if (this.tMaille[3] != null && this.tMaille[3].isTec)
			{
				this.addCadreTop();
				this.addCadreBottom();
				this.addCadreLeft();
				this.tPoteau[0].addPoteau(false);
				this.tPoteau[1].addPoteau(false);
				this.tPoteau[2].addPoteau(false);
				this.tPoteau[3].addPoteau(false);
				//Seconde maille
				this.tMaille[3].addCadreTop();
				this.tMaille[3].addCadreBottom();
				this.tMaille[3].addCadreRight();
				this.tMaille[3].tPoteau[1].addPoteau(false);
				this.tMaille[3].tPoteau[2].addPoteau(false);
				if (this.isRotationPlancher)
				{
					this.tMaille[3].addMoiseDiagoLeft();
				}
				else
				{
					addMoiseDiagoRight();
				}
			}
			else if (this.tMaille[5] != null && this.tMaille[5].isTec)
			{
				// Pair with tec below. The second maille adds only its bottom posts. The shared
				// side gets a moise on the second maille's top when the floor is not rotated,
				// otherwise on this maille's bottom.
				this.addCadreTop();
				this.addCadreLeft();
				this.addCadreRight();
				this.tPoteau[0].addPoteau(false);
				this.tPoteau[1].addPoteau(false);
				this.tPoteau[2].addPoteau(false);
				this.tPoteau[3].addPoteau(false);
				//Seconde maille
				this.tMaille[5].addCadreBottom();
				this.tMaille[5].addCadreLeft();
				this.tMaille[5].addCadreRight();
				this.tMaille[5].tPoteau[2].addPoteau(false);
				this.tMaille[5].tPoteau[3].addPoteau(false);
				if (!this.isRotationPlancher)
				{
					this.tMaille[5].addMoiseDiagoTop();
				}
				else
				{
					this.addMoiseDiagoBottom();
				}
			}
		}
		/// <summary>
		/// Cas à ajouter à l'exception de la première maille
		/// </summary>
		private void majAutoCadreTour9P()
		{
			// This is the top-left maille of a 2 by 2 block and draws the whole block. Each maille
			// frames its two outer sides. Posts are added 4, 2, 1 and 2 times for the top-left,
			// top-right, bottom-right and bottom-left mailles, nine in all. The four inner sides
			// then get one frame and three diagonal moises, chosen from the sizes.
			this.addCadreTop();
			this.addCadreLeft();
			this.tPoteau[0].addPoteau(false);
			this.tPoteau[1].addPoteau(false);
			this.tPoteau[2].addPoteau(false);
			this.tPoteau[3].addPoteau(false);
			//Seconde maille
			this.tMaille[3].addCadreTop();
			this.tMaille[3].addCadreRight();
			this.tMaille[3].tPoteau[1].addPoteau(false);
			this.tMaille[3].tPoteau[2].addPoteau(false);
			//Troisième maille
			this.tMaille[4].addCadreBottom();
			this.tMaille[4].addCadreRight();
			this.tMaille[4].tPoteau[2].addPoteau(false);
			//Quatrième maille
			this.tMaille[5].addCadreBottom();
			this.tMaille[5].addCadreLeft();
			this.tMaille[5].tPoteau[2].addPoteau(false);
			this.tMaille[5].tPoteau[3].addPoteau(false);
			// When the first and third mailles are rotated and the second and fourth are not, the
			// first layout is used and the method returns.
			if (this.isRotationPlancher && !this.tMaille[3].isRotationPlancher && this.tMaille[4].isRotationPlancher && !this.tMaille[5].isRotationPlancher)
			{
				addCadreRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addMoiseDiagoTop();
				return;
			}
			//6.150*150 11.150*150 12.150*150
			else if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				// The sixteen size tests cover every mix of 100 and 150 for the bottom-left
				// height, this height, this width and the top-right width, so at most one of them
				// applies. Other sizes get no inner pieces. Example: all four at 150 puts the
				// frame on this maille's right side.
				addCadreRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
			//7.150*150 14.100*150 12.150*150
			if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				addCadreRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
			//13.100*150 11.150*150 12.150*150
			if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.addMoiseDiagoRight();
				this.tMaille[3].addCadreBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
			//7.150*150 15.150*100 12.150*150
			if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.addMoiseDiagoRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addCadreLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
			//9.150*100 13.100*150 12.150*150
			if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.addMoiseDiagoRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addCadreTop();
			}
			//7.150*150 15.150*100 16.100*100
			if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.addCadreRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
			//13.100*150 17.150*150 12.150*150
			if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.addMoiseDiagoRight();
				this.tMaille[3].addCadreBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
			//13.100*150 11.150*150 18.150*100
			if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.addCadreRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
			//13.100*150 15.150*100 19.100*150
			if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.addMoiseDiagoRight();
				this.tMaille[3].addCadreBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
			//9.150*100 15.150*100 20.150*150
			if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.addMoiseDiagoRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addCadreLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
			//9.150*100 13.100*150 21.150*100
			if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.addMoiseDiagoRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addCadreTop();
			}
			//22.100*150 14.150*100 12.150*150
			if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.addCadreRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
			//13.100*150 17.150*150 23.100*100
			if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.addMoiseDiagoRight();
				this.tMaille[3].addCadreBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
			//15.150*100 15.150*100 24.150*100
			if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.addMoiseDiagoRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addCadreLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
			//13.100*150 15.150*100 25.100*100
			if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.addMoiseDiagoRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addCadreTop();
			}
			//9.150*100 13.100*150 26.100*150
			if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.addCadreRight();
				this.tMaille[3].addMoiseDiagoBottom();
				this.tMaille[4].addMoiseDiagoLeft();
				this.tMaille[5].addMoiseDiagoTop();
			}
		}
		/// <summary>
		/// Picks one open side (no neighbour or a vide one) for the low entrance, trying in order:
		/// a 150 side that matches the floor orientation, then any 150 side, then any side that
		/// matches the orientation, then any open side. It only sets a flag and then sends the
		/// entrances to the graph.
		/// </summary>
		public void setCadreEntree()
		{
			if ((this.tMaille[1] == null || this.tMaille[1].isVide) && (this.rWidth.cmDimension == 150 && !this.isRotationPlancher))
			{
				this.IsEntreeBasTop = true;
			}
			else if ((this.tMaille[3] == null || this.tMaille[3].isVide) && (this.rHeight.cmDimension == 150 && this.isRotationPlancher))
			{
				this.IsEntreeBasRight = true;
			}
			else if ((this.tMaille[5] == null || this.tMaille[5].isVide) && (this.rWidth.cmDimension == 150 && !this.isRotationPlancher))
			{
				this.IsEntreeBasBottom = true;
			}
			else if ((this.tMaille[7] == null || this.tMaille[7].isVide) && (this.rHeight.cmDimension == 150 && this.isRotationPlancher))
			{
				this.IsEntreeBasLeft = true;
			}

			else if ((this.tMaille[1] == null || this.tMaille[1].isVide) && (this.rWidth.cmDimension == 150))
			{
				this.IsEntreeBasTop = true;
			}
			else if ((this.tMaille[3] == null || this.tMaille[3].isVide) && (this.rHeight.cmDimension == 150))
			{
				this.IsEntreeBasRight = true;
			}
			else if ((this.tMaille[5] == null || this.tMaille[5].isVide) && (this.rWidth.cmDimension == 150))
			{
				this.IsEntreeBasBottom = true;
			}
			else if ((this.tMaille[7] == null || this.tMaille[7].isVide) && (this.rHeight.cmDimension == 150))
			{
				this.IsEntreeBasLeft = true;
			}

			else if ((this.tMaille[1] == null || this.tMaille[1].isVide) && (!this.isRotationPlancher))
			{
				this.IsEntreeBasTop = true;
			}
			else if ((this.tMaille[3] == null || this.tMaille[3].isVide) && (this.isRotationPlancher))
			{
				this.IsEntreeBasRight = true;
			}
			else if ((this.tMaille[5] == null || this.tMaille[5].isVide) && (!this.isRotationPlancher))
			{
				this.IsEntreeBasBottom = true;
			}
			else if ((this.tMaille[7] == null || this.tMaille[7].isVide) && (this.isRotationPlancher))
			{
				this.IsEntreeBasLeft = true;
			}
			else
			{
				if (this.tMaille[1] == null || this.tMaille[1].isVide)
					this.IsEntreeBasTop = true;
				else if (this.tMaille[3] == null || this.tMaille[3].isVide)
					this.IsEntreeBasRight = true;
				else if (this.tMaille[5] == null || this.tMaille[5].isVide)
					this.IsEntreeBasBottom = true;
				else if (this.tMaille[7] == null || this.tMaille[7].isVide)
					this.IsEntreeBasLeft = true;
			}
			addCadreEntree();
		}
		private void verifCadreEntree()
		{
			// Moves a low entrance away from a side that cannot be used. When typeStructure is
			// om_TaldaNorCalcul or om_TaldaNorPRE, a side is refused when the maille two steps out
			// is missing, or when the next one is an extension or mur. For the other types, a side
			// is refused when the next maille is missing, an extension or a mur.
			if (this.typeStructure is Metier.om_TaldaNorCalcul || this.typeStructure is Metier.om_TaldaNorPRE)
			{
				#region Cas Trent2D
				//1 iDetailMaille entrant en haut
				if (this.IsEntreeBasTop)
				{
					// tMaille[1] must exist here, because its own neighbour array is read.
					if (this.tMaille[1].tMaille[1] == null || this.tMaille[1].isExtension || this.tMaille[1].isMur)
					{
						this.IsEntreeBasTop = false;
						if (this.tMaille[5].tMaille[5] != null && !this.tMaille[5].isExtension && !this.tMaille[5].isMur && this._gMaille.cadreBottom != null)
						{
							this.IsEntreeBasBottom = true;
						}
						else if (this.tMaille[7].tMaille[7] != null && !this.tMaille[7].isExtension && !this.tMaille[7].isMur && this._gMaille.cadreLeft != null)
						{
							this.IsEntreeBasLeft = true;
						}
						else if (this.tMaille[3].tMaille[3] != null && !this.tMaille[3].isExtension && !this.tMaille[3].isMur && this._gMaille.cadreRight != null)
						{
							this.IsEntreeBasRight = true;
						}

						// If no other framed side qualified, the method falls back to a side whose
						// outer maille is missing. The original side is tried first, so it is
						// restored when a missing outer maille was the reason it was refused.
						if (!IsEntreeBasTop && !IsEntreeBasBottom && !IsEntreeBasLeft && !IsEntreeBasRight)
						{
							if (this.tMaille[1].tMaille[1] == null)
							{
								IsEntreeBasTop = true;
							}
							else if (this.tMaille[5].tMaille[5] == null && this._gMaille.cadreBottom != null)
							{
								IsEntreeBasBottom = true;
							}
							else if (this.tMaille[7].tMaille[7] == null && this._gMaille.cadreLeft != null)
							{
								IsEntreeBasLeft = true;
							}
							else if (this.tMaille[3].tMaille[3] == null && this._gMaille.cadreRight != null)
							{
								IsEntreeBasRight = true;
							}
						}
					}
				}

				if (this.IsEntreeBasBottom)
				{
					if (this.tMaille[5].tMaille[5] == null || this.tMaille[5].isExtension || this.tMaille[5].isMur)
					{
						this.IsEntreeBasBottom = false;
						if (this.tMaille[1].tMaille[1] != null && !this.tMaille[1].isExtension && !this.tMaille[1].isMur && this._gMaille.cadreTop != null)
						{
							this.IsEntreeBasTop = true;
						}
						else if (this.tMaille[7].tMaille[7] != null && !this.tMaille[7].isExtension && !this.tMaille[7].isMur && this._gMaille.cadreLeft != null)
						{
							this.IsEntreeBasLeft = true;
						}
						else if (this.tMaille[3].tMaille[3] != null && !this.tMaille[3].isExtension && !this.tMaille[3].isMur && this._gMaille.cadreRight != null)
						{
							this.IsEntreeBasRight = true;
						}

						if (!IsEntreeBasTop && !IsEntreeBasBottom && !IsEntreeBasLeft && !IsEntreeBasRight)
						{
							if (this.tMaille[5].tMaille[5] == null)
							{
								IsEntreeBasBottom = true;
							}
							else if (this.tMaille[1].tMaille[1] == null && this._gMaille.cadreTop != null)
							{
								IsEntreeBasTop = true;
							}
							else if (this.tMaille[7].tMaille[7] == null && this._gMaille.cadreLeft != null)
							{
								IsEntreeBasLeft = true;
							}
							else if (this.tMaille[3].tMaille[3] == null && this._gMaille.cadreRight != null)
							{
								IsEntreeBasRight = true;
							}
						}
					}
				}

				if (this.IsEntreeBasLeft)
				{
					if (this.tMaille[7].tMaille[7] == null || this.tMaille[7].isExtension || this.tMaille[7].isMur)
					{
						this.IsEntreeBasLeft = false;
						if (this.tMaille[3].tMaille[3] != null && !this.tMaille[3].isExtension && !this.tMaille[3].isMur && this._gMaille.cadreRight != null)
						{
							this.IsEntreeBasRight = true;
						}
						else if (this.tMaille[1].tMaille[1] != null && !this.tMaille[1].isExtension && !this.tMaille[1].isMur && this._gMaille.cadreTop != null)
						{
							this.IsEntreeBasTop = true;
						}
						else if (this.tMaille[5].tMaille[5] != null && !this.tMaille[5].isExtension && !this.tMaille[5].isMur && this._gMaille.cadreBottom != null)
						{
							this.IsEntreeBasBottom = true;
						}

						if (!IsEntreeBasTop && !IsEntreeBasBottom && !IsEntreeBasLeft && !IsEntreeBasRight)
						{
							if (this.tMaille[7].tMaille[7] == null)
							{
								IsEntreeBasLeft = true;
							}
							else if (this.tMaille[3].tMaille[3] == null && this._gMaille.cadreRight != null)
							{
								IsEntreeBasRight = true;
							}
							else if (this.tMaille[1].tMaille[1] == null && this._gMaille.cadreTop != null)
							{
								IsEntreeBasTop = true;
							}
							else if (this.tMaille[5].tMaille[5] == null && this._gMaille.cadreBottom != null)
							{
								IsEntreeBasBottom = true;
							}
						}
					}
				}

				if (this.IsEntreeBasRight)
				{
					if (this.tMaille[3].tMaille[3] == null || this.tMaille[3].isExtension || this.tMaille[3].isMur)
					{
						this.IsEntreeBasRight = false;
						if (this.tMaille[7].tMaille[7] != null && !this.tMaille[7].isExtension && !this.tMaille[7].isMur && this._gMaille.cadreLeft != null)
						{
							this.IsEntreeBasLeft = true;
						}
						else if (this.tMaille[1].tMaille[1] != null && !this.tMaille[1].isExtension && !this.tMaille[1].isMur && this._gMaille.cadreTop != null)
						{
							this.IsEntreeBasTop = true;
						}
						else if (this.tMaille[5].tMaille[5] != null && !this.tMaille[5].isExtension && !this.tMaille[5].isMur && this._gMaille.cadreBottom != null)
						{
							this.IsEntreeBasBottom = true;
						}

						if (!IsEntreeBasTop && !IsEntreeBasBottom && !IsEntreeBasLeft && !IsEntreeBasRight)
						{
							if (this.tMaille[3].tMaille[3] == null)
							{
								IsEntreeBasRight = true;
							}
							else if (this.tMaille[7].tMaille[7] == null && this._gMaille.cadreLeft != null)
							{
								IsEntreeBasLeft = true;
							}
							else if (this.tMaille[1].tMaille[1] == null && this._gMaille.cadreTop != null)
							{
								IsEntreeBasTop = true;
							}
							else if (this.tMaille[5].tMaille[5] == null && this._gMaille.cadreBottom != null)
							{
								IsEntreeBasBottom = true;
							}
						}
					}
				}

				#endregion
			}
			else
			{
				// Same sequence as above, but it looks only one step out: the replacement is the
				// first other side that has a frame and a neighbour that exists and is neither an
				// extension nor a mur.
				if (this.IsEntreeBasTop)
				{
					if (this.tMaille[1] == null || this.tMaille[1].isExtension || this.tMaille[1].isMur)
					{
						this.IsEntreeBasTop = false;
						if (this.tMaille[5] != null && !this.tMaille[5].isExtension && !this.tMaille[5].isMur && this._gMaille.cadreBottom != null)
						{
							this.IsEntreeBasBottom = true;
						}
						else if (this.tMaille[7] != null && !this.tMaille[7].isExtension && !this.tMaille[7].isMur && this._gMaille.cadreLeft != null)
						{
							this.IsEntreeBasLeft = true;
						}
						else if (this.tMaille[3] != null && !this.tMaille[3].isExtension && !this.tMaille[3].isMur && this._gMaille.cadreRight != null)
						{
							this.IsEntreeBasRight = true;
						}

						if (!IsEntreeBasTop && !IsEntreeBasBottom && !IsEntreeBasLeft && !IsEntreeBasRight)
						{
							if (this.tMaille[1] == null)
							{
								IsEntreeBasTop = true;
							}
							else if (this.tMaille[5] == null && this._gMaille.cadreBottom != null)
							{
								IsEntreeBasBottom = true;
							}
							else if (this.tMaille[7] == null && this._gMaille.cadreLeft != null)
							{
								IsEntreeBasLeft = true;
							}
							else if (this.tMaille[3] == null && this._gMaille.cadreRight != null)
							{
								IsEntreeBasRight = true;
							}
						}
					}
				}

				if (this.IsEntreeBasBottom)
				{
					if (this.tMaille[5] == null || this.tMaille[5].isExtension || this.tMaille[5].isMur)
					{
						this.IsEntreeBasBottom = false;
						if (this.tMaille[1] != null && !this.tMaille[1].isExtension && !this.tMaille[1].isMur && this._gMaille.cadreTop != null)
						{
							this.IsEntreeBasTop = true;
						}
						else if (this.tMaille[7] != null && !this.tMaille[7].isExtension && !this.tMaille[7].isMur && this._gMaille.cadreLeft != null)
						{
							this.IsEntreeBasLeft = true;
						}
						else if (this.tMaille[3] != null && !this.tMaille[3].isExtension && !this.tMaille[3].isMur && this._gMaille.cadreRight != null)
						{
							this.IsEntreeBasRight = true;
						}

						if (!IsEntreeBasTop && !IsEntreeBasBottom && !IsEntreeBasLeft && !IsEntreeBasRight)
						{
							if (this.tMaille[5] == null)
							{
								IsEntreeBasBottom = true;
							}
							else if (this.tMaille[1] == null && this._gMaille.cadreTop != null)
							{
								IsEntreeBasTop = true;
							}
							else if (this.tMaille[7] == null && this._gMaille.cadreLeft != null)
							{
								IsEntreeBasLeft = true;
							}
							else if (this.tMaille[3] == null && this._gMaille.cadreRight != null)
							{
								IsEntreeBasRight = true;
							}
						}
					}
				}

				if (this.IsEntreeBasLeft)
				{
					if (this.tMaille[7] == null || this.tMaille[7].isExtension || this.tMaille[7].isMur)
					{
						this.IsEntreeBasLeft = false;
						if (this.tMaille[3] != null && !this.tMaille[3].isExtension && !this.tMaille[3].isMur && this._gMaille.cadreRight != null)
						{
							this.IsEntreeBasRight = true;
						}
						else if (this.tMaille[1] != null && !this.tMaille[1].isExtension && !this.tMaille[1].isMur && this._gMaille.cadreTop != null)
						{
							this.IsEntreeBasTop = true;
						}
						else if (this.tMaille[5] != null && !this.tMaille[5].isExtension && !this.tMaille[5].isMur && this._gMaille.cadreBottom != null)
						{
							this.IsEntreeBasBottom = true;
						}

						if (!IsEntreeBasTop && !IsEntreeBasBottom && !IsEntreeBasLeft && !IsEntreeBasRight)
						{
							if (this.tMaille[7] == null)
							{
								IsEntreeBasLeft = true;
							}
							else if (this.tMaille[3] == null && this._gMaille.cadreRight != null)
							{
								IsEntreeBasRight = true;
							}
							else if (this.tMaille[1] == null && this._gMaille.cadreTop != null)
							{
								IsEntreeBasTop = true;
							}
							else if (this.tMaille[5] == null && this._gMaille.cadreBottom != null)
							{
								IsEntreeBasBottom = true;
							}

						}
					}
				}

				if (this.IsEntreeBasRight)
				{
					if (this.tMaille[3] == null || this.tMaille[3].isExtension || this.tMaille[3].isMur)
					{
						this.IsEntreeBasRight = false;
						if (this.tMaille[7] != null && !this.tMaille[7].isExtension && !this.tMaille[7].isMur && this._gMaille.cadreLeft != null)
						{
							this.IsEntreeBasLeft = true;
						}
						else if (this.tMaille[1] != null && !this.tMaille[1].isExtension && !this.tMaille[1].isMur && this._gMaille.cadreTop != null)
						{
							this.IsEntreeBasTop = true;
						}
						else if (this.tMaille[5] != null && !this.tMaille[5].isExtension && !this.tMaille[5].isMur && this._gMaille.cadreBottom != null)
						{
							this.IsEntreeBasBottom = true;
						}

						if (!IsEntreeBasTop && !IsEntreeBasBottom && !IsEntreeBasLeft && !IsEntreeBasRight)
						{
							if (this.tMaille[3] == null)
							{
								IsEntreeBasRight = true;
							}
							else if (this.tMaille[7] == null && this._gMaille.cadreLeft != null)
							{
								IsEntreeBasLeft = true;
							}
							else if (this.tMaille[1] == null && this._gMaille.cadreTop != null)
							{
								IsEntreeBasTop = true;
							}
							else if (this.tMaille[5] == null && this._gMaille.cadreBottom != null)
							{
								IsEntreeBasBottom = true;
							}
						}
					}
				}
			}
		}
		/// <summary>
		/// Picks the low entrance and then the high ones from the frames that majAutoCadreTec has
		/// just added. For a maille whose width is not 150 but whose height is, such as 100 by 150,
		/// framed right, left and top sides facing a non-mur neighbour are tried first. Other sizes
		/// try top, right and left first.
		/// </summary>
		private void majAutoCadreEntree()
		{
			//Définie la position de l'entrée par rapport au mur
			if (rWidth.cmDimension != 150 && rHeight.cmDimension == 150)
			{
				if (IsCadreRight && (tMaille[3] == null || !tMaille[3].isMur))
				{
					IsEntreeBasRight = true;
				}
				else if (IsCadreLeft && (tMaille[7] == null || !tMaille[7].isMur))
				{
					IsEntreeBasLeft = true;
				}
				else if (IsCadreTop && (tMaille[1] == null || !tMaille[1].isMur))
				{
					IsEntreeBasTop = true;
				}
				else if (IsCadreRight)
				{
					IsEntreeBasRight = true;
				}
				else if (IsCadreLeft)
				{
					IsEntreeBasLeft = true;
				}
				else if (IsCadreBottom)
				{
					IsEntreeBasBottom = true;
				}
				else if (IsCadreTop)
				{
					IsEntreeBasTop = true;
				}
			}
			else
			{
				if (IsCadreTop && (tMaille[1] == null || !tMaille[1].isMur))
				{
					IsEntreeBasTop = true;
				}
				else if (IsCadreRight && (tMaille[3] == null || !tMaille[3].isMur))
				{
					IsEntreeBasRight = true;
				}
				else if (IsCadreLeft && (tMaille[7] == null || !tMaille[7].isMur))
				{
					IsEntreeBasLeft = true;
				}
				else if (IsCadreBottom)
				{
					IsEntreeBasBottom = true;
				}
				else if (IsCadreTop)
				{
					IsEntreeBasTop = true;
				}
				else if (IsCadreRight)
				{
					IsEntreeBasRight = true;
				}
				else if (IsCadreLeft)
				{
					IsEntreeBasLeft = true;
				}
			}

			//Définie l'entrée haute et basse
			if (IsCadreBottom && MailleIsPlancherLiaison(tMaille[5]) && IsCadreTop && MailleIsPlancherLiaison(tMaille[1]) && IsCadreRight && !MailleIsPlancherLiaison(tMaille[3]) && IsCadreLeft && !MailleIsPlancherLiaison(tMaille[7]))
			{
				// High entrances go on framed sides that face a liaison with a floor. When exactly
				// top and bottom, or exactly left and right, face such liaisons, both sides of
				// that pair get one.
				IsEntreeHautBottom = true;
				IsEntreeHautTop = true;
			}
			else if (IsCadreBottom && !MailleIsPlancherLiaison(tMaille[5]) && IsCadreTop && !MailleIsPlancherLiaison(tMaille[1]) && IsCadreRight && MailleIsPlancherLiaison(tMaille[3]) && IsCadreLeft && MailleIsPlancherLiaison(tMaille[7]))
			{
				IsEntreeHautRight = true;
				IsEntreeHautLeft = true;
			}
			else if (rWidth.cmDimension != 150 && rHeight.cmDimension == 150)
			{
				if (IsCadreRight && MailleIsPlancherLiaison(tMaille[3]))
				{
					IsEntreeHautRight = true;
				}
				else if (IsCadreLeft && MailleIsPlancherLiaison(tMaille[7]))
				{
					IsEntreeHautLeft = true;
				}
				else if (IsCadreBottom && MailleIsPlancherLiaison(tMaille[5]))
				{
					IsEntreeHautBottom = true;
				}
				else if (IsCadreTop && MailleIsPlancherLiaison(tMaille[1]))
				{
					IsEntreeHautTop = true;
				}
			}
			else
			{
				if (IsCadreBottom && MailleIsPlancherLiaison(tMaille[5]))
				{
					IsEntreeHautBottom = true;
				}
				else if (IsCadreTop && MailleIsPlancherLiaison(tMaille[1]))
				{
					IsEntreeHautTop = true;
				}
				else if (IsCadreRight && MailleIsPlancherLiaison(tMaille[3]))
				{
					IsEntreeHautRight = true;
				}
				else if (IsCadreLeft && MailleIsPlancherLiaison(tMaille[7]))
				{
					IsEntreeHautLeft = true;
				}
			}

			//Pour les consoles
			if (this.isTec && IsCadreTop && tMaille[1] != null && tMaille[1].isConsole && tMaille[1].isPlancherPossible()) IsEntreeHautTop = true;
			// Each of these four tests adds a high entrance toward a framed side whose neighbour
			// is a console able to carry a floor, in addition to any entrance chosen above.
			if (this.isTec && IsCadreBottom && tMaille[5] != null && tMaille[5].isConsole && tMaille[5].isPlancherPossible()) IsEntreeHautBottom = true;
			if (this.isTec && IsCadreLeft && tMaille[7] != null && tMaille[7].isConsole && tMaille[7].isPlancherPossible()) IsEntreeHautLeft = true;
			if (this.isTec && IsCadreRight && tMaille[3] != null && tMaille[3].isConsole && tMaille[3].isPlancherPossible()) IsEntreeHautRight = true;
		}
		#endregion
		#region Rotation de plancher
		/// <summary>
		/// Permet de mettre à jour la rotation du plancher
		/// Rotation du plancher -> orienté selon la largeur du courant
		/// Sans rotation du plancher -> orienté selon la hauteur de courant
		/// </summary>
		public void majRotationPlancher()
		{
			// Rotation defaults to true, and only the listed cases set it to false. For tec, a top
			// or bottom low entrance forces false and a left or right one forces true. A liaison
			// that is narrower than it is tall follows its top and bottom tec neighbours; other
			// liaisons follow their left and right ones.
			bool newIsRotation = true;

			//Le Plancher sera toujours perpendiculaire au passage du courant (selon hauteur ou largeur de la maille)
			if (this.isTec)
			{
				if (this.iSideTop.IsEntreeBas || this.iSideBottom.IsEntreeBas)
				{
					newIsRotation = false;
				}
				else if (this.iSideLeft.IsEntreeBas || this.iSideRight.IsEntreeBas)
				{
					newIsRotation = true;
				}
				else if (MailleIsTec(tMaille[0]) && MailleIsTec(tMaille[1]) && MailleIsTec(tMaille[7]) && MailleIsNotTec(tMaille[3]))
				{
					newIsRotation = false;
				}
				else
				{
					// Example: a 100 by 150 tec with no tec on its left, whose right neighbour has
					// no moise on its left side, gets false.
					if (this.rWidth.cmDimension == 100 && this.rHeight.cmDimension == 150 && MailleIsNotTec(tMaille[7]) && (tMaille[3] == null || !tMaille[3].IsMDLeft))
					{
						newIsRotation = false;
					}
					else if (tMaille[1] != null && tMaille[1].IsMDBottom)
					{
						newIsRotation = false;
					}
				}
			}
			else if (this.isLiaison)
			{
				if (rWidth.isExtension)
				{
					newIsRotation = true;
				}
				else if (this.rWidth.cmDimension < this.rHeight.cmDimension)
				{
					// Example: a 70 by 150 liaison next to a rotated tec above or below gets
					// false, and otherwise true.
					if ((tMaille[1] != null && tMaille[1].isTec && tMaille[1].isRotationPlancher) || (tMaille[5] != null && tMaille[5].isTec && tMaille[5].isRotationPlancher))
					{
						newIsRotation = false;
					}
					else
					{
						newIsRotation = true;
					}
				}
				else
				{
					if ((tMaille[3] != null && tMaille[3].isTec && !tMaille[3].isRotationPlancher) || (tMaille[7] != null && tMaille[7].isTec && !tMaille[7].isRotationPlancher))
					{
						newIsRotation = true;
					}
					else
					{
						newIsRotation = false;
					}
				}
			}
			else if (this.isExtension && rHeight.isExtension)
			{
				newIsRotation = false;
			}
			
			//Mise en place de la vraie rotation de plancher
			isRotationPlancher = newIsRotation;
			this.majGraphPlancher();
		}
		/// <summary>
		/// Pour pouvoir mettre en damier le bon plancher pour les Trent2D
		/// </summary>
		/// <param name="i"></param>
		/// <param name="j"></param>
		public void majRotationPlancherConsole(int i, int j)
		{
			// Checkerboard rule: i and j with the same parity give a rotated floor, so (2,4) is
			// rotated and (1,2) is not. A negative odd index leaves a remainder of -1 in C#, which
			// equals neither 0 nor 1, so it lands in the false branch.
			if (((i % 2 == 0) && (j % 2 == 0)) || ((i % 2 == 1) && (j % 2 == 1)))
			{
				isRotationPlancher = true;
			}
			else
			{
				isRotationPlancher = false;
			}
			this.majGraphPlancher();
		}
		public void majRotationPlancherTour4P()
		{
			// Ends with a rotated floor unless the maille is taller than it is wide. A square, 100
			// by 100 included, is rotated, and 100 wide by 150 high is not.
			if (rWidth.cmDimension == 100 && rHeight.cmDimension == 100)
			{
				this.isRotationPlancher = true;
			}
			
			if (rHeight.cmDimension > rWidth.cmDimension)
			{
				this.isRotationPlancher = false;
			}
			else
			{
				this.isRotationPlancher = true;
			}
			this.majGraphPlancher();
		}
		/// <summary>
		/// Règle qui déterminent si le plancher est disposé en rotation ou non
		/// </summary>
		public void majRotationPlancherTour6P()
		{
			//1.AREF
			if (this.tMaille[3] != null && this.tMaille[3].isTec)
			{
				//1.1 100*100 100*100
				if (this.rHeight.cmDimension == 100)
				{
					// Pair side by side. A height of 100 rotates both mailles; otherwise the
					// widths decide, so widths 100 then 150 give false then true.
					this.isRotationPlancher = true;
					this.tMaille[3].isRotationPlancher = true;
				}
				//1.2 150*150 150*150
				else if (this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 150)
				{
					this.isRotationPlancher = true;
					this.tMaille[3].isRotationPlancher = true;
				}
				//1.3 100*100 150*150
				else if (this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 150)
				{
					this.isRotationPlancher = false;
					this.tMaille[3].isRotationPlancher = true;
				}
				//1.4 150*150 100*100
				else if (this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 100)
				{
					this.isRotationPlancher = true;
					this.tMaille[3].isRotationPlancher = false;
				}
				//1.5 100*100 100*100
				else if (this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 100)
				{
					this.isRotationPlancher = false;
					this.tMaille[3].isRotationPlancher = true;
				}

				//1.6 Cas particuliers pour les consoles
				if (MailleIsConsole(this.tMaille[1]) && this.tMaille[1].isPlancherPossible() && MailleIsConsole(this.tMaille[3].tMaille[1]) && this.tMaille[3].tMaille[1].isPlancherPossible() && this.isRotationPlancher && this.tMaille[3].isRotationPlancher)
				{
					// When both mailles have a console above, or both below, that can carry a
					// floor, and both are rotated, the second maille is unrotated so that the two
					// floors differ.
					this.isRotationPlancher = true;
					this.tMaille[3].isRotationPlancher = false;
				}
				else if (MailleIsConsole(this.tMaille[5]) && this.tMaille[5].isPlancherPossible() && MailleIsConsole(this.tMaille[3].tMaille[5]) && this.tMaille[3].tMaille[5].isPlancherPossible() && this.isRotationPlancher && this.tMaille[3].isRotationPlancher)
				{
					this.isRotationPlancher = true;
					this.tMaille[3].isRotationPlancher = false;
				}

				// Both mailles are redrawn, since the second one's orientation may have changed as
				// well.
				this.majGraphPlancher();
				this.tMaille[3].majGraphPlancher();
			}
			//2.HAEC
			else if (this.tMaille[5] != null && this.tMaille[5].isTec)
			{
				//2.1 150*100 150*100
				if (this.rWidth.cmDimension == 100)
				{
					// Stacked pair. A width of 100 leaves both unrotated. At a width of 150 the
					// heights decide: for example, 100 above 150 rotates only the top maille.
					this.isRotationPlancher = false;
					this.tMaille[5].isRotationPlancher = false;
				}
				//2.2 150*150
				else if (this.rWidth.cmDimension == 150)
				{
					//2.2.1 150*150 150*150
					if (this.rHeight.cmDimension == 150 && this.tMaille[5].rHeight.cmDimension == 150)
					{
						this.isRotationPlancher = false;
						this.tMaille[5].isRotationPlancher = false;
					}
					//2.2.2 100*150 150*150
					else if (this.rHeight.cmDimension == 100 && this.tMaille[5].rHeight.cmDimension == 150)
					{
						this.isRotationPlancher = true;
						this.tMaille[5].isRotationPlancher = false;
					}
					//2.2.3 150*150 150*100
					else if (this.rHeight.cmDimension == 150 && this.tMaille[5].rHeight.cmDimension == 100)
					{
						this.isRotationPlancher = false;
						this.tMaille[5].isRotationPlancher = true;
					}
					//2.2.4 150*100 150*100
					else if (this.rHeight.cmDimension == 100 && this.tMaille[5].rHeight.cmDimension == 100)
					{
						this.isRotationPlancher = true;
						this.tMaille[5].isRotationPlancher = false;
					}
				}

				//2.3 Cas particuliers pour les consoles
				if (MailleIsConsole(this.tMaille[3]) && this.tMaille[3].isPlancherPossible() && MailleIsConsole(this.tMaille[5].tMaille[3]) && this.tMaille[5].tMaille[3].isPlancherPossible() && !this.isRotationPlancher && !this.tMaille[5].isRotationPlancher)
				{
					// When both mailles have floor-capable consoles on the same side and neither
					// is rotated, the first maille is rotated.
					this.isRotationPlancher = true;
					this.tMaille[5].isRotationPlancher = false;
				}
				else if (MailleIsConsole(this.tMaille[7]) && this.tMaille[7].isPlancherPossible() && MailleIsConsole(this.tMaille[5].tMaille[7]) && this.tMaille[5].tMaille[7].isPlancherPossible() && !this.isRotationPlancher && !this.tMaille[5].isRotationPlancher)
				{
					this.isRotationPlancher = true;
					this.tMaille[5].isRotationPlancher = false;
				}

				this.majGraphPlancher();
				this.tMaille[5].majGraphPlancher();
			}
		}
		/// <summary>
		/// Différents cas pour les tour à 9 poteaux
		/// </summary>
		public void majRotationPlancherTour9P()
		{
			//1.150*150 150*150 150*150 150*150 Réussi 2 cas
			if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				// Sixteen cases keyed, as in majAutoCadreTour9P, on the bottom-left height, this
				// height, this width and the top-right width. Each case sets all four orientations
				// of the block.
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = false;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = true;
			}
			//2.150*150 150*150 150*100 100*150Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = false;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = true;
			}
			//3.150*150 100*150 150*150 150*150 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = true;
				this.tMaille[5].isRotationPlancher = true;
			}
			//4.150*150 150*150 100*150 150*100 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = false;
			}
			//5.150*150 100*150 150*100 150*150 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.isRotationPlancher = true;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = true;
			}
			//6.150*150 150*150 100*100 100*100 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = false;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = true;
			}
			//7.150*150 100*150 150*100 150*150 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = true;
				this.tMaille[5].isRotationPlancher = true;
			}
			//8.150*150 100*150 150*100 100*150 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = false;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = true;
			}
			//9.150*150 100*150 100*150 100*150 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = true;
				this.tMaille[5].isRotationPlancher = true;
			}
			//10.150*150 150*150 100*100 150*100 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = false;
			}
			//11.150*150 100*150 100*100 150*150 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.isRotationPlancher = true;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = true;
			}
			//12.100*150 100*150 100*100 100*150 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 150 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = false;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = true;
			}
			//13.100*150 100*150 100*100 150*150 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 150)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = true;
				this.tMaille[5].isRotationPlancher = true;
			}
			//14.150*100 100*150 100*100 100*100 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 150 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = false;
			}
			//15.100*100 100*150 150*100 100*100 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 150 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.isRotationPlancher = true;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = true;
			}
			//16.100*100 100*150 100*100 100*100 Réussi 2 cas
			else if (this.tMaille[5].rHeight.cmDimension == 100 && this.rHeight.cmDimension == 100 && this.rWidth.cmDimension == 100 && this.tMaille[3].rWidth.cmDimension == 100)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = true;
				this.tMaille[5].isRotationPlancher = true;
			}

			//Cas des consoles
			if (MailleIsConsole(this.tMaille[1]) && this.tMaille[1].isPlancherPossible() && MailleIsConsole(this.tMaille[3].tMaille[1]) && this.tMaille[3].tMaille[1].isPlancherPossible() && this.isRotationPlancher && this.tMaille[3].isRotationPlancher)
			{
				// The console cases override the table with one pattern: unrotated, rotated,
				// unrotated, rotated for the top-left, top-right, bottom-right and bottom-left
				// mailles.
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = true;
			}
			else if (MailleIsConsole(this.tMaille[3].tMaille[3]) && this.tMaille[3].tMaille[3].isPlancherPossible() && MailleIsConsole(this.tMaille[4].tMaille[3]) && this.tMaille[4].tMaille[3].isPlancherPossible() && !this.tMaille[3].isRotationPlancher && !this.tMaille[4].isRotationPlancher)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = true;
			}
			else if (MailleIsConsole(this.tMaille[4].tMaille[5]) && this.tMaille[4].tMaille[5].isPlancherPossible() && MailleIsConsole(this.tMaille[5].tMaille[5]) && this.tMaille[5].tMaille[5].isPlancherPossible() && this.tMaille[4].isRotationPlancher && this.tMaille[5].isRotationPlancher)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = true;
			}
			else if (MailleIsConsole(this.tMaille[7]) && this.tMaille[7].isPlancherPossible() && MailleIsConsole(this.tMaille[5].tMaille[7]) && this.tMaille[5].tMaille[7].isPlancherPossible() && !this.isRotationPlancher && !this.tMaille[5].isRotationPlancher)
			{
				this.isRotationPlancher = false;
				this.tMaille[3].isRotationPlancher = true;
				this.tMaille[4].isRotationPlancher = false;
				this.tMaille[5].isRotationPlancher = true;
			}
			
			//Mise à jour du graph
			this.majGraphPlancher();
			this.tMaille[3].majGraphPlancher();
			this.tMaille[4].majGraphPlancher();
			this.tMaille[5].majGraphPlancher();
		}
		#endregion
		public void majGraph(int x, int y, decimal ratio)
		{
			// Uses 15 as the default for the value that majGraph converts into _dec.
			majGraph(x, y, ratio, 15);
		}
		public void majGraph(int x, int y, decimal ratio, double dec)
		{
			// The drawn height leaves out the offsets: a span of 150 with offsets 25 and -25 gives
			// 100.
			int H = this.rHeight.cmDimension - this.decalageY1 + this.decalageY2;

			// Sizes are divided by the scale ratio and rounded: 150 at ratio 2 gives 75 pixels.
			int width = ((int)Math.Round(this.rWidth.cmDimension * 1 / ratio));
			int height = ((int)Math.Round(H * 1 / ratio));
			// Truncated rather than rounded: 15 at ratio 2 gives 7.
			_dec = (int)((decimal)dec / ratio);
			_rectangle = new System.Drawing.Rectangle(x, y, width, height);

			// Each call replaces the drawing objects and drops the frames and moises added to the
			// previous graph, so the majAuto calls must come after it.
			if (_isVide)
			{
				_gMaille = null;
				_gMur = null;
			}
			else if (_isMur)
			{
				Graph.Mur gMur = new Graph.Mur(x, y, width, height, _dec);
				_gMaille = null;
				_gMur = gMur;
			}
			else if (_isPoutre)
			{
				Graph.Mur gMur = new Graph.Mur(x, y, width, height, _dec);
				gMur.Brush = System.Drawing.Brushes.DarkGray;
				_gMaille = null;
				_gMur = gMur;
			}
			else
			{
				Graph.Maille gMaille = new Graph.Maille(x, y, width, height, _dec, IsEntreeBasLeft, IsEntreeBasRight, IsEntreeBasTop, IsEntreeBasBottom, ratio);
				// The floor is drawn only when the flag is set and a floor is still possible with
				// the current orientation.
				if (_isPlancher && isPlancherPossible())
				{
					gMaille.addPlancher(isRotationPlancher, isTec, this.isErreurPlancher);
				}
				else
				{
					gMaille.rmPlancher();
				}

				_gMaille = gMaille;
				_gMur = null;
			}

			if (!string.IsNullOrEmpty(text))
			{
				// The font size shrinks with the ratio: 12 at ratio 2 gives 6.
				_gText = new GText(_rectangle, System.Drawing.Brushes.Black, text, 12f / (float)ratio);
			}
			else
			{
				_gText = null;
			}
		}
		public void majGraphPlancher()
		{
			// Redraws only the floor on the existing graph. Nothing happens before the first
			// majGraph call, or for vide, mur and poutre mailles.
			if (_gMaille != null)
			{
				if (_isPlancher && isPlancherPossible())
				{
					_gMaille.addPlancher(isRotationPlancher, isTec, this.isErreurPlancher);
				}
				else
				{
					_gMaille.rmPlancher();
				}
			}
		}

		public void draw(Graphics graph)
		{
			// Chooses what to draw from the current flags. After a type change without a new
			// majGraph call, nothing may be drawn: a maille just made mur has no wall object yet.
			if (isMur)
			{
				if (_gMur != null) _gMur.draw(graph);
			}
			else if (isPoutre)
			{
				if (_gMur != null) _gMur.draw(graph);
			}
			else
			{
				if (_gMaille != null) _gMaille.draw(graph);
			}

			if (_gText != null) _gText.draw(graph);
		}
		public bool isClick(int x, int y)
		{
			// Rectangle.Contains leaves out the right and bottom edges: a rectangle at (10,10)
			// that is 75 wide contains x 84 but not x 85.
			return _rectangle.Contains(x, y);
		}

		#region Méthode pour Tourechaf xP
		//1.1 BOOL Logique 4P
		/// <summary>
		/// Return vrai si la maille existe et est en tec ou en extension
		/// </summary>
		public static bool MailleIsStructTec(InfoMaille iMaille)
		{
			// A null neighbour counts as neither tec nor extension, so each Not helper returns
			// true for null.
			return iMaille != null && (iMaille.isTec || iMaille.isExtension);
		}
		public static bool MailleIsNotStructTec(InfoMaille iMaille)
		{
			return !MailleIsStructTec(iMaille);
		}
		//1.2 BOOL Logique 6P
		public static bool MailleIsTec(InfoMaille iMaille)
		{
			return iMaille != null && iMaille.isTec;
		}
		public static bool MailleIsNotTec(InfoMaille iMaille)
		{
			return !MailleIsTec(iMaille);
		}
		public static bool MailleIsLiaison(InfoMaille iMaille)
		{
			return iMaille != null && iMaille.isLiaison;
		}
		public static bool MailleIsNotLiaison(InfoMaille iMaille)
		{
			return !MailleIsLiaison(iMaille);
		}
		public static bool MailleIsExtension(InfoMaille iMaille)
		{
			return iMaille != null && iMaille.isExtension;
		}
		public static bool MailleIsNotExtension(InfoMaille iMaille)
		{
			return !MailleIsExtension(iMaille);
		}
		public static bool MailleIsConsole(InfoMaille iMaille)
		{
			return iMaille != null && iMaille.isConsole;
		}
		public static bool MailleIsNotConsole(InfoMaille iMaille)
		{
			return !MailleIsConsole(iMaille);
		}
		public static bool MailleIsPlancherLiaison(InfoMaille iMaille)
		{
			// Because && short-circuits, iMaille is known to be non-null before isPlancher is
			// read.
			return MailleIsLiaison(iMaille) && iMaille.isPlancher;
		}
		public static bool MailleIsNotPlancherLiaison(InfoMaille iMaille)
		{
			return !MailleIsPlancherLiaison(iMaille);
		}
		//Vérif dans le Tour4jPoteaux
		public bool isInTour4P(List<Tour4P> listTour4P)
		{
			// A maille with no tec on any of its four sides is wrapped in a new Tour4P and added
			// to the list. Without a neighbour array the method returns false.
			if (this.tMaille != null)
			{
				//Vérif s'il n'y a pas de tec autour de la maille donc installation 4 poteaux possible
				if ((this.tMaille[1] == null || !this.tMaille[1].isTec) && (this.tMaille[3] == null || !this.tMaille[3].isTec) && (this.tMaille[5] == null || !this.tMaille[5].isTec) && (this.tMaille[7] == null || !this.tMaille[7].isTec))
				{
					listTour4P.Add(new Tour4P(this, this.typeStructure));
					return true;
				}
			}
			return false;
		}
		//Vérif dans le Tour6Poteaux
		public bool isInTour6P(List<Tour6P> listTour6P)
		{
			if (this.tMaille != null)
			{
				// Tries top, bottom, left and right, in that order. The first tec side that is the
				// only tec side, and whose own three other sides have no tec, forms a pair. The
				// array lists the top or left maille first, and the partner is flagged isTour6P.
				InfoMaille _iMaille1 = this.tMaille[1];
				InfoMaille _iMaille2 = this.tMaille[5];
				InfoMaille _iMaille7 = this.tMaille[7];
				InfoMaille _iMaille3 = this.tMaille[3];

				//Première maille
				if (_iMaille1 != null && _iMaille1.isTec)
				{
					if ((_iMaille2 == null || !_iMaille2.isTec) && (_iMaille7 == null || !_iMaille7.isTec) && (_iMaille3 == null || !_iMaille3.isTec))
					{
						if (_iMaille1.tMaille[1] == null || !_iMaille1.tMaille[1].isTec)
						{
							if (_iMaille1.tMaille[3] == null || !_iMaille1.tMaille[3].isTec)
							{
								if (_iMaille1.tMaille[7] == null || !_iMaille1.tMaille[7].isTec)
								{
									listTour6P.Add(new Tour6P(new InfoMaille[] { _iMaille1, this }, this.typeStructure));
									_iMaille1.isTour6P = true;
									return true;
								}
							}
						}
					}
				}
				if (_iMaille2 != null && _iMaille2.isTec)
				{
					if ((_iMaille1 == null || !_iMaille1.isTec) && (_iMaille7 == null || !_iMaille7.isTec) && (_iMaille3 == null || !_iMaille3.isTec))
					{
						if (_iMaille2.tMaille[3] == null || !_iMaille2.tMaille[3].isTec)
						{
							if (_iMaille2.tMaille[5] == null || !_iMaille2.tMaille[5].isTec)
							{
								if (_iMaille2.tMaille[7] == null || !_iMaille2.tMaille[7].isTec)
								{
									listTour6P.Add(new Tour6P(new InfoMaille[] { this, _iMaille2 }, this.typeStructure));
									_iMaille2.isTour6P = true;
									return true;
								}
							}
						}
					}
				}
				if (_iMaille7 != null && _iMaille7.isTec)
				{
					if ((_iMaille2 == null || !_iMaille2.isTec) && (_iMaille1 == null || !_iMaille1.isTec) && (_iMaille3 == null || !_iMaille3.isTec))
					{
						if (_iMaille7.tMaille[1] == null || !_iMaille7.tMaille[1].isTec)
						{
							if (_iMaille7.tMaille[5] == null || !_iMaille7.tMaille[5].isTec)
							{
								if (_iMaille7.tMaille[7] == null || !_iMaille7.tMaille[7].isTec)
								{
									listTour6P.Add(new Tour6P(new InfoMaille[] { _iMaille7, this }, this.typeStructure));
									_iMaille7.isTour6P = true;
									return true;
								}
							}
						}
					}
				}
				if (_iMaille3 != null && _iMaille3.isTec)
				{
					//Seconde maille
					if ((_iMaille2 == null || !_iMaille2.isTec) && (_iMaille1 == null || !_iMaille1.isTec) && (_iMaille7 == null || !_iMaille7.isTec))
					{
						if (_iMaille3.tMaille[1] == null || !_iMaille3.tMaille[1].isTec)
						{
							if (_iMaille3.tMaille[3] == null || !_iMaille3.tMaille[3].isTec)
							{
								if (_iMaille3.tMaille[5] == null || !_iMaille3.tMaille[5].isTec)
								{
									listTour6P.Add(new Tour6P(new InfoMaille[] { this, _iMaille3 }, this.typeStructure));
									_iMaille3.isTour6P = true;
									return true;
								}
							}
						}
					}
				}
			}
			return false;
		}
		//Vérif dans le Tour9Poteaux
		public bool isInTour9P(List<Tour9P> listTour9P)
		{
			if (this.tMaille != null)
			{
				// Looks for a 2 by 2 tec block with this maille at one corner. The array is always
				// ordered top-left, top-right, bottom-left, bottom-right, and the three other
				// mailles are flagged isTour9P. The scenarios are chained with else, so once three
				// tec neighbours match one scenario, a failed border test ends the search.
				InfoMaille _iMaille1 = this.tMaille[1];
				InfoMaille _iMaille0 = this.tMaille[0];
				InfoMaille _iMaille2 = this.tMaille[2];
				InfoMaille _iMaille7 = this.tMaille[7];
				InfoMaille _iMaille3 = this.tMaille[3];
				InfoMaille _iMaille5 = this.tMaille[5];
				InfoMaille _iMaille6 = this.tMaille[6];
				InfoMaille _iMaille4 = this.tMaille[4];

				//Première scénario -> donc {cBas->cDroit}
				if ((_iMaille0 != null && _iMaille0.isTec) && (_iMaille1 != null && _iMaille1.isTec) && (_iMaille7 != null && _iMaille7.isTec))
				{
					// Scenario one: tec at the top-left, top and left puts this maille at the
					// block's bottom-right. The mailles bordering the block are checked for tec
					// only.
					if ((_iMaille3 == null || !_iMaille3.isTec) && (_iMaille5 == null || !_iMaille5.isTec) && (_iMaille7.tMaille[5] == null || !_iMaille7.tMaille[5].isTec) && (_iMaille7.tMaille[7] == null || !_iMaille7.tMaille[7].isTec) && (_iMaille0.tMaille[7] == null || !_iMaille0.tMaille[7].isTec) && (_iMaille0.tMaille[1] == null || !_iMaille0.tMaille[1].isTec) && (_iMaille1.tMaille[1] == null || !_iMaille1.tMaille[1].isTec) && (_iMaille1.tMaille[3] == null || !_iMaille1.tMaille[3].isTec))
					{
						listTour9P.Add(new Tour9P(new InfoMaille[] { _iMaille0, _iMaille1, _iMaille7, this }, this.typeStructure));
						_iMaille0.isTour9P = true;
						_iMaille1.isTour9P = true;
						_iMaille7.isTour9P = true;
						return true;
					}
				}
				//Deuxième scénario -> donc {hGauche->hDroit}
				else if ((_iMaille1 != null && _iMaille1.isTec) && (_iMaille2 != null && _iMaille2.isTec) && (_iMaille3 != null && _iMaille3.isTec))
				{
					// Scenario two: top, top-right and right make this maille the bottom-left. The
					// bordering mailles must be neither tec nor liaison.
					if ((_iMaille5 == null || !_iMaille5.isTec) && (_iMaille7 == null || !_iMaille7.isTec) && (_iMaille1.tMaille[7] == null || (!_iMaille1.tMaille[7].isTec && !_iMaille1.tMaille[7].isLiaison)) && (_iMaille1.tMaille[1] == null || (!_iMaille1.tMaille[1].isTec && !_iMaille1.tMaille[1].isLiaison)) && (_iMaille2.tMaille[1] == null || (!_iMaille2.tMaille[1].isTec && !_iMaille2.tMaille[1].isLiaison)) && (_iMaille2.tMaille[3] == null || (!_iMaille2.tMaille[3].isTec && !_iMaille2.tMaille[3].isLiaison)) && (_iMaille3.tMaille[3] == null || (!_iMaille3.tMaille[3].isTec && !_iMaille3.tMaille[3].isLiaison)) && (_iMaille3.tMaille[5] == null || (!_iMaille3.tMaille[5].isTec && !_iMaille3.tMaille[5].isLiaison)))
					{
						listTour9P.Add(new Tour9P(new InfoMaille[] { _iMaille1, _iMaille2, this, _iMaille3 }, this.typeStructure));
						_iMaille1.isTour9P = true;
						_iMaille2.isTour9P = true;
						_iMaille3.isTour9P = true;
						return true;
					}
				}
				//Troisième scénario -> donc {hDroit->BasDroit}
				else if ((_iMaille3 != null && _iMaille3.isTec) && (_iMaille5 != null && _iMaille5.isTec) && (_iMaille4 != null && _iMaille4.isTec))
				{
					// Scenario three: right, bottom and bottom-right make this maille the
					// top-left, with the same tec and liaison check on the bordering mailles.
					if ((_iMaille7 == null || !_iMaille7.isTec) && (_iMaille1 == null || !_iMaille1.isTec) && (_iMaille3.tMaille[1] == null || (!_iMaille3.tMaille[1].isTec && !_iMaille3.tMaille[1].isLiaison)) && (_iMaille3.tMaille[3] == null || (!_iMaille3.tMaille[3].isTec && !_iMaille3.tMaille[3].isLiaison)) && (_iMaille4.tMaille[3] == null || (!_iMaille4.tMaille[3].isTec && !_iMaille4.tMaille[3].isLiaison)) && (_iMaille4.tMaille[5] == null || (!_iMaille4.tMaille[5].isTec && !_iMaille4.tMaille[5].isLiaison)) && (_iMaille5.tMaille[5] == null || (!_iMaille5.tMaille[5].isTec && !_iMaille5.tMaille[5].isLiaison)) && (_iMaille5.tMaille[7] == null || (!_iMaille5.tMaille[7].isTec && !_iMaille5.tMaille[7].isLiaison)))
					{
						listTour9P.Add(new Tour9P(new InfoMaille[] { this, _iMaille3, _iMaille5, _iMaille4 }, this.typeStructure));
						_iMaille3.isTour9P = true;
						_iMaille5.isTour9P = true;
						_iMaille4.isTour9P = true;
						return true;
					}
				}
				//Quatrième scénario -> donc {bDroit->bGauche}
				else if ((_iMaille7 != null && _iMaille7.isTec) && (_iMaille6 != null && _iMaille6.isTec) && (_iMaille5 != null && _iMaille5.isTec))
				{
					// Scenario four: left, bottom-left and bottom make this maille the top-right,
					// with the same border check.
					if ((_iMaille1 == null || (!_iMaille1.isTec && !_iMaille1.isLiaison)) && (_iMaille3 == null || (!_iMaille3.isTec && !_iMaille3.isLiaison)) && (_iMaille5.tMaille[3] == null || (!_iMaille5.tMaille[3].isTec && !_iMaille5.tMaille[3].isLiaison)) && (_iMaille5.tMaille[5] == null || (!_iMaille5.tMaille[5].isTec && !_iMaille5.tMaille[5].isLiaison)) && (_iMaille6.tMaille[5] == null || (!_iMaille6.tMaille[5].isTec && !_iMaille6.tMaille[5].isLiaison)) && (_iMaille6.tMaille[7] == null || (!_iMaille6.tMaille[7].isTec && !_iMaille6.tMaille[7].isLiaison)) && (_iMaille7.tMaille[7] == null || (!_iMaille7.tMaille[7].isTec && !_iMaille7.tMaille[7].isLiaison)) && (_iMaille7.tMaille[1] == null || (!_iMaille7.tMaille[1].isTec && !_iMaille7.tMaille[1].isLiaison)))
					{
						listTour9P.Add(new Tour9P(new InfoMaille[] { _iMaille7, this, _iMaille6, _iMaille5 }, this.typeStructure));
						_iMaille7.isTour9P = true;
						_iMaille6.isTour9P = true;
						_iMaille5.isTour9P = true;
						return true;
					}
				}
			}
			return false;
		}
		#endregion
		#region Rotation du plancher
		public void setRotationPlancherDamier(int ligne, int colonne)
		{
			// Same checkerboard rule as majRotationPlancherConsole: row 3, column 5 is rotated.
			// The method then marks the orientation as validated and redraws the floor.
			if (((ligne % 2 == 0) && (colonne % 2 == 0)) || ((ligne % 2 == 1) && (colonne % 2 == 1)))
			{
				isRotationPlancher = true;
			}
			else
			{
				isRotationPlancher = false;
			}

			isRotationPlancherValidée = true;
			this.majGraphPlancher();
		}
		#endregion
	}

}
