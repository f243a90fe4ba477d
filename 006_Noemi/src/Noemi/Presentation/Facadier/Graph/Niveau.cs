/*
 * Builds and paints one cell of a facade scaffold drawing inside a pixel rectangle. Callers create
 * it with the rectangle and a scale ratio, then call add methods that work out each part's
 * coordinates from the rectangle and from fixed lengths divided by ratio. Each add method stores
 * one object in its own slot. draw then paints every slot that is set, in a fixed order, so the
 * set of add calls decides what appears. Parts keep the coordinates they were built with, so add
 * calls belong after the rectangle is final, and calling an add method again replaces the part in
 * its slot.
 */
using System;

using System.Drawing;
using System.Drawing.Drawing2D;

namespace Noemi.Presentation.Facadier.Graph
{ 
	public class Niveau : IDrawable
	{
		private Pen _pen;
		private Montant _MontantRight;
		private Montant _MontantLeft;
		/// <summary>
		/// Shared by addDiag, addDiagInverse, addDiagDepart and addDiagDepartInverse, so only the
		/// last of those calls is drawn.
		/// </summary>
		private Diago _Diag;
		private Diago _DiagDepart;
		private Plancher _Plancher;
		/// <summary>
		/// Shared by addGC and addGCDepart, so the later call replaces the earlier rail.
		/// </summary>
		private GardeCorps _GC;
        /// <summary>
        /// Set to a tenth of the rectangle height, e.g. height 200 gives 20.0; it is computed once
        /// in the constructor and not updated when Rectangle changes.
        /// </summary>
        private double decalageEtoileMontant;
		private Moise _Moise;
		private Acces _AccesDG;
		private Acces _AccesGD;
		private DepartVerinCale _DepartVerinCaleRight;
		private DepartVerinCale _DepartVerinCaleLeft;
		private Rectangle _rectangle;
		private int _dec;
		/// <summary>
		/// Drawing scale: the add methods divide fixed lengths by it, so 100 / ratio with ratio 2
		/// gives 50 pixels. Both constructors set it.
		/// </summary>
		private float ratio;

		private GardeCorpsFacadierProfil gcProfil;

		//amarrage profil
		private Amarrage2D amarG;
		private Amarrage2D amarD;

		//console
		private Console consoleInt;
		private Console consoleExt;

		//plancher Console
		private Plancher plancherConsoleInt;
		private Plancher plancherConsoleExt;

		//passage pieton
		private Plancher plancherPassagePietonProfil;
		private Plancher plancherPassagePietonFace;
		private PassagePieton passagePieton;
		private Moise moiseBasPassagePieton;
		private Moise moiseMilieuPassagePieton;
		private Moise moiseHautPassagePieton;
		private Diago diagPassagePieton;

		//GC profil console
		private GardeCorpsConsoleProfil gcConsoleInt;
		private GardeCorpsConsoleProfil gcConsoleExt;

		/// <summary>
		/// Defaults to the shared static PENS.pMaille, which PENS.DisposePens disposes, so this
		/// class does not dispose it.
		/// </summary>
		public Pen Pen { get => _pen; set => _pen = value; }
		/// <summary>
		/// Setting a new rectangle does not move parts already added, because each add method
		/// copied its coordinates at call time.
		/// </summary>
		public Rectangle Rectangle { get => _rectangle; set => _rectangle = value; }
		public int Dec { get => _dec; set => _dec = value; }

		#region Constructeur

		public Niveau(Rectangle rect, int dec, float _ratio)
		{
			_dec = dec;
			_pen = PENS.pMaille;
			_rectangle = rect;
			decalageEtoileMontant = _rectangle.Height * 0.1;
			this.ratio = _ratio;
        }

		public Niveau(int x, int y, int width, int height, int dec, float _ratio)
		{
			_dec = dec;
			_pen = PENS.pMaille;
			_rectangle = new Rectangle(x, y, width, height);
			decalageEtoileMontant = height * 0.1;
			this.ratio = _ratio;
		}

		#endregion Constructeur

		#region Public

		/// <summary>
		/// Paints only the slots an add method has filled and skips the nulls. GDI+ paints later
		/// calls over earlier ones, so the anchor profiles end up underneath and the walkway parts
		/// on top.
		/// </summary>
		public void draw(Graphics graph)
		{
			if (amarG != null)
			{
				amarG.draw(graph);
			}
			if (amarD != null)
			{
				amarD.draw(graph);
			}

			if (_MontantRight != null)
			{
				_MontantRight.draw(graph);
			}
			if (_MontantLeft != null)
			{
				_MontantLeft.draw(graph);
			}
			if (gcProfil != null)
			{
				gcProfil.draw(graph);
			}
			if (_Diag != null)
			{
				_Diag.draw(graph);
			}
			if (_DiagDepart != null)
			{
				_DiagDepart.draw(graph);
			}
			if (_DepartVerinCaleRight != null)
			{
				_DepartVerinCaleRight.draw(graph);
			}
			if (_DepartVerinCaleLeft != null)
			{
				_DepartVerinCaleLeft.draw(graph);
			}
			if (_Plancher != null)
			{
				_Plancher.draw(graph);
			}
			if (_GC != null)
			{
				_GC.draw(graph);
			}
			if (_AccesDG != null)
			{
				_AccesDG.draw(graph);
			}
			if (_AccesGD != null)
			{
				_AccesGD.draw(graph);
			}
			if (_Moise != null)
			{
				_Moise.draw(graph);
			}
			if (consoleInt != null)
			{
				consoleInt.draw(graph);
			}
			if (consoleExt != null)
			{
				consoleExt.draw(graph);
			}
			if (plancherConsoleInt != null)
			{
				plancherConsoleInt.draw(graph);
			}
			if (plancherConsoleExt != null)
			{
				plancherConsoleExt.draw(graph);
			}
			if (gcConsoleInt != null)
			{
				gcConsoleInt.draw(graph);
			}
			if (gcConsoleExt != null)
			{
				gcConsoleExt.draw(graph);
			}
			if (plancherPassagePietonProfil != null)
			{
				plancherPassagePietonProfil.draw(graph);
			}
			if (plancherPassagePietonFace != null)
			{
				plancherPassagePietonFace.draw(graph);
			}
			if (passagePieton != null)
			{
				passagePieton.draw(graph);
			}
			if (moiseBasPassagePieton != null)
			{
				moiseBasPassagePieton.draw(graph);
			}
			if (moiseMilieuPassagePieton != null)
			{
				moiseMilieuPassagePieton.draw(graph);
			}
			if (moiseHautPassagePieton != null)
			{
				moiseHautPassagePieton.draw(graph);
			}
			if (diagPassagePieton != null)
			{
				diagPassagePieton.draw(graph);
			}

		}

		public void addConsoleInt(int x1, int y1, int x2, int y2, int taille)
		{
			consoleInt = new Console(x1, y1, x2, y2, taille);
			// The console floor is a flat line at y1 from x1 to x2, built with the non-depart
			// flag.
			plancherConsoleInt = new Plancher(x1, y1, x2, y1, false);
		}

		public void addGCConsoleInt(int x1, int x2, int y1, int y2, int taille)
		{
			// The rail profile starts at x1 and extends taille / ratio to the left, with its
			// heights 100 / ratio and 150 / ratio below the given y values; e.g. taille 40, ratio
			// 2 and x1 300 give x from 300 to 280.
			gcConsoleInt = new GardeCorpsConsoleProfil(x1, x1 - taille / ratio, y1 + 100 / ratio, y2 + 100 / ratio, y1 + 150 / ratio);
		}

		public void addGCConsoleExt(int x1, int x2, int y1, int y2, int taille)
		{
			// Mirror of addGCConsoleInt: starts at x2 and extends taille / ratio to the right.
			gcConsoleExt = new GardeCorpsConsoleProfil(x2, x2 + taille / ratio, y1 + 100 / ratio, y2 + 100 / ratio, y1 + 150 / ratio);
		}

		public void addConsoleExt(int x1, int y1, int x2, int y2, int taille)
		{
			consoleExt = new Console(x1, y1, x2, y2, taille);
			// The exterior floor runs 3 / ratio past x2, e.g. 1.5 pixels at ratio 2.
			plancherConsoleExt = new Plancher(x1, y1, x2 + 3 / ratio, y1, false);
		}

		public void addCaleVerinRight(float ouvertureVerin, float tailleVerin, float tailleCale = 0.8F)
		{
			// The base unit hangs from the bottom corner at X, the left edge, down by a fifth of
			// the cell height; e.g. Y 0 and Height 100 give a line from y 100 to y 120.
			_DepartVerinCaleRight = new DepartVerinCale(_rectangle.X, _rectangle.Y + _rectangle.Height, _rectangle.X, _rectangle.Y + _rectangle.Height + (float)(_rectangle.Height * 0.2), tailleVerin, ouvertureVerin, tailleCale, _rectangle.Width, ratio);
		}

		public void addCaleVerinLeft(float ouvertureVerin, float tailleVerin, float tailleCale = 0.8F)
		{
			// Same as addCaleVerinRight but at X + Width, the right edge.
			_DepartVerinCaleLeft = new DepartVerinCale(_rectangle.X + _rectangle.Width, _rectangle.Y + _rectangle.Height, _rectangle.X + _rectangle.Width, _rectangle.Y + _rectangle.Height + (float)(_rectangle.Height * 0.2), tailleVerin, ouvertureVerin, tailleCale, _rectangle.Width, ratio);
		}

		public void addGCProfil(int x1, int x2, int y1, int y2, bool depart)
		{
			// A depart profile keeps the given y values; any other profile is shifted down by 100
			// / ratio, e.g. 50 pixels at ratio 2.
			if (depart)
			{
				gcProfil = new GardeCorpsFacadierProfil(x1, x2, y1, y2);
			}
			else
			{
				gcProfil = new GardeCorpsFacadierProfil(x1, x2, y1 + 100 / ratio, y2 + 100 / ratio);
			}
		}

		public void addMoiseBasPassagePieton()
		{
			// Y grows downward in GDI+, so the lower ledger has the largest offset: 250 / ratio,
			// against 200 and 100 for the middle and upper ones.
			moiseBasPassagePieton = new Moise(_rectangle.X, _rectangle.Y + 250 / ratio, _rectangle.X + _rectangle.Width, _rectangle.Y + 250 / ratio);
		}

		public void addMoiseMilieuPassagePieton()
		{
			moiseMilieuPassagePieton = new Moise(_rectangle.X, _rectangle.Y + 200 / ratio, _rectangle.X + _rectangle.Width, _rectangle.Y + 200 / ratio);
		}
		public void addMoiseHautPassagePieton()
		{
			moiseHautPassagePieton = new Moise(_rectangle.X, _rectangle.Y + 100 / ratio, _rectangle.X + _rectangle.Width, _rectangle.Y + 100 / ratio);
		}

		public void addAccesDG(bool isDepart)
		{
			// The access spans one cell height, starting half a cell below Y and lifted by 100 /
			// ratio, where Height / 2 is integer division. With Y 0, Height 200 and ratio 2 it
			// runs from y 50 to 250. Unlike addAccesGD, the width is passed negated.
			_AccesDG = new Acces(_rectangle.X,
								_rectangle.Y + (_rectangle.Height / 2) - 100 / ratio,
								_rectangle.X + (_rectangle.Width / 4),
								_rectangle.Y + (3 * _rectangle.Height / 2) - 100 / ratio,
								-_rectangle.Width,
								isDepart);
		}

		public void addAccesGD(bool isDepart)
		{
			// Mirror of addAccesDG from the right edge: x steps a quarter width inward and the
			// width is passed as a positive value.
			_AccesGD = new Acces(_rectangle.X + _rectangle.Width,
								_rectangle.Y + (_rectangle.Height / 2) - 100 / ratio,
								_rectangle.X + _rectangle.Width - (_rectangle.Width / 4),
								_rectangle.Y + (3 * _rectangle.Height / 2) - 100 / ratio,
								_rectangle.Width,
								isDepart);
		}

		public void addAccesGDDepart()
		{
		}

		public void addAccesDGDepart()
		{
		}

		public void addAccesGDArrive()
		{
			// Arrival variant: the same span is moved down by 100 / ratio instead of up, so Y 0,
			// Height 200 and ratio 2 give y 150 to 350. It replaces any access set by addAccesGD.
			_AccesGD = new Acces(_rectangle.X + _rectangle.Width,
								_rectangle.Y + (_rectangle.Height / 2) + 100 / ratio,
								_rectangle.X + _rectangle.Width - (_rectangle.Width/4),
								_rectangle.Y + (3 * _rectangle.Height / 2) + 100 / ratio,
								_rectangle.Width,
								false);
		}

		public void addAccesDGArrive()
		{
			// This stores into _AccesDG, so it replaces any ladder set by addAccesDG.
			_AccesDG = new Acces(_rectangle.X,
								_rectangle.Y + (_rectangle.Height / 2) + 100 / ratio,
								_rectangle.X + (_rectangle.Width / 4),
								_rectangle.Y + (3 * _rectangle.Height / 2) + 100 / ratio,
								-_rectangle.Width,
								false);
		}

        public void addMoise()
		{
			// A horizontal ledger along the bottom edge of the cell.
			_Moise = new Moise(_rectangle.X,
							_rectangle.Y + _rectangle.Height,
							_rectangle.X + _rectangle.Width,
							_rectangle.Y + _rectangle.Height);
		}

        /// <summary>
        /// Both branches place the upright on X + Width, the right edge. An arrival upright starts
        /// 100 / ratio below Y, e.g. 50 pixels at ratio 2, instead of at the top.
        /// </summary>
        public void addMontantLeft(bool arrivee)
        {
            if (arrivee)
            {
                _MontantLeft = new Montant(_rectangle.X + _rectangle.Width,
							   _rectangle.Y + 100 / ratio,
							   _rectangle.X + _rectangle.Width,
							   _rectangle.Y + _rectangle.Height);
            }
            else
            {
                _MontantLeft = new Montant(_rectangle.X + _rectangle.Width,
							   _rectangle.Y,
							   _rectangle.X + _rectangle.Width,
							   _rectangle.Y + _rectangle.Height);
            }
        }

        /// <summary>
        /// Same shape as addMontantLeft but on X, the left edge.
        /// </summary>
        public void addMontantRight(bool arrivee)
        {
            if (arrivee)
            {
                _MontantRight = new Montant(_rectangle.X,
							_rectangle.Y + 100 / ratio,
							_rectangle.X,
							_rectangle.Y + _rectangle.Height);
            }
            else
            {
                _MontantRight = new Montant(_rectangle.X,
							_rectangle.Y,
							_rectangle.X,
							_rectangle.Y + _rectangle.Height);
            }
        }

        public void addPlancher()
		{
			// addPlancher and addPlancherDepart both fill _Plancher along the bottom edge and
			// differ only in the final flag, so the later call wins.
			_Plancher = new Plancher(_rectangle.X,
							_rectangle.Y + _rectangle.Height,
							_rectangle.X + _rectangle.Width,
							_rectangle.Y + _rectangle.Height, false);
		}

		public void addPlancherDepart()
		{
			_Plancher = new Plancher(_rectangle.X,
							_rectangle.Y + _rectangle.Height,
							_rectangle.X + _rectangle.Width,
							_rectangle.Y + _rectangle.Height, true);
		}

		public void addPlancherDepartPassagePietonProfil()
		{
			// Raised 290 / ratio above the bottom edge and starting 80 / ratio in from X, the same
			// step as the first x offset in addPassagePieton; the face version spans the full
			// width.
			plancherPassagePietonProfil = new Plancher(_rectangle.X + 80 / ratio,
							_rectangle.Y - 290 / ratio + _rectangle.Height,
							_rectangle.X + _rectangle.Width,
							_rectangle.Y + _rectangle.Height - 290 / ratio, true);
		}

		public void addPlancherDepartPassagePietonFace()
		{
			plancherPassagePietonFace = new Plancher(_rectangle.X,
							_rectangle.Y - 290 / ratio + _rectangle.Height,
							_rectangle.X + _rectangle.Width,
							_rectangle.Y + _rectangle.Height - 290 / ratio, true);
		}

		public void addPassagePieton()
		{
			// The three x values step by 80 / ratio from X, and the y values are Y + 15 / ratio, Y
			// + 60 / ratio and Y itself; e.g. ratio 2 and X 0 give x 0, 40 and 80.
			passagePieton = new PassagePieton(_rectangle.X,
											_rectangle.X + 80 / ratio,
											_rectangle.X + 160 / ratio,
											_rectangle.Y + 15 / ratio,
											_rectangle.Y + 60 / ratio,
											_rectangle.Y);
		}

		public void addGC(bool intExt)
		{
			// The rail sits 100 / ratio above the bottom edge and gets half the cell height by
			// integer division; e.g. Height 200 and ratio 2 give Y + 150 and a height argument of
			// 100.
			_GC = new GardeCorps(_rectangle.X,
							_rectangle.Y + _rectangle.Height - 100 / ratio,
							_rectangle.X + _rectangle.Width,
							_rectangle.Y + _rectangle.Height - 100 / ratio,
							_rectangle.Height / 2,
							GardeCorps.ConfigFacadier.classiqueMDS,
                            intExt);
        }

		public void addGCDouble()
		{
		}

		public void addLisseSousLisse()
		{
		}

		public void addGCDepart(bool intExt)
		{
			// The depart rail instead sits 100 / ratio below the top and uses the departMDS
			// configuration.
			_GC = new GardeCorps(_rectangle.X, _rectangle.Y + 100 / ratio, _rectangle.X + _rectangle.Width, _rectangle.Y + 100 / ratio, _rectangle.Height / 2, GardeCorps.ConfigFacadier.departMDS, intExt);
		}

		public void addDiagPassagePieton()
		{
			// Runs from the top-right corner, lowered by 100 / ratio, to the bottom-left.
			// addDiagInversePassagePieton swaps the two ends in the same slot.
			diagPassagePieton = new Diago(_rectangle.X + _rectangle.Width,
						   _rectangle.Y + 100 / ratio,
						   _rectangle.X,
						   _rectangle.Y + _rectangle.Height);
		}

		public void addDiagInversePassagePieton()
		{
			diagPassagePieton = new Diago(_rectangle.X + _rectangle.Width,
						   _rectangle.Y + _rectangle.Height,
						   _rectangle.X,
						   _rectangle.Y + 100 / ratio);
		}

		public void addDiagInverse()
		{
			// addDiag and addDiagInverse both span one cell height shifted up by half a cell; e.g.
			// Y 200 and Height 100 give y 150 to 250. This one runs from bottom-right to top-left.
			_Diag = new Diago(_rectangle.X + _rectangle.Width,
						   _rectangle.Y - _rectangle.Height / 2 + _rectangle.Height,
						   _rectangle.X,
						   _rectangle.Y - _rectangle.Height / 2);
		}

		public void addDiag()
		{
			// Top-right to bottom-left over the same shifted span as addDiagInverse.
			_Diag = new Diago(_rectangle.X + _rectangle.Width,
						   _rectangle.Y - _rectangle.Height / 2,
						   _rectangle.X,
						   _rectangle.Y - _rectangle.Height / 2 + _rectangle.Height);
		}
        /// <summary>
		/// A partir de la base du Niv.bas
		/// </summary>
        public void addDiagDepart()
        {

            // Unlike addDiag it is not shifted: it runs from the top-right corner at Y to the
            // bottom-left corner at Y + Height.
            _Diag = new Diago(_rectangle.X + _rectangle.Width,
                           _rectangle.Y,
                           _rectangle.X,
                           _rectangle.Y + _rectangle.Height);
        }


		public void addDiagDepartInverse()
		{
			// Ends at Y, the top of the cell, so it spans one cell height like addDiagDepart.
			_Diag = new Diago(_rectangle.X + _rectangle.Width,
						   _rectangle.Y + _rectangle.Height,
						   _rectangle.X,
						   _rectangle.Y);
		}

		#region retirer la presence d'un montant
		public void rmRight()
		{
			// Clearing the slot makes draw skip this upright; a later addMontantRight call puts it
			// back.
			_MontantRight = null;
		}

		public void rmLeft()
		{
			_MontantLeft = null;
		}

		#endregion retirer la presence d'un montant

		#region profiles

		public void addAmarrageG(int x, int y, int height, int width, bool bord)
		{
			// The anchor is placed 100 / ratio below the given y, the same offset the non-depart
			// rail profile uses.
			amarG = new Amarrage2D(x, y + 100 / ratio, height, width, bord);
		}

		public void addAmarrageD(int x, int y, int height, int width, bool bord)
		{
			amarD = new Amarrage2D(x, y + 100 / ratio, height, width, bord);
		}

		#endregion profiles

		#endregion Public
	}
}
