/*
 * Shape classes for a 2D facade drawing. Each constructor takes the coordinates and stores them as
 * fields or precomputed PointF values, and draw strokes or fills them on the Graphics it is given.
 * Geometry fields are private and have no setters, so a shape's position is fixed once it is
 * built. Pens come from PENS unless a constructor receives one or builds its own, as Mur2D, Acces
 * and GardeCorps can.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Noemi.Presentation.Facadier.Graph
{
	class Console : IDrawable
	{
		int taille;
		public Pen myPen;
		GardeCorpsFacadierProfil gc;

		int x1;
		int y1;
		int x2;
		int y2;
		int width;
		int height;

		public Console(int _x1, int _y1, int _x2, int _y2, int _taille)
		{
			this.taille = _taille;
			this.x1 = _x1;
			this.y1 = _y1;
			this.x2 = _x2;
			this.y2 = _y2;
			this.myPen = PENS.pMaille;
		}

		/// <summary>
		/// Right-triangle outline with the right angle at (x1, y1): one leg runs along y1 to x2,
		/// the other along x1 to y2, and a closing line joins (x1, y2) to (x2, y1).
		/// </summary>
		public void draw(Graphics graph)
		{
			graph.DrawLine(myPen, x1, y1, x2, y1);
			graph.DrawLine(myPen, x1, y1, x1, y2);
			graph.DrawLine(myPen, x1, y2, x2, y1);
		}
	}

	class GardeCorpsConsoleProfil
	{
		public Pen myPen;
		float x1;
		float x2;
		float y1;
		float y2;
		float y3;

		public GardeCorpsConsoleProfil()
		{}

		public GardeCorpsConsoleProfil(float _x1, float _x2, float _y1, float _y2, float _y3)
		{
			this.x1 = _x1;
			this.y1 = _y1;
			this.x2 = _x2;
			this.y2 = _y2;
			this.y3 = _y3;
			this.myPen = PENS.pMaille;
		}


		/// <summary>
		/// Two horizontal lines from x1 to x2 at y1 and y2, then a vertical at x2 from y2 to y3.
		/// myPen is set only by the five-argument constructor.
		/// </summary>
		public void draw(Graphics graph)
		{
			graph.DrawLine(myPen, x1, y1, x2, y1);
			graph.DrawLine(myPen, x1, y2, x2, y2);		
			graph.DrawLine(myPen, x2, y2, x2, y3);
		}
	}

	class GardeCorpsFacadierProfil : IDrawable
	{
		public Pen myPen;
		float x1;
		float x2;
		float y1;
		float y2;

		public GardeCorpsFacadierProfil()
		{

		}

		public GardeCorpsFacadierProfil(float _x1, float _x2, float _y1, float _y2)
		{
			this.x1 = _x1;
			this.y1 = _y1;
			this.x2 = _x2;
			this.y2 = _y2;
			this.myPen = PENS.pMaille;
		}

		/// <summary>
		/// Two parallel horizontal lines from x1 to x2, one at y1 and one at y2.
		/// </summary>
		public void draw(Graphics graph)
		{
			graph.DrawLine(myPen, x1, y1, x2, y1);
			graph.DrawLine(myPen, x1, y2, x2, y2);
		}
	}

	class Amarrage2D : IDrawable
	{
		public Pen myPen;
		public SolidBrush myBrush;
		bool amarrageBord;
		float x;
		float y;
		float width;
		float height;
		

		/// <summary>
		/// The third argument is stored as height and the fourth as width. draw passes them in that
		/// order where FillRectangle and FillEllipse expect width then height, so the third
		/// argument sets the horizontal size on screen.
		/// </summary>
		public Amarrage2D(float _x, float _y, float _height, float _width, bool _amarrageBord)
		{
			this.x = _x;
			this.y = _y;
			this.amarrageBord = _amarrageBord;
			this.width = _width;
			this.height = _height;

			// A bord amarrage gets a green brush and is filled as a rectangle; any other gets red
			// and is filled as an ellipse in the same box.
			if(this.amarrageBord)
				this.myBrush = new SolidBrush(Color.Green);
			else
				this.myBrush = new SolidBrush(Color.Red);
		}

		public void draw(Graphics graph)
		{
			if(this.amarrageBord)
				graph.FillRectangle(this.myBrush, x, y, height, width);
			else
				graph.FillEllipse(this.myBrush,x, y, height, width);
		}
	}

	public class Mur2D : IDrawable
	{
		public Pen myPen;
		float x1;
		float y1;
		float x2;
		float y2;
		float x3;
		float y3;
		float x4;
		float y4;
		float x5;
		float y5;

		public Mur2D(float _x1, float _y1, float _x2, float _y2, float _x3, float _y3, float _x4, float _y4, float _x5, float _y5)
		{
			// A new grey, 5-wide dashed pen, so changing it affects only this wall.
			this.myPen = new Pen(Color.Gray);
            this.myPen.Width = 5;
			this.myPen.DashStyle = DashStyle.Dash;
			this.x1 = _x1;
			this.y1 = _y1;
			this.x2 = _x2;
			this.y2 = _y2;
			this.x3 = _x3;
			this.y3 = _y3;
			this.x4 = _x4;
			this.y4 = _y4;
			this.x5 = _x5;
			this.y5 = _y5;

		}

		/// <summary>
		/// Closed outline through the five points in order, with the last line joining point 5 back
		/// to point 1.
		/// </summary>
		public void draw(Graphics graph)
		{
			graph.DrawLine(myPen, x1, y1, x2, y2);
			graph.DrawLine(myPen, x2, y2, x3, y3);
			graph.DrawLine(myPen, x3, y3, x4, y4);
			graph.DrawLine(myPen, x4, y4, x5, y5);
			graph.DrawLine(myPen, x1, y1, x5, y5);
		}
	}

	class PassagePieton : IDrawable
	{
		float x1;
		float x2; // DEBORD PONCTUEL
		float x3;
		float y1;
		float y2;
		float y3; // HAUTEUR

		public Pen myPen = PENS.pMaille;

		PointF p1;
		PointF p2;
		PointF p3;
		PointF p4;
		PointF p5;
		PointF p6;

		public PassagePieton(float _x1, float _x2, float _x3, float _y1, float _y2, float _y3)
		{
			// The field initializer has already taken myPen from PENS.pMaille, so this colour is
			// set on that pen.
			this.myPen.Color = Color.FromArgb(0, 0, 0);
			this.x1 = _x1;
			this.x2 = _x2;
			this.x3 = _x3;
			this.y1 = _y1;
			this.y2 = _y2;
			this.y3 = _y3;
			initPoint();
		}

		void initPoint()
		{
			p1 = new PointF(x1, y1);
			p2 = new PointF(x2, y1);
			p3 = new PointF(x3, y1);
			p4 = new PointF(x1, y2);
			p5 = new PointF(x3, y2);
			p6 = new PointF(x2, y3);
		}

		/// <summary>
		/// Two bars from x1 to x3 at y1 and at y2, two lines from (x2, y1) to the ends of the y2
		/// bar, and a line from (x2, y1) to (x2, y3).
		/// </summary>
		public void draw(Graphics graph)
		{
			graph.DrawLine(myPen, p1, p3);
			graph.DrawLine(myPen, p4, p5);
			graph.DrawLine(myPen, p2, p4);
			graph.DrawLine(myPen, p2, p5);
			graph.DrawLine(myPen, p2, p6);
		}
	}

	class Acces
	{
		private Pen _pen;
		private Pen _penMoise;
		float largerRectangle;
		bool isDepart;
		public Pen Pen { get => _pen; set => _pen = value; }

		PointF _p1;
		PointF _p2;

		public Acces(float x1, float y1, float x2, float y2, float largerRectangle, bool _isDepart)
		{
            _pen = new Pen(Color.Red);
			_pen.Width = PENS.pMaille.Width * 1.2f;
			_penMoise = PENS.pMaille;
			this.largerRectangle = largerRectangle;
			this.isDepart = _isDepart;
            initPoints(x1, y1, x2, y2);
		}

		/// <summary>
		/// With this constructor largerRectangle stays 0 and isDepart false, so draw adds a
		/// zero-length mark at p1.
		/// </summary>
		public Acces(float x1, float y1, float x2, float y2, Pen pen)
		{
			this._pen = pen;
			_penMoise = PENS.pMaille;
			initPoints(x1, y1, x2, y2);
		}

		void initPoints(float x1, float y1, float x2, float y2)
		{		
			this._p1 = new PointF(x1, y1);
			this._p2 = new PointF(x2, y2);		
		}

		public void draw(Graphics graph)
		{
			graph.DrawLine(this._pen, this._p1, this._p2);

			PointF _p3 = this._p1;
			_p3.X = this._p1.X - largerRectangle;
			// The mark starts largerRectangle to the left of p1 and sits a quarter of the way from
			// p1.Y toward p2.Y. For p1 (100, 200), p2 (100, 0) and largerRectangle 50, p3 is (50,
			// 150).
			float p3Y = this._p1.Y - (this._p1.Y - this._p2.Y) / 4;
			_p3.Y = p3Y;
			
			if (!this.isDepart)
			{
				// The end point shares p3's Y at p1.X, making a horizontal segment of length
				// largerRectangle drawn with the PENS.pMaille pen. It is drawn only when isDepart
				// is false.
				PointF _p4 = this._p1;
				_p4.Y = p3Y;

				graph.DrawLine(this._penMoise, _p3, _p4);
			}
		}
	}

	public class DepartVerinCale
	{
		private Pen _pen;
		PointF _p1;
		PointF _p2;
		float tailleVerin;
		float ouvertureVerin;
		float tailleCale;
		float largeurRectangle;
		float ratio;
		
		public Pen Pen { get => _pen; set => _pen = value; }

		public DepartVerinCale(float x1, float y1, float x2, float y2, float tailleVerin, float ouvertureVerin, float tailleCale, float largeurRectangle, float _ratio)
		{
			this._pen = PENS.pMaille;
			this.tailleCale = tailleCale;
			this.ouvertureVerin = ouvertureVerin;
			this.tailleVerin = tailleVerin;
			this.largeurRectangle = largeurRectangle;
			this.ratio = _ratio;
			initPoints(x1, y1, x2, y2);
		}

		public DepartVerinCale(float x1, float y1, float x2, float y2, Pen pen, float _ratio)
		{
			this._pen = pen;
			this.ratio = _ratio;
			initPoints(x1, y1, x2, y2);
		}

		void initPoints(float x1, float y1, float x2, float y2)
		{
			this._p1 = new PointF(x1, y1);
			// The second point is always placed 20/ratio further along Y than (x1, y1), e.g. 10
			// units for a ratio of 2. A ratio of 0 makes the float division give an infinite
			// coordinate.
			this._p2 = new PointF(x1, y1 + 20 / ratio);
		}

		/// <summary>
		/// Every size scales as 1/ratio. With ratio 2 the stem is 10 long, the pManeton bar lies
		/// 1.5 along Y from p1 and spans 8, and the bar at p2 spans 12.
		/// </summary>
		public void draw(Graphics graph)
		{
			graph.DrawLine(this._pen, this._p1, this._p2);

			PointF _p3 = this._p1;
			_p3.X = _p3.X - 8 / ratio;
			_p3.Y = _p3.Y + 3 / ratio;
			
			PointF _p4 = this._p1;
			_p4.X = _p4.X + 8 / ratio;
			_p4.Y = _p4.Y + 3 / ratio;

			graph.DrawLine(PENS.pManeton, _p4, _p3);

			PointF p5 = this._p2;
			p5.X = p5.X - 12 / ratio;
			
			PointF p6 = this._p2;
			p6.X = p6.X + 12 / ratio;

			graph.DrawLine(this._pen, p5, p6);
		}
	}

	class Moise
	{
		private Pen _pen;
		PointF _p1;
		PointF _p2;
		public Pen Pen { get => _pen; set => _pen = value; }

		/// <summary>
		/// A single segment, drawn with PENS.pMaille unless the other constructor supplies a pen.
		/// </summary>
		public Moise(float x1, float y1, float x2, float y2)
		{
			this._pen = PENS.pMaille;
			initPoints(x1, y1, x2, y2);
		}

		public Moise(float x1, float y1, float x2, float y2, Pen pen)
		{
			this._pen = pen;
			initPoints(x1, y1, x2, y2);
		}

		void initPoints(float x1, float y1, float x2, float y2)
		{
			this._p1 = new PointF(x1, y1);
			this._p2 = new PointF(x2, y2);
		}

		public void draw(Graphics graph)
		{
			graph.DrawLine(this._pen, this._p1, this._p2);
		}
	}

	public class GardeCorps
	{
		private Pen _pen;
		public string blocGC;
		PointF _p1;
		PointF _p2;
		float _startAngle;
		float hauteurRectangle;
		ConfigFacadier configFacadier;

		public Pen Pen { get => _pen; set => _pen = value; }

		public enum ConfigFacadier { 
			departMDS,			// Départ en MDS
			classiqueMDS,		// Classique en MDS
			GCDouble, 			// Garde Corps Classique + GC LISSE SOUS LISSE à LISSE SOUS LISSE
			lisseSousLisse		// GC LISSE SOUS LISSE à LISSE SOUS LISSE
		}

		/// <summary>
		/// intExt picks a new purple pen; otherwise a new pen takes PENS.pMaille's colour. The
		/// width is copied from PENS.pMaille either way, and PENS.pMaille itself is only read.
		/// </summary>
		public GardeCorps(float x1, float y1, float x2, float y2, float hauteurRectangle, ConfigFacadier config, bool intExt)
		{
			if (intExt) {
				this._pen = new Pen(Color.Purple);
			} else {
				this._pen = new Pen(PENS.pMaille.Color);
			}
			this._pen.Width = PENS.pMaille.Width;
			this.hauteurRectangle = hauteurRectangle;
			this.configFacadier = config;
			initPoints(x1, y1, x2, y2);
		}

		/// <summary>
		/// This constructor leaves hauteurRectangle at 0 and configFacadier at its default,
		/// departMDS. draw then puts the second rail on the first and gives the posts zero length,
		/// but still draws the slanted lines to 10 units along Y from each end.
		/// </summary>
		public GardeCorps(float x1, float y1, float x2, float y2, int dec, Pen pen)
		{
			this._pen = pen;
			initPoints(x1, y1, x2, y2);
		}

		void initPoints(float x1, float y1, float x2, float y2)
		{
			this._p1 = new PointF(x1, y1);
			this._p2 = new PointF(x2, y2);
		}

		/// <summary>
		/// Draws rail p1–p2 and a second rail hauteurRectangle/2 further along Y. Unless the config
		/// is lisseSousLisse, posts join the rails at a quarter and three quarters of the span. The
		/// two MDS configs add a middle post and slanted lines from the outer posts.
		/// </summary>
		public void draw(Graphics graph)
		{
			graph.DrawLine(this._pen, this._p1, this._p2);
			PointF pA = this._p1;
			pA.Y = pA.Y + hauteurRectangle / 2;

			PointF pB = this._p2;
			pB.Y = pB.Y + hauteurRectangle / 2;

			graph.DrawLine(this._pen, pA, pB);

			float milieu = (_p1.X + _p2.X) / 2;

			PointF qA = this._p1; // Garde corps int
			qA.X = (milieu + this._p1.X) / 2;
			PointF qB = qA;               
			qB.Y = pA.Y;                  
			PointF qC = this._p1; 
			qC.X = milieu;
			PointF qD = qC;      
			qD.Y = pA.Y;         
			PointF qE = this._p1;
			qE.X = (milieu + _p2.X) / 2;
			PointF qF = qE;     
			qF.Y = pA.Y;        
			if (configFacadier != ConfigFacadier.lisseSousLisse)
			{
                graph.DrawLine(this._pen, qA, qB);	// Garde corps int
				if (configFacadier == ConfigFacadier.classiqueMDS || configFacadier == ConfigFacadier.departMDS)
				{
                    graph.DrawLine(this._pen, qC, qD);	// Garde corps int
                }
                graph.DrawLine(this._pen, qE, qF);	// Garde corps int

                // For p1 (0, 0), p2 (200, 0) and hauteurRectangle 40: rails at Y 0 and 20, posts
                // at X 50, 100 and 150, and lines from (50, 20) to (0, 50) and from (150, 20) to
                // (200, 50).
                if (configFacadier == ConfigFacadier.classiqueMDS || configFacadier == ConfigFacadier.departMDS)
				{
					PointF pE = pA;
					pE.Y = pA.Y + hauteurRectangle / 2 + 10;
					PointF pF = pB;
					pF.Y = pB.Y + hauteurRectangle / 2 + 10;

					graph.DrawLine(this._pen, qB, pE);
					graph.DrawLine(this._pen, qF, pF);
				}
            }
			
		}
	}

	class Plancher
	{
		private Pen _pen;
		PointF _p1;
		PointF _p2;
		public Pen Pen { get => _pen; set => _pen = value; }

		/// <summary>
		/// The colour is set on the pen from PENS.pPlancher before the isDepart test, so it is
		/// applied even when that pen is then replaced by PENS.pPlancherDepart.
		/// </summary>
		public Plancher(float x1, float y1, float x2, float y2, bool isDepart)
		{
			this._pen = PENS.pPlancher;
			this._pen.Color = Color.FromArgb(0, 51, 204);
			if (isDepart)
			{
				this._pen = PENS.pPlancherDepart;
			}

			initPoints(x1, y1, x2, y2);
		}

		public Plancher(float x1, float y1, float x2, float y2, Pen pen)
		{
			this._pen = pen;
			initPoints(x1, y1, x2, y2);
		}

		void initPoints(float x1, float y1, float x2, float y2)
		{
			this._p1 = new PointF(x1, y1);		
			this._p2 = new PointF(x2, y2);
		}

		public void draw(Graphics graph)
		{
			graph.DrawLine(this._pen, this._p1, this._p2);
		}
	}

	class Diago
	{
		private Pen _pen;
		PointF _p1;
		PointF _p2;

		public Pen Pen { get => _pen; set => _pen = value; }

		/// <summary>
		/// A single segment, drawn with PENS.pMaille unless a pen is passed to the other
		/// constructor.
		/// </summary>
		public Diago(float x1, float y1, float x2, float y2)
		{
			this._pen = PENS.pMaille;
			initPoints(x1, y1, x2, y2);
		}

		public Diago(float x1, float y1, float x2, float y2, Pen pen)
		{
			this._pen = pen;
			initPoints(x1, y1, x2, y2);
		}

		void initPoints(float x1, float y1, float x2, float y2)
		{
			this._p1 = new PointF(x1, y1);
			this._p2 = new PointF(x2, y2);					
		}

		public void draw(Graphics graph)
		{
			graph.DrawLine(this._pen, this._p1, this._p2);		
		}
	}

	class Montant
	{
		private Pen _pen;
		PointF _p1;
		PointF _p2;

		public Pen Pen { get => _pen; set => _pen = value; }

		public Montant(float x1, float y1, float x2, float y2)
		{
			this._pen = PENS.pMaille;
			initPoints(x1, y1, x2, y2);
		}

		public Montant(float x1, float y1, float x2, float y2, Pen pen)
		{
			this._pen = pen;
			initPoints(x1, y1, x2, y2);
		}

		void initPoints(float x1, float y1, float x2, float y2)
		{
			this._p1 = new PointF(x1, y1);
			this._p2 = new PointF(x2, y2);
		}

		public void draw(Graphics graph)
		{
			graph.DrawLine(this._pen, this._p1, this._p2);
		}
	}
}
