using System.Drawing;

namespace Noemi.Presentation.TaldaNor.Graph
{
  /// <summary>
  /// Maille de base, utilisé pour le TR.
  /// </summary>
  public class Maille : IDrawable
  {
    #region Properties

    private System.Drawing.Pen _pen;
    private Rectangle _rectangle;
    private int _dec;
    private IAccrochable _AccrochTop;
    private IAccrochable _AccrochBottom;
    private IAccrochable _AccrochLeft;
    private IAccrochable _AccrochRight;

    // accrochage cadre
    public Cadre cadreTop;
    public Cadre cadreBottom;
    public Cadre cadreLeft;
    public Cadre cadreRight;

    private Plancher plancher;

    private bool isEntreeGauche;
    private bool isEntreeDroite;
    private bool isEntreeHaut;
    private bool isEntreeBas;

    /// <summary>
    /// Stylo utilisé pour dessiner la maille
    /// </summary>
    public Pen Pen
    {
      get { return _pen; }
      set { _pen = value; }
    }
    /// <summary>
    /// Rectangle représentant la maille.
    /// </summary>
    public Rectangle Rectangle
    {
      get { return _rectangle; }
      set { _rectangle = value; }
    }

    /// <summary>
    /// Décalage des lignes.
    /// </summary>
    public int Dec
    {
      get { return _dec; }
      set { _dec = value; }
    }
    #endregion
    #region Constructor
    /// <summary>
    /// Constructeur de base.
    /// </summary>
    /// <param name="rect">Rectangle initialisant la maille</param>
    /// <param name="dec">Décalage des lignes</param>
    public Maille(Rectangle rect, int dec)
    {
      _dec = dec;
      // The shared pen is referenced, not copied, so changes to PENS.pMaille affect every cell.
      _pen = PENS.pMaille;
      _rectangle = rect;
      ratio = 1m;
    }
    /// <summary>
    /// Constructeur de base.
    /// </summary>
    /// <param name="x">Position x en px du top left de la maille</param>
    /// <param name="y">Position y en px du top left de la maille</param>
    /// <param name="width">>Position x en px du top right de la maille</param>
    /// <param name="height">Position x en px du bottom lest de la maille</param>
    /// <param name="dec">Décalage des lignes</param>
    public Maille(int x, int y, int width, int height, int dec, bool _entreeGauche, bool _entreeDroite, bool _entreeHaut, bool _entreeBas, decimal _ratio)
    {
      _dec = dec;
      _pen = PENS.pMaille;
      _rectangle = new Rectangle(x, y, width, height);
      isEntreeGauche = _entreeGauche;
      isEntreeDroite = _entreeDroite;
      isEntreeHaut = _entreeHaut;
      isEntreeBas = _entreeBas;
      ratio = _ratio;
    }
    #endregion

    /// <summary>
    /// Dessine la maille.
    /// </summary>
    /// <param name="graph">Grahic à dessiner</param>
    public void draw(Graphics graph)
    {
      // The platform is drawn first, so the side elements paint over it.
      if (plancher != null)
      {
        plancher.draw(graph);
      }
      if (_AccrochTop != null)
      {
        _AccrochTop.draw(graph);
      }
      if (_AccrochBottom != null)
      {
        _AccrochBottom.draw(graph);
      }
      if (_AccrochLeft != null)
      {
        _AccrochLeft.draw(graph);
      }
      if (_AccrochRight != null)
      {
        _AccrochRight.draw(graph);
      }
    }

    /// <summary>
    /// Ajoute un plancher supérieur.
    /// </summary>
    public void addPlancher(bool isRotationPlancher, bool isTec, bool isErreurPlancher)
    {
      // Replaces any existing platform. It uses the current rectangle, so set Rectangle before
      // this call if it changes.
      plancher = new Plancher(_rectangle, isErreurPlancher, ratio);
      plancher.PWidth = isRotationPlancher;
      plancher.setAcces(isTec);
    }

    private decimal ratio;
    #region Cadre

    /// <summary>
    /// Retire un plancher supérieur.
    /// </summary>
    public void rmPlancher()
    {
      plancher = null;
    }

    /// <summary>
    /// Ajoute une entree au cadre haut gauche
    /// </summary>
    public void addEntreeBasLeft()
    {
      cadreLeft.addEntree(Side.Left);
      cadreLeft.isEntree = true;
    }

    /// <summary>
    /// Ajoute une entree au cadre haut droit
    /// </summary>
    public void addEntreebasRight()
    {
      cadreRight.addEntree(Side.Right);
      cadreRight.isEntree = true;
    }

    /// <summary>
    /// Ajoute une entree au cadre haut haut gauche
    /// </summary>
    public void addEntreeBasTop()
    {
      cadreTop.addEntree(Side.Top);
      cadreTop.isEntree = true;
    }

    /// <summary>
    /// Ajoute une entree au cadre haut bas
    /// </summary>
    public void addEntreeBasBottom()
    {
      cadreBottom.addEntree(Side.Bottom);
      cadreBottom.isEntree = true;
    }

    /// <summary>
    /// Ajoute un cadre à la gauche.
    /// </summary>
    public void addCadreLeft()
    {
      // Each side holds a single element, so adding anything to a side replaces whatever was
      // there. The segment is the left edge, from the top-left to the bottom-left corner.
      _AccrochLeft = new Cadre(_rectangle.X, _rectangle.Y, _rectangle.X, (_rectangle.Y + _rectangle.Height), _dec, Side.Left);
      cadreLeft = (Cadre)_AccrochLeft;
    }

    /// <summary>
    /// Ajoute un cadre à la gauche.
    /// </summary>
    public void addCadreLeftInverse()
    {
      // Same left-edge segment, but passes Side.Right so the frame is drawn facing the other way.
      _AccrochLeft = new Cadre(_rectangle.X, _rectangle.Y, _rectangle.X, (_rectangle.Y + _rectangle.Height), _dec, Side.Right);
      cadreLeft = (Cadre)_AccrochLeft;
    }

    /// <summary>
    /// Ajoute un cadre à la haut.
    /// </summary>
    public void addCadreTop()
    {
      _AccrochTop = new Cadre(_rectangle.X, _rectangle.Y, (_rectangle.X + _rectangle.Width), _rectangle.Y, _dec, Side.Top);
      cadreTop = (Cadre)_AccrochTop;
    }

    /// <summary>
    /// Ajoute un cadre à la haut inversé.
    /// </summary>
    public void addCadreTopInverse()
    {
      // Same top-edge segment, but passes Side.Bottom.
      _AccrochTop = new Cadre(_rectangle.X, _rectangle.Y, (_rectangle.X + _rectangle.Width), _rectangle.Y, _dec, Side.Bottom);
      cadreTop = (Cadre)_AccrochTop;
    }

    /// <summary>
    /// Ajoute un cadre à la droite.
    /// </summary>
    public void addCadreRight()
    {
      _AccrochRight = new Cadre((_rectangle.X + _rectangle.Width), _rectangle.Y, (_rectangle.X + _rectangle.Width), (_rectangle.Y + _rectangle.Height), _dec, Side.Right);
      cadreRight = (Cadre)_AccrochRight;
    }

    /// <summary>
    /// Ajoute un cadre à la droite inversé.
    /// </summary>
    public void addCadreRightInverse()
    {
      // Same right-edge segment, but passes Side.Left.
      _AccrochRight = new Cadre((_rectangle.X + _rectangle.Width), _rectangle.Y, (_rectangle.X + _rectangle.Width), (_rectangle.Y + _rectangle.Height), _dec, Side.Left);
      cadreRight = (Cadre)_AccrochRight;
    }

    /// <summary>
    /// Ajoute un cadre à la bas.
    /// </summary>
    public void addCadreBottom()
    {
      _AccrochBottom = new Cadre(_rectangle.X, (_rectangle.Y + _rectangle.Height), (_rectangle.X + _rectangle.Width), (_rectangle.Y + _rectangle.Height), _dec, Side.Bottom);
      cadreBottom = (Cadre)_AccrochBottom;
    }

    /// <summary>
    /// Ajoute un cadre à la bas inversé.
    /// </summary>
    public void addCadreBottomInverse()
    {
      // Same bottom-edge segment, but passes Side.Top.
      _AccrochBottom = new Cadre(_rectangle.X, (_rectangle.Y + _rectangle.Height), (_rectangle.X + _rectangle.Width), (_rectangle.Y + _rectangle.Height), _dec, Side.Top);
      cadreBottom = (Cadre)_AccrochBottom;
    }
    #endregion


    #region tubeCollier
    /// <summary>
    /// Ajoute un tube collier top
    /// </summary>
    /// <param name="decalage">decallage en Y</param>
    public void addTubeCollierTop(int decalage)
    {
      // The top tube is built with isRevers true and the bottom one with false, so the two face
      // opposite ways.
      TubeCollierDiago tcd = newTubeCollierDiagoTop(true, decalage);
      _AccrochTop = tcd;
    }

    /// <summary>
    /// Ajoute un tube collier bottom
    /// </summary>
    /// <param name="decalage">decallage en Y</param>
    public void addTubeCollierBottom(int decalage)
    {
      TubeCollierDiago tcd = newTubeCollierDiagoBottom(false, decalage);
      _AccrochBottom = tcd;
    }
    #endregion

    #region add IAccrochable
    /// <summary>
    /// Ajoute un murs diagonal à gauche.
    /// </summary>
    public void addMoiseDiagoLeft(bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoLeft(true, isErreurMoise);
      // setMD sets the diagonal flag and the red fill, so the triangle is drawn.
      md.setMD(true);
      _AccrochLeft = md;
    }
    /// <summary>
    /// Ajoute un murs diagonal en haut.
    /// </summary>
    public void addMoiseDiagoTop(bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoTop(true, isErreurMoise);
      md.setMD(true);
      _AccrochTop = md;
    }
    /// <summary>
    /// Ajoute un murs diagonal à droite.
    /// </summary>
    public void addMoiseDiagoRight(bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoRight(false, isErreurMoise);
      md.setMD(true);
      _AccrochRight = md;
    }
    /// <summary>
    /// Ajoute un murs diagonal en bas.
    /// </summary>
    public void addMoiseDiagoBottom(bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoBottom(false, isErreurMoise);
      md.setMD(true);
      _AccrochBottom = md;
    }



    /// <summary>
    /// Ajoute un cadre avec stylo cosole à gauche.
    /// </summary>
    public void addConsoleCadreLeft()
    {
      // Uses the console pen and does not update cadreLeft, so entrance methods cannot reach this
      // frame.
      _AccrochLeft = new Cadre(_rectangle.X, _rectangle.Y, _rectangle.X, (_rectangle.Y + _rectangle.Height), _dec, Side.Left, PENS.pConsole);
    }

    /// <summary>
    /// Ajoute un cadre avec stylo cosole en haut.
    /// </summary>
    public void addConsoleCadreTop()
    {
      _AccrochTop = new Cadre(_rectangle.X, _rectangle.Y, (_rectangle.X + _rectangle.Width), _rectangle.Y, _dec, Side.Top, PENS.pConsole);
    }

    /// <summary>
    /// Ajoute un cadre avec stylo cosole à droite.
    /// </summary>
    public void addConsoleCadreRight()
    {
      _AccrochRight = new Cadre((_rectangle.X + _rectangle.Width), _rectangle.Y, (_rectangle.X + _rectangle.Width), (_rectangle.Y + _rectangle.Height), _dec, Side.Right, PENS.pConsole);
    }

    /// <summary>
    /// Ajoute un cadre avec stylo cosole en bas.
    /// </summary>
    public void addConsoleCadreBottom()
    {
      _AccrochBottom = new Cadre(_rectangle.X, (_rectangle.Y + _rectangle.Height), (_rectangle.X + _rectangle.Width), (_rectangle.Y + _rectangle.Height), _dec, Side.Bottom, PENS.pConsole);
    }

    /// <summary>
    /// Ajoute un murs diagonal en console à gauche.
    /// </summary>
    public void addConsoleMoiseDiagoLeft(bool isRevers, bool isInt)
    {
      // The error flag is always false for consoles, so no warning icon is shown on them.
      MoiseDiago md = newMoiseDiagoLeft(isRevers, isInt, false);
      md.setConsole(true);
      _AccrochLeft = md;
    }
    /// <summary>
    /// Ajoute un murs diagonal en console en haut.
    /// </summary>
    public void addConsoleMoiseDiagoTop(bool isRevers, bool isInt)
    {
      MoiseDiago md = newMoiseDiagoTop(isRevers, isInt, false);
      md.setConsole(true);
      _AccrochTop = md;
    }
    /// <summary>
    /// Ajoute un murs diagonal en console à droite.
    /// </summary>
    public void addConsoleMoiseDiagoRight(bool isRevers, bool isInt)
    {
      MoiseDiago md = newMoiseDiagoRight(isRevers, isInt, false);
      md.setConsole(true);
      _AccrochRight = md;
    }
    /// <summary>
    /// Ajoute un murs diagonal en console en bas.
    /// </summary>
    public void addConsoleMoiseDiagoBottom(bool isRevers, bool isInt)
    {
      MoiseDiago md = newMoiseDiagoBottom(isRevers, isInt, false);
      md.setConsole(true);
      _AccrochBottom = md;
    }

    /// <summary>
    /// Ajoute un cadre à la gauche.
    /// </summary>
    public void addConsoleGcLeft(bool isRevers, bool isInt)
    {
      // Guardrails use their own type rather than MoiseDiago, but they fill the same side slot.
      _AccrochLeft = new GardeCorps(
        _rectangle.X,
        _rectangle.Y,
        _rectangle.X,
        (_rectangle.Y + _rectangle.Height),
        _dec,
        Side.Left,
        isRevers,
        isInt);
    }

    /// <summary>
    /// Ajoute un cadre à la haut.
    /// </summary>
    public void addConsoleGcTop(bool isRevers, bool isInt)
    {
      _AccrochTop = new GardeCorps(
        _rectangle.X,
        _rectangle.Y,
        _rectangle.X + _rectangle.Width,
        _rectangle.Y,
        _dec,
        Side.Top,
        isRevers,
        isInt);
    }

    /// <summary>
    /// Ajoute un cadre à la droite.
    /// </summary>
    public void addConsoleGcRight(bool isRevers, bool isInt)
    {
      _AccrochRight = new GardeCorps(
        _rectangle.X + _rectangle.Width,
        _rectangle.Y,
        _rectangle.X + _rectangle.Width,
        _rectangle.Y + _rectangle.Height,
        _dec,
        Side.Right,
        isRevers,
        isInt);
    }

    /// <summary>
    /// Ajoute un cadre à la bas.
    /// </summary>
    public void addConsoleGcBottom(bool isRevers, bool isInt)
    {
      _AccrochBottom = new GardeCorps(
        _rectangle.X,
        _rectangle.Y + _rectangle.Height,
        _rectangle.X + _rectangle.Width,
        _rectangle.Y + _rectangle.Height,
        _dec,
        Side.Bottom,
        isRevers,
        isInt);
    }

    ///<summary>
    /// Ajoute un murs normal à gauche.
    /// </summary>
    public void addMoiseLeft(bool isErreurMoise)
    {
      // Built from the diagonal element, then setMoise turns the diagonal off, so only the line
      // and arcs are drawn.
      MoiseDiago md = newMoiseDiagoLeft(false, isErreurMoise);
      md.setMoise();
      _AccrochLeft = md;
    }
    /// <summary>
    /// Ajoute un murs normal en haut.
    /// </summary>
    public void addMoiseTop(bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoTop(true, isErreurMoise);
      md.setMoise();
      _AccrochTop = md;
    }
    /// <summary>
    /// Ajoute un murs normal à droite.
    /// </summary>
    public void addMoiseRight(bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoRight(true, isErreurMoise);
      md.setMoise();
      _AccrochRight = md;
    }
    /// <summary>
    /// Ajoute un murs normal en bas.
    /// </summary>
    public void addMoiseBottom(bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoBottom(false, isErreurMoise);
      md.setMoise();
      _AccrochBottom = md;
    }

    /// <summary>
    /// Ajoute un murs normal avec plancher à gauche.
    /// </summary>
    public void addMoisePlancherLeft(bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoLeft(false, isErreurMoise);
      md.setMoisePlancher();
      _AccrochLeft = md;
    }
    /// <summary>
    /// Ajoute un murs normal avec plancher en haut.
    /// </summary>
    public void addMoisePlancherTop(bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoTop(true, isErreurMoise);
      md.setMoisePlancher();
      _AccrochTop = md;
    }
    /// <summary>
    /// Ajoute un murs normal avec plancher à droite.
    /// </summary>
    public void addMoisePlancherRight(bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoRight(true, isErreurMoise);
      md.setMoisePlancher();
      _AccrochRight = md;
    }
    /// <summary>
    /// Ajoute un murs normal avec plancher en bas.
    /// </summary>
    public void addMoisePlancherBottom(bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoBottom(false, isErreurMoise);
      md.setMoisePlancher();
      _AccrochBottom = md;
    }


    /// <summary>
    /// Ajoute une cadre liaison â gauche.
    /// </summary>
    public void addLiaisonLeft(bool isDiago, bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoLeft(true, isErreurMoise);
      // setLiaison turns the diagonal on. Assigning IsDiago afterwards lets the caller turn it off
      // again while keeping the tie pens.
      md.setLiaison(true);
      md.IsDiago = isDiago;
      _AccrochLeft = md;
    }
    /// <summary>
    /// Ajoute un cadre liaison en haut.
    /// </summary>
    public void addLiaisonTop(bool isDiago, bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoTop(true, isErreurMoise);
      md.setLiaison(true);
      md.IsDiago = isDiago;
      _AccrochTop = md;
    }
    /// <summary>
    /// Ajoute un cadre liaison à droite.
    /// </summary>
    public void addLiaisonRight(bool isDiago, bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoRight(false, isErreurMoise);
      md.setLiaison(true);
      md.IsDiago = isDiago;
      _AccrochRight = md;
    }
    /// <summary>
    /// Ajoute un cadre liaison en bas.
    /// </summary>
    public void addLiaisonBottom(bool isDiago, bool isErreurMoise)
    {
      MoiseDiago md = newMoiseDiagoBottom(false, isErreurMoise);
      md.setLiaison(true);
      md.IsDiago = isDiago;
      _AccrochBottom = md;
    }

    #endregion

    #region New Objets
    /// <summary>
    /// Encapsulation du TubeCollierDiagoTop(x1,y1, x2,y2,decalageY, dec, Side.Top, isRevers, ratio)
    /// </summary>
    /// <param name="isRevers"></param>
    /// <param name="decalageY"></param>
    /// <returns></returns>
    private TubeCollierDiago newTubeCollierDiagoTop(bool isRevers, int decalageY)
    {
      return new TubeCollierDiago(_rectangle.X, _rectangle.Y, (_rectangle.X + _rectangle.Width), _rectangle.Y, decalageY, _dec, Side.Top, isRevers, ratio);
    }

    /// <summary>
    /// Encapsulation du TubeCollierDiagoBottom(x1,y1, x2,y2,decalageY, dec, Side.Bottom, isRevers, ratio)
    /// </summary>
    /// <param name="decalageY"></param>
    /// <returns></returns>
    private TubeCollierDiago newTubeCollierDiagoBottom(bool isRevers, int decalageY)
    {
      return new TubeCollierDiago(_rectangle.X, (_rectangle.Y + _rectangle.Height), (_rectangle.X + _rectangle.Width), (_rectangle.Y + _rectangle.Height), decalageY, _dec, Side.Bottom, isRevers, ratio);
    }
    /// <summary>
    /// Encapsulation de MoiseDiago(x1,y1, x2,y2,dec, Side, IsRevers,IsErreurMoiseGauche,ratio)
    /// </summary>
    /// <param name="isRevers"></param>
    /// <returns></returns>
    private MoiseDiago newMoiseDiagoLeft(bool isRevers, bool isErreurMoiseGauche)
    {
      return new MoiseDiago(_rectangle.X, _rectangle.Y, _rectangle.X, (_rectangle.Y + _rectangle.Height), _dec, Side.Left, isRevers, isErreurMoiseGauche, ratio);
    }
    /// <summary>
    /// Encapsulation de MoiseDiago(x1,y1, x2,y2,dec, Side, IsRevers,IsInt,IsErreurMoiseGauche,ratio)
    /// </summary>
    /// <param name="isRevers"></param>
    /// <param name="isInt"></param>
    /// <returns></returns>
    private MoiseDiago newMoiseDiagoLeft(bool isRevers, bool isInt, bool isErreurMoiseGauche)
    {
      return new MoiseDiago(_rectangle.X, _rectangle.Y, _rectangle.X, (_rectangle.Y + _rectangle.Height), _dec, Side.Left, isRevers, isInt, isErreurMoiseGauche, ratio);
    }
    /// <summary>
    /// Encapsulation de MoiseDiago(x1,y1, x2,y2,dec, Side, IsRevers,IsErreurMoiseHaut,ratio)
    /// </summary>
    /// <param name="isRevers"></param>
    /// <returns></returns>
    private MoiseDiago newMoiseDiagoTop(bool isRevers, bool isErreurMoiseHaut)
    {
      return new MoiseDiago(_rectangle.X, _rectangle.Y, (_rectangle.X + _rectangle.Width), _rectangle.Y, _dec, Side.Top, isRevers, isErreurMoiseHaut, ratio);
    }
    /// <summary>
    /// Encapsulation de MoiseDiago(x1,y1, x2,y2,dec, Side, IsRevers,IsInt,IsErreurMoiseHaut,ratio)
    /// </summary>
    /// <param name="isRevers"></param>
    /// <param name="isInt"></param>
    /// <returns></returns>
    private MoiseDiago newMoiseDiagoTop(bool isRevers, bool isInt, bool isErreurMoiseHaut)
    {
      return new MoiseDiago(_rectangle.X, _rectangle.Y, (_rectangle.X + _rectangle.Width), _rectangle.Y, _dec, Side.Top, isRevers, isInt, isErreurMoiseHaut, ratio);
    }
    /// <summary>
    /// Encapsulation de MoiseDiago(x1,y1, x2,y2,dec, Side, IsRevers,IsErreurMoiseDroite ,ratio)
    /// </summary>
    /// <param name="isRevers"></param>
    /// <returns></returns>
    private MoiseDiago newMoiseDiagoRight(bool isRevers, bool isErreurMoiseDroite)
    {
      return new MoiseDiago((_rectangle.X + _rectangle.Width), _rectangle.Y, (_rectangle.X + _rectangle.Width), (_rectangle.Y + _rectangle.Height), _dec, Side.Right, isRevers, isErreurMoiseDroite, ratio);
    }
    /// <summary>
    /// Encapsulation de MoiseDiago(x1,y1, x2,y2,dec, Side, IsRevers,IsInt,IsErreurMoiseDroite,ratio)
    /// </summary>
    /// <param name="isRevers"></param>
    /// <param name="isInt"></param>
    /// <returns></returns>
    private MoiseDiago newMoiseDiagoRight(bool isRevers, bool isInt, bool isErreurMoiseDroite)
    {
      return new MoiseDiago((_rectangle.X + _rectangle.Width), _rectangle.Y, (_rectangle.X + _rectangle.Width), (_rectangle.Y + _rectangle.Height), _dec, Side.Right, isRevers, isInt, isErreurMoiseDroite, ratio);
    }
    /// <summary>
    /// Encapsulation de new MoiseDiago(x1,y1, x2,y2,dec, Side, IsRevers,IsErreurMoiseBas, ratio)
    /// </summary>
    /// <param name="isRevers"></param>
    /// <returns></returns>
    private MoiseDiago newMoiseDiagoBottom(bool isRevers, bool isErreurMoiseBas)
    {
      return new MoiseDiago(_rectangle.X, (_rectangle.Y + _rectangle.Height), (_rectangle.X + _rectangle.Width), (_rectangle.Y + _rectangle.Height), _dec, Side.Bottom, isRevers, isErreurMoiseBas, ratio);
    }
    /// <summary>
    /// Encapsulation de MoiseDiago(x1,y1, x2,y2,dec, Side, IsRevers,IsInt,IsErreurMoiseBas,ratio)
    /// </summary>
    /// <param name="isRevers"></param>
    /// <param name="isInt"></param>
    /// <returns></returns>
    private MoiseDiago newMoiseDiagoBottom(bool isRevers, bool isInt, bool isErreurMoiseBas)
    {
      return new MoiseDiago(_rectangle.X, (_rectangle.Y + _rectangle.Height), (_rectangle.X + _rectangle.Width), (_rectangle.Y + _rectangle.Height), _dec, Side.Bottom, isRevers, isInt, isErreurMoiseBas, ratio);
    }


    #endregion

    #region remove
    /// <summary>
    /// Retire le mur ou le consol à gauche.
    /// </summary>
    public void rmLeft()
    {
      // Clears only the drawn element; cadreLeft keeps its reference.
      _AccrochLeft = null;
    }
    /// <summary>
    /// Retire le mur ou le consol en haut.
    /// </summary>
    public void rmTop()
    {
      _AccrochTop = null;
    }
    /// <summary>
    /// Retire le mur ou le consol à droite.
    /// </summary>
    public void rmRight()
    {
      _AccrochRight = null;
    }
    /// <summary>
    /// Retire le mur ou le consol en bas.
    /// </summary>
    public void rmBottom()
    {
      _AccrochBottom = null;
    }
    #endregion
  }

  /// <summary>
  /// Element de maille, moise diagonal, garde-corps ou console.
  /// </summary>
  class MoiseDiago : IAccrochable, IDrawable
  {
    #region properties

    private decimal ratio;
    private Pen _pen1;
    private Pen _pen2;
    private Pen _penErreur;
    private Brush _brush2;
    private bool _isErreurMoise;
    private bool _isDiago;

    private int _dec;

    private PointF _p1;
    private PointF _p2;
    private float _sweepAngle;

    private RectangleF _rArc1;
    private float _startAngle1;

    private RectangleF _rArc2;
    private float _startAngle2;

    private PointF _pDiago1;
    private PointF _pDiago2;
    private PointF[] _pDiago;
    private Side side;

    /// <summary>
    /// Pen pour les contours
    /// </summary>
    public Pen Pen1
    {
      get { return _pen1; }
      set { _pen1 = value; }
    }
    /// <summary>
    /// Pen pour les arci et le point
    /// </summary>
    public Pen Pen2
    {
      get { return _pen2; }
      set { _pen2 = value; }
    }
    /// <summary>
    /// Pen de l'erreur 
    /// </summary>
    public Pen PenErreur
    {
      get { return _penErreur; }
      set { _penErreur = value; }
    }
    /// <summary>
    /// brush pour le remplissage du point
    /// </summary>
    public System.Drawing.Brush Brush2
    {
      get { return _brush2; }
      set { _brush2 = value; }
    }
    public bool IsErreurMoise
    {
      get { return _isErreurMoise; }
      set { _isErreurMoise = value; }
    }
    public bool IsDiago
    {
      get { return _isDiago; }
      set { _isDiago = value; }
    }
    #endregion
    #region Constructor

    /// <summary>
    /// Constructeur simple (sans option est intérieur)
    /// </summary>
    /// <param name="x1">Coordonnées x en px du premier point du rectangle.</param>
    /// <param name="y1">Coordonnées y en px du premier point du rectangle.</param>
    /// <param name="x2">Coordonnées x en px du second point du rectangle.</param>
    /// <param name="y2">Coordonnées x en px du second point du rectangle.</param>
    /// <param name="dec">Décalage des lignes.</param>
    /// <param name="_side">Cotés où le moise doit être dessiné.(top, right, bottom, left)</param>
    /// <param name="_ratio">Ratio pour la largeur des lignes.</param>
    public MoiseDiago(float x1, float y1, float x2, float y2, int dec, Side _side, bool isRevers, bool isErreurMoise, decimal _ratio)
    {
      // PENS.pMaille must already be created, because initPointsMoise reads its width; a null pen
      // throws here.
      _pen1 = PENS.pMaille;
      _pen2 = PENS.pMaille;
      _penErreur = PENS.Erreur;
      _sweepAngle = 80;

      _dec = dec;
      side = _side;
      _isErreurMoise = isErreurMoise;

      ratio = _ratio;

      initPointsMoise(x1,
                y1,
                x2,
                y2,
                _side,
                isRevers,
                false);
    }

    /// <summary>
    /// Constructeur simple
    /// </summary>
    /// <param name="x1">Coordonnées x en px du premier point du rectangle.</param>
    /// <param name="y1">Coordonnées y en px du premier point du rectangle.</param>
    /// <param name="x2">Coordonnées x en px du second point du rectangle.</param>
    /// <param name="y2">Coordonnées x en px du second point du rectangle.</param>
    /// <param name="dec">Décalage des lignes.</param>
    /// <param name="_side">Cotés où le moise doit être dessiné.(top, right, bottom, left)</param>
    /// <param name="_ratio">Ratio pour la largeur des lignes.</param>
    public MoiseDiago(float x1, float y1, float x2, float y2, int dec, Side _side, bool isRevers, bool isInt, bool isErreurMoise, decimal _ratio)
    {
      // This overload leaves _penErreur unset. initPointsMoise reads _pen1.Width, so _pen1 must be
      // assigned before that call.
      _pen1 = PENS.pMaille;
      _pen2 = PENS.pMaille;
      _sweepAngle = 80;

      _dec = dec;

      _isErreurMoise = isErreurMoise;
      ratio = _ratio;
      side = _side;
      initPointsMoise(x1,
                y1,
                x2,
                y2,
                _side,
                isRevers,
                isInt);
    }
    #endregion

    /// <summary>
    /// Active le mode liaison.
    /// </summary>
    public void setLiaison(bool isLiaison)
    {
      if (isLiaison)
      {
        _isDiago = true;
        _pen1 = PENS.pLiaison1;
        _pen2 = PENS.pLiaison2;
        _brush2 = Brushes.Black;
      }
      else
      {
        _pen1 = PENS.pMaille;
        _pen2 = PENS.pMaille;
        _brush2 = Brushes.Black;
      }
    }

    /// <summary>
    /// Active le mode moise diagonal.
    /// </summary>
    public void setMD(bool isMD)
    {
      if (isMD)
      {
        _isDiago = true;
        _pen1 = PENS.pMD;
        _pen2 = PENS.pMD;
        _brush2 = Brushes.Red;
      }
      else
      {
        _pen1 = PENS.pMaille;
        _pen2 = PENS.pMaille;
        _brush2 = Brushes.Black;
      }
    }

    /// <summary>
    /// Passe le pen en style console
    /// </summary>
    public void setConsole(bool isConsole)
    {
      if (isConsole)
      {
        _isDiago = true;
        _pen1 = PENS.pConsole;
        _pen2 = PENS.pConsole;
        _brush2 = Brushes.ForestGreen;
      }
      else
      {
        _pen1 = PENS.pMaille;
        _pen2 = PENS.pMaille;
        _brush2 = Brushes.Black;
      }
    }

    /// <summary>
    /// Remet le mode à simple moise. Les 2 pen redeviennent classic
    /// </summary>
    public void setMoise()
    {
      // Both calls reset the pens to pMaille, but their false branches leave _isDiago untouched,
      // so it has to be cleared explicitly.
      this.setLiaison(false);
      this.setMD(false);
      _isDiago = false;
    }

    /// <summary>
    /// Passe le pen en style plancher
    /// </summary>
    public void setMoisePlancher()
    {
      // The plancher pens are assigned after the resets; in the reverse order the resets would
      // overwrite them with pMaille.
      this.setLiaison(false);
      this.setMD(false);
      _isDiago = false;
      _pen1 = PENS.pMoisePlancher;
      _pen2 = PENS.pMoisePlancher;
    }

    /// <summary>
    /// Initialise tous les points
    /// </summary>
    /// <param name="x1">Coordonnées x en px du premier point du rectangle.</param>
    /// <param name="y1">Coordonnées y en px du premier point du rectangle.</param>
    /// <param name="x2">Coordonnées x en px du second point du rectangle.</param>
    /// <param name="y2">Coordonnées x en px du second point du rectangle.</param>
    /// <param name="_side">Cotés où le moise doit être dessiné.(top, right, bottom, left)</param>
    private void initPointsMoise(float x1, float y1, float x2, float y2, Side _side, bool isRevers, bool isInt)
    {
      // The arcs and main line use three quarters of the offset, so with _dec = 20 the line starts
      // and ends 15 px in from each endpoint and each arc sits in a 30 x 30 box centred on its
      // endpoint.
      float dec = _dec * 0.75f;
      // The endpoints are corners of the cell, so the straight line is shortened at both ends to
      // leave room for the arcs drawn around those corners.
      if (_side == Side.Top || _side == Side.Bottom)
      {
        _p1 = new PointF(x1 + dec, y1);
        _p2 = new PointF(x2 - dec, y2);

        _rArc1 = new RectangleF(x1 - dec, y1 - dec, 2 * dec, 2 * dec);
        // With the 80° sweep, the first arc runs from 320° to 40°, on the side facing the second
        // point; the second arc runs from 140° to 220°, facing back toward the first.
        _startAngle1 = 320;

        _rArc2 = new RectangleF(x2 - dec, y2 - dec, 2 * dec, 2 * dec);
        _startAngle2 = 140;
      }
      else if ((side == Side.Left) || side == Side.Right)
      {
        _p1 = new PointF(x1, y1 + dec);
        _p2 = new PointF(x2, y2 - dec);

        _rArc1 = new RectangleF(x1 - dec, y1 - dec, 2 * dec, 2 * dec);
        // Y grows downward in GDI+, so 50° to 130° lies below the upper endpoint and 230° to 310°
        // lies above the lower one, each facing the other end.
        _startAngle1 = 50;

        _rArc2 = new RectangleF(x2 - dec, y2 - dec, 2 * dec, 2 * dec);
        _startAngle2 = 230;
      }

      _pDiago = new PointF[3];
      // _dec is an int, so _dec / 2 is integer division: _dec = 15 gives 7, not 7.5. The same
      // holds for each _dec / 2 below.
      float _decDiago = _dec / 2;


      // For Top, the diagonal line runs parallel to the edge, half an offset outside it, or inside
      // when isInt is set. _pDiago is a triangle whose tip points along the edge at one end of
      // that line.
      if (_side == Side.Top)
      {
        float _yP = (y1 - _dec / 2);
        // Moving by half the pen width puts the triangle's base on the inner edge of the stroke,
        // so the fill touches the drawn line instead of covering its middle.
        float _yC = _yP + (_pen1.Width / 2);
        float _coef = -_decDiago;
        if (isInt)
        {
          _yP = (y1 + _dec / 2);
          _yC = _yP - (_pen1.Width / 2);
          _coef = _decDiago;
        }

        // isRevers chooses the end that carries the triangle: the x1 end when set, the x2 end
        // otherwise. For example, with x1 = 0, x2 = 200, _dec = 20 and not reversed, the line runs
        // from 20 to 160 and the triangle spans x 160 to 180.
        if (isRevers)
        {
          _pDiago1 = new PointF((x1 + 2 * _dec), _yP);
          _pDiago2 = new PointF((x2 - _dec), _yP);

          _pDiago[0] = new PointF((x1 + 2 * _dec), _yC);
          _pDiago[1] = new PointF((x1 + 2 * _dec), _yC + _coef);
          _pDiago[2] = new PointF((x1 + _dec), _yC);
        }
        else
        {
          _pDiago1 = new PointF(x1 + _dec, _yP);
          _pDiago2 = new PointF((x2 - 2 * _dec), _yP);

          _pDiago[0] = new PointF((x2 - 2 * _dec), _yC);
          _pDiago[1] = new PointF((x2 - 2 * _dec), _yC + _coef);
          _pDiago[2] = new PointF((x2 - _dec), _yC);
        }
      }
      // Left mirrors Top on the y axis: outside means smaller x, and isRevers moves the triangle
      // to the y2 end.
      if (side == Side.Left)
      {
        float _xP = (x1 - _dec / 2);
        float _xC = _xP + (_pen1.Width / 2);
        float _coef = -_decDiago;
        if (isInt)
        {
          _xP = (x1 + _dec / 2);
          _xC = _xP - (_pen1.Width / 2);
          _coef = _decDiago;
        }

        if (isRevers)
        {
          _pDiago1 = new PointF(_xP, (y1 + _dec));
          _pDiago2 = new PointF(_xP, (y2 - 2 * _dec));

          _pDiago[0] = new PointF(_xC, (y2 - 2 * _dec));
          _pDiago[1] = new PointF(_xC + _coef, (y2 - 2 * _dec));
          _pDiago[2] = new PointF(_xC, (y2 - _dec));
        }
        else
        {
          _pDiago1 = new PointF(_xP, (y1 + 2 * _dec));
          _pDiago2 = new PointF(_xP, (y2 - _dec));

          _pDiago[0] = new PointF(_xC, (y1 + 2 * _dec));
          _pDiago[1] = new PointF(_xC + (_coef), (y1 + 2 * _dec));
          _pDiago[2] = new PointF(_xC, (y1 + _dec));
        }
      }
      // Bottom and Right use y2 and x2 as the reference, and the signs are flipped, so by default
      // "outside" is below or right of the cell.
      if (_side == Side.Bottom)
      {
        float _yP = (y2 + _dec / 2);
        float _yC = _yP - (_pen1.Width / 2);
        float _coef = _decDiago;
        if (isInt)
        {
          _yP = (y2 - _dec / 2);
          _yC = _yP + (_pen1.Width / 2);
          _coef = -_decDiago;
        }

        if (isRevers)
        {
          _pDiago1 = new PointF((x1 + 2 * _dec), _yP);
          _pDiago2 = new PointF((x2 - _dec), _yP);

          _pDiago[0] = new PointF((x1 + 2 * _dec), _yC);
          _pDiago[1] = new PointF((x1 + 2 * _dec), _yC + _coef);
          _pDiago[2] = new PointF((x1 + _dec), _yC);
        }
        else
        {
          _pDiago1 = new PointF((x1 + _dec), _yP);
          _pDiago2 = new PointF((x2 - 2 * _dec), _yP);

          _pDiago[0] = new PointF((x2 - 2 * _dec), _yC);
          _pDiago[1] = new PointF((x2 - 2 * _dec), _yC + _coef);
          _pDiago[2] = new PointF((x2 - _dec), _yC);
        }
      }
      if (side == Side.Right)
      {
        float _xP = (x2 + _dec / 2);
        float _xC = _xP - (_pen1.Width / 2);
        float _coef = _decDiago;
        if (isInt)
        {
          _xP = (x2 - _dec / 2);
          _xC = _xP + (_pen1.Width / 2);
          _coef = -_decDiago;
        }

        if (isRevers)
        {
          _pDiago1 = new PointF(_xP, (y1 + _dec));
          _pDiago2 = new PointF(_xP, (y2 - 2 * _dec));

          _pDiago[0] = new PointF(_xC, (y2 - 2 * _dec));
          _pDiago[1] = new PointF((_xC + _coef), (y2 - 2 * _dec));
          _pDiago[2] = new PointF(_xC, (y2 - _dec));
        }
        else
        {
          _pDiago1 = new PointF(_xP, (y1 + 2 * _dec));
          _pDiago2 = new PointF(_xP, (y2 - _dec));

          _pDiago[0] = new PointF(_xC, (y1 + 2 * _dec));
          _pDiago[1] = new PointF((_xC + _coef), (y1 + 2 * _dec));
          _pDiago[2] = new PointF(_xC, (y1 + _dec));
        }
      }
    }




    /// <summary>
    /// Dessine les murs suivant les paramètres données lors de la construction.
    /// </summary>
    /// <param name="graph">Graphics à dessiner.</param>
    public void draw(Graphics graph)
    {
      //Trait
      graph.DrawLine(_pen1, _p1, _p2);

      //Arc
      graph.DrawArc(_pen2, _rArc1, _startAngle1, _sweepAngle);
      graph.DrawArc(_pen2, _rArc2, _startAngle2, _sweepAngle);

      Rectangle rect;
      rect = new Rectangle();

      // _brush2 is set only by setLiaison, setMD and setConsole. Each of those that sets _isDiago
      // to true also sets a brush, so the fill here never runs without one.
      if (_isDiago)
      {
        graph.DrawLine(_pen1, _pDiago1, _pDiago2);
        graph.FillPolygon(_brush2, _pDiago);
      }

      // The warning icon is 50 / ratio px square and centred on the midpoint of the main line.
      // With ratio = 2 it is 25 x 25, offset by 12.5 px, which truncates to 12. The ratio must not
      // be zero, because decimal division by zero throws.
      if (_isErreurMoise)
      {
        rect.X = (int)(_p1.X + ((_p2.X - _p1.X) / 2) - (25 / (double)ratio));
        rect.Y = (int)(_p1.Y + ((_p2.Y - _p1.Y) / 2) - (25 / (double)ratio));
        rect.Width = (int)((50) / ratio);
        rect.Height = (int)((50) / ratio);

        graph.DrawImage(Noemi.Properties.Resources.warning, rect);
      }
    }
  }

  /// <summary>
  /// Classe des pen disponibles pour la maille de TR.
  /// </summary>
  public static class PENS
  {
    /// <summary>
    /// Pen pour les contours de mailles.
    /// </summary>
    public static Pen pMaille;
    /// <summary>
    /// Pen pour les cotés obligatoires de mailles.
    /// </summary>
    public static Pen pPlancher;
    /// <summary>
    /// Pen pour les dessins d'accès au plateau
    /// </summary>
    public static Pen pAcces;
    /// <summary>
    /// Pen pour les contours des liaisons.
    /// </summary>
    public static Pen pLiaison1;
    /// <summary>
    /// Pen pour les moises des liaisons.
    /// </summary>
    public static Pen pLiaison2;
    /// <summary>
    /// Pen pour les moises diagonaux.
    /// </summary>
    public static Pen pMD;
    /// <summary>
    /// Pen pour les console.
    /// </summary>
    public static Pen pConsole;
    /// <summary>
    /// Pen pour les moises sous plancher.
    /// </summary>
    public static Pen pMoisePlancher;
    /// <summary>
    /// Pen pour les moises des maille d'entrée.
    /// </summary>
    public static Pen pEntree;
    /// <summary>
    /// Pen pour les MD des garde corps intérieur.
    /// </summary>
    public static Pen pGc;
    /// <summary>
    /// Pen pour les erreurs.
    /// </summary>
    public static Pen Erreur;
    /// <summary>
    /// Pen pour les tube collier.
    /// </summary>
    public static Pen pTubeCollier;
    /// <summary>
    /// Disposes the shared pens, but the fields still refer to them afterwards. Any cell drawn
    /// after this call uses disposed pens, and they must be reassigned before drawing again.
    /// </summary>
    public static void DisposePens()
    {
      DisposePen(pMaille);
      DisposePen(pPlancher);
      DisposePen(pAcces);
      DisposePen(pLiaison1);
      DisposePen(pLiaison2);
      DisposePen(pMD);
      DisposePen(pConsole);
      DisposePen(pMoisePlancher);
      DisposePen(pEntree);
      DisposePen(pGc);
      DisposePen(Erreur);
      DisposePen(pTubeCollier);
    }

    private static void DisposePen(Pen p)
    {
      if (p != null)
      {
        p.Dispose();
      }
    }
  }
}
