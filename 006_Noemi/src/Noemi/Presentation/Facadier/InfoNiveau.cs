/*
 * Abstract model of one level of a facade drawing. It holds the level's pixel size, level number,
 * configuration and a set of flags, and turns them into graphic elements on a Graph.Niveau.
 * majGraph must run first: it scales the size by a ratio and builds the Niveau and an optional
 * text label, and the add and maj methods use that Niveau. majAutoMaille then reads the flags and
 * calls the add methods for montants, diagonals, moise, cale verrin, access and plancher. draw
 * paints the Niveau and then the label. Subclasses can override majAutoMaille and reset.
 */
using Noemi.Metier.Facadier;
using Noemi.Presentation.Facadier.Graph;
using System;
using System.Drawing;
using System.Resources;
using System.Reflection;

namespace Noemi.Presentation.Facadier
{
    public abstract class InfoNiveau
    {
        #region Attributs

        public InfoMaille maille;
        public int etageNiv;
        /// <summary>
        /// Resource lookup for the base name Noemi.MesTraductions, created by both constructors.
        /// </summary>
        protected ResourceManager em;


        protected GText _gText;
        protected Rectangle _rectangle;
        public Rectangle rec;
        /// <summary>
        /// Set by the sizing constructor. majGraph scales with its own ratio parameter instead of
        /// this field.
        /// </summary>
        protected float ratio;
        public string typeGC;
        public bool isConsoleInt;
        public bool isConsoleExt;
        public int tailleConsoleInt;
        public int tailleConsoleExt;
        public bool gcInt { get; set; }
        

        public Noemi.Presentation.Facadier.Graph.Niveau _niveau;
        public bool isDiagInverse;
        #endregion

        #region Accesseurs

        private ConfigurationFacadier _configFacadier;
        public ConfigurationFacadier configFacadier
        {
            get
            {
                return _configFacadier;
            }
            set
            {
                _configFacadier = value;
            }
        }

        protected bool _isAcces;
        public bool isAcces
        {
            get
            {
                return _isAcces;
            }
            set
            {
                _isAcces = value;
            }
        }

        protected int _cmDimension;
        public int cmDimension
        {
            get
            {
                return _cmDimension;
            }
            set
            {
                _cmDimension = value;
            }
        }

        public Rectangle Rectangle
        {
            get
            {
                return _rectangle;
            }
            set
            {
                _rectangle = value;
            }
        }


        protected DepartConfigFacadier _departConfig;
        public DepartConfigFacadier departConfig
        {
            get
            {
                return _departConfig;
            }
            set
            {
                _departConfig = value;
            }
        }

        protected string _text;
        public string text
        {
            get
            {
                return _text;
            }
            set
            {
                _text = value;
            }
        }

        protected bool _isPlancher;
        public bool isPlancher
        {
            get
            {
                return _isPlancher;
            }
            set
            {
                // Setting this to true immediately adds a plancher to _niveau, so majGraph must
                // already have run. Setting it to false removes nothing that has already been
                // drawn.
                if (value == true)
                {
                    _isPlancher = true;
                    majPlancher();
                }
                else
                {
                    _isPlancher = false;
                }
            }
        }

        protected bool _isDepart;
        public bool isDepart
        {
            get
            {
                return _isDepart;
            }
            set
            {
                if (value == true)
                {
                    _isDepart = true;
                }
                else
                {
                    _isDepart = false;
                }
            }
        }

        protected bool _isDiag;
        public bool isDiag
        {
            get
            {
                return _isDiag;
            }
            set
            {
                if (value == true)
                {
                    _isDiag = true;
                }
                else
                {
                    _isDiag = false;
                }
            }
        }

        protected bool _isArrive;
        public bool isArrive
        {
            get
            {
                return _isArrive;
            }
            set
            {
                if (value == true)
                {
                    _isArrive = true;
                }
                else
                {
                    _isArrive = false;
                }
            }
        }
        #endregion

        #region Constructeurs

        public InfoNiveau()
        {
            this.em = new System.Resources.ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
        }

        public InfoNiveau(int width, int height, int etageNiv, InfoMaille maille, float _ratio)
        {
            this.em = new System.Resources.ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            this.rWidth = width;
            this.rHeight = height;
            this.etageNiv = etageNiv;
            this.maille = maille;
            this.ratio = _ratio;
        }

        #endregion

        public int rWidth;
        public int rHeight;

        protected bool _isVide;
        public bool isVide
        {
            get
            {
                return _isVide;
            }
            set
            {
                // Setting this to true first calls reset, which clears access, depart, diag,
                // arrive and plancher, and then marks the level empty. Setting it to false does
                // not restore the cleared flags.
                if (value == true)
                {
                    reset();
                    _isVide = true;
                }
                else
                {
                    _isVide = false;
                }
            }
        }

        
        /// <summary>
        /// Flags are cleared through their properties. isPlancher is set to false, so this adds no
        /// plancher.
        /// </summary>
        protected virtual void reset()
        {
            isAcces = false;
            isDepart = false;
            isDiag = false;
            isArrive = false;
            isPlancher = false;
        }

        public void majGraph(int x, int y, decimal ratio)
        {
            majGraph(x, y, ratio, 1);
        }

        /// <summary>
        /// Width and height are divided by ratio and rounded with Math.Round's default banker's
        /// rounding. For example, rWidth 300 at ratio 2 gives 150, and rWidth 5 at ratio 2 gives
        /// 2.5, which rounds to 2. A ratio of 0 throws on the decimal division. dec is truncated to
        /// int for the Niveau, and the label font size is 12 divided by ratio, which is 6 at ratio
        /// 2. Each call builds a new Niveau, so add calls must follow the latest majGraph.
        /// </summary>
        public void majGraph(int x, int y, decimal ratio, double dec)
        {
            int h = rHeight;
            int divWidght = (int)Math.Round((rWidth / ratio));
            int divHeight = (int)Math.Round((h / ratio));

            this._rectangle = new Rectangle(x, y, divWidght, divHeight);
            this._niveau = new Noemi.Presentation.Facadier.Graph.Niveau(_rectangle, (int)dec, (float)ratio);

            // A null or empty text gives no label, and draw then skips it.
            if (String.IsNullOrEmpty(this.text))
            {
                this._gText = null;
            }
            else
            {
                this._gText = new GText(_rectangle, Brushes.Black, text, 12 / (float)ratio);
            }
        }

        public void draw(Graphics graph)
        {
            if (_niveau != null)
                _niveau.draw(graph);
            if (_gText != null)
                this._gText.draw(graph);
        }

        /// <summary>
        /// Rectangle.Contains includes the left and top edges but not the right and bottom ones.
        /// </summary>
        public bool isClick(int x, int y)
        {
            return _rectangle.Contains(x, y);
        }

        /// <summary>
        /// The flags pick the elements in this order: montants unless the level is empty, a
        /// diagonal when isDiag is set, moise and cale verrin on a depart level, access when
        /// flagged on a level that is neither arrive nor empty, and plancher last. Because
        /// &amp;&amp; binds tighter than ||, the plancher goes on a non-depart, non-empty level or
        /// on a depart level with access. A depart level without access gets no plancher.
        /// </summary>
        public virtual void majAutoMaille()
        {
            if (!this.isVide)
            {
                this.majMontant();
            }

            if (this._isDiag)
            {
                this.majDiag();
            }

            if (this.isDepart)
            {
                this.majMoise();
            }

            if (this.isDepart)
            {
                this.majCaleVerrin();
            }


            if (this._isAcces && !this._isArrive && !this.isVide)
            {
                this.majAcces();
            }

            if (!this.isDepart && !this.isVide || this.isDepart && this.isAcces)
            {
                this.majPlancher();
            }
        }

        protected void majAcces()
        {
            // Odd levels get the GD access and even levels get DG. A negative odd level gives a
            // remainder of -1 in C#, so it gets neither.
            if (this.etageNiv % 2 == 1)
                this.addAccesGD();
            else if (this.etageNiv % 2 == 0)
                this.addAccesDG();
        }

        protected void majMoise()
        {
            this.addMoise();
        }

        protected void majMontant()
        {
            this.addMontantRight();
            this.addMontantLeft();
        }

        public void addMontantRight()
        {
            this._niveau.addMontantRight(this._isArrive);
        }

        public void addMontantLeft()
        {
            this._niveau.addMontantLeft(this._isArrive);
        }

        public void majCaleVerrin()
        {
            // The same three values are passed for both sides.
            this._niveau.addCaleVerinRight(5, 15, 20);
            this._niveau.addCaleVerinLeft(5, 15, 20);
        }

        protected void majDiag()
        {
            if (!this.isDiagInverse)
            {
                this.addDiag();
            }
            else
            {
                this.addDiagInverse();
            }
        }

        public void addDiag()
        {
            // A depart level always gets the depart diagonal. Other levels get a diagonal only
            // with the lisseSousLisse or GCDouble configuration, and configFacadier must be set.
            if(this._isDepart)
            {
                this._niveau.addDiagDepart();
            }
            else
            {
                if (this.configFacadier.idConfig == "lisseSousLisse" || this.configFacadier.idConfig == "GCDouble")
                {
                    this._niveau.addDiag();
                }
            }
        }

        public void addDiagInverse()
        {
            // Mirrors addDiag, using the inverse variants.
            if(this._isDepart)
            {
                this._niveau.addDiagDepartInverse();
            }
            else
            {
                if (this.configFacadier.idConfig == "lisseSousLisse" || this.configFacadier.idConfig == "GCDouble")
                {
                    this._niveau.addDiagInverse();
                }
            }
        }

        protected void majPlancher()
        {
            this.addPlancher();
        }

        public void addPlancher()
        {
            if(this._isDepart)
            {
                this._niveau.addPlancherDepart();
            }
            else
            {
                this._niveau.addPlancher();
            }
        }

        protected void majGC()
        {
            // Chooses by configuration id. Any other id, including null, falls back to addGC.
            if (this._configFacadier.idConfig == "lisseSousLisse")
            {
                this.addGCLisseSousLisse();
            }
            else if (this._configFacadier.idConfig == "GCDouble")
            {
                this.addGCDouble();
            }
            else
            {
                this.addGC();
            }
        }

        public void addGC()
        {
            if (!this._isDepart)
            {
                // The flag is false only when typeGC is "ext" and gcInt is false. A null typeGC
                // gives true.
                this._niveau.addGC(typeGC != "ext" || gcInt);
            }
            else if (this._isDepart && this._configFacadier.idConfig == "departMDS")
            {
                this._niveau.addGCDepart(typeGC != "ext" || gcInt);
            }
        }

        public void addGCDouble()
        {
            // Depart levels are skipped here, whereas majGCDouble adds unconditionally.
            if (!this._isDepart)
            {
                this._niveau.addGCDouble();
            }
        }

        public void addGCLisseSousLisse()
        {
            // Depart levels are skipped here, whereas majLisseSousLisse adds unconditionally.
            if (!this._isDepart)
            {
                this._niveau.addLisseSousLisse();
            }
        }

        public void majGCDouble()
        {
            this._niveau.addGCDouble();
        }

        public void majLisseSousLisse()
        {
            this._niveau.addLisseSousLisse();
        }

        public void addAccesGD()
        {
            this._niveau.addAccesGD(this.isDepart);
        }

        public void addAccesDG()
        {
            this._niveau.addAccesDG(this.isDepart);
        }

        public void addAccesDepartDG()
        {
            this._niveau.addAccesDGDepart();
        }

        public void addAccesDepartGD()
        {
            this._niveau.addAccesGDDepart();
        }

        public void addAccesArriveDG()
        {
            this._niveau.addAccesDGArrive();
        }

        public void addAccesArriveGD()
        {
            this._niveau.addAccesGDArrive();
        }

        public void addMoise()
        {
            // When both typeGC and the configuration id are set, the moise is left out only for
            // departMDS with a typeGC other than "ext". If either one is null, the moise is always
            // added.
            if (typeGC != null && this.configFacadier.idConfig != null)
            {
                if (this.typeGC == "ext" || this.configFacadier.idConfig != "departMDS")
                {
                    this._niveau.addMoise();
                }
            }
            else
            {
                this._niveau.addMoise();
            }
        }
    }
}
