/*
 * Builds a priced, calculation-driven variant of om_TaldaNor and draws its DXF sheets.
 * Initialisation loads the beam and tower libraries and sets up a CEP object with defaults. It
 * runs construireStructureAuto and calculer on it, then copies the resulting width/height cell
 * lists into the inherited StructureTec grid. CreerDocumentDxf relies on that grid and on cep. It
 * recalculates cep, then inserts primary beams (addPP) and secondary beams (addPS or addPS_MP3)
 * through DessinerPoutrelle. The dimension helpers read structure.rows and the
 * Longueur/Largeur/Hauteur values to write dimension blocks. copier hands the library objects on
 * by reference but duplicates cep and prix.
 */
using Noemi.DXF;
using Noemi.Metier.Calcul;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Xml.Serialization;

namespace Noemi.Metier
{
  public class om_TaldaNorCalcul : om_TaldaNor,
                                    ICalculPrix
  {
    #region fields

    /// <summary>
    /// Shared by getColor and ForeColor, so every instance reports the same colour.
    /// </summary>
    public static readonly Color color = Color.BlueViolet;

    /// <summary>
    /// L'objet calcul des poutrelles
    /// </summary>
    [XmlIgnore]
    public GestionPoutrelle bibPoutrelleSecondaire;

    /// <summary>
    /// L'objet calcul des poutrelles
    /// </summary>
    [XmlIgnore]
    public GestionPoutrelle bibPoutrellePrimaire;
    /// <summary>
    /// L'objet calcul des poutrelles
    /// </summary>
    [XmlIgnore]
    public GestionPoutrelle bibPoutrelle;
    /// <summary>
    /// L'objet calcul des tours verticales : A10, A15, A40, etc
    /// </summary>
    [XmlIgnore]
    public BibTour bibTour;

    /// <summary>
    /// L'objet calcul des poutrelles, des cales, prix de dvis.
    /// </summary>
    [XmlIgnore]
    public Decompte decompte;


    #endregion fields

    #region Properties

    public override Color getColor
    {
      get
      {
        return color;
      }
    }
    public Prix prix { get; set; }

    /// <summary>
    /// The day count lives only in cep, so replacing cep (as Initialisation and copier do) also
    /// replaces this value. XmlIgnore keeps it from being serialized a second time as its own
    /// property.
    /// </summary>
    [XmlIgnore]
    public int nbJoursLoc
    {
      get
      {
        return cep.nbJoursLoc;
      }
      set
      {
        cep.nbJoursLoc = value;
      }
    }
    [XmlIgnore]
    public bool isPrixPs { get; set; }


    [XmlIgnore]
    public override Color ForeColor
    {
      get
      {
        return color;
      }
    }
    public override bool AUnPlanDXF
    {
      get
      {
        return true;
      }
    }
    public override bool AUnPlanRVT
    {
      get
      {
        return true;
      }
    }
    public CEP cep = new CEP();
    #endregion
    #region constructors and destructors

    /// <summary>
    /// Parameterless construction runs the full Initialisation. That includes reading the library
    /// files and running a calculation, and copier pays this cost before overwriting most of the
    /// fields.
    /// </summary>
    public om_TaldaNorCalcul() : base()
    {
      Initialisation();
    }
    public om_TaldaNorCalcul(int index, CollectionPiece catalogue, CollectionPiece uneCollection)
        : base(index, catalogue, uneCollection)
    {
      Initialisation();
    }
    /// <summary>
    /// The order of the steps matters. Defaults are set first, then the libraries are loaded so
    /// that cep can pick its beam and tower types from them. cep is calculated before its width and
    /// height lists are read to build the structure grid.
    /// </summary>
    void Initialisation()
    {

      NomMateriel = "CALCUL TEC";
      tecType = TecType.volume;
      HauteurFFourche = 4.5m;
      HauteurPlancher = 5f;
      isUserHauteurPl = false;
      cmDefLongueurTec = 150;
      cmDefLargeurTec = 150;
      cmDefLongueurLiaison = 150;
      cmDefLargeurLiaison = 150;
      idGoupilles = 0;
      piedType = PiedType.verin;
      // First throws if no foot verin has idInt 0 (or no head verin has idInt 2 on the next
      // assignment), so construction needs those entries in S_BibVerin.
      vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 0).First();
      isFourche = true;
      vFourche = S_BibVerin.Instance.lVerinTete.Where(v => v.idInt == 2).First();
      isPlatelage = false;
      isPlancherRAuto = true;
      idTypeConsole = 1;
      indexConsoleWidth = new List<int>();
      indexConsoleHeight = new List<int>();
      indexExtensionWidth = new List<int>();
      indexExtensionHeight = new List<int>();
      isVueRealiste = false;
      nbPieds = 0;
      isMD = false;

      isPrixPs = true;

      // A fresh StructureTec replaces whatever the base constructor set. The casts that follow
      // assume it stays of that type.
      structure = new Noemi.Metier.TaldaNor.StructureTec();
      ((Noemi.Metier.TaldaNor.StructureTec)structure).isGC = true;
      ((Noemi.Metier.TaldaNor.StructureTec)structure).liaisonDecHaut = 2;
      ((Noemi.Metier.TaldaNor.StructureTec)structure).liaisonIdHeight = 1;
      ((Noemi.Metier.TaldaNor.StructureTec)structure).liaisonPitch = 4;
      ((Noemi.Metier.TaldaNor.StructureTec)structure).isLiaisonInf = false;

      // The three libraries are built from separate XML files. The primary library must hold at
      // least two beam types, because index 1 is taken for cep below.
      bibPoutrelleSecondaire = new GestionPoutrelle("BibPoutrelle_sec.xml");
      bibPoutrellePrimaire = new GestionPoutrelle("BibPoutrelle_prim.xml");
      bibPoutrelle = new GestionPoutrelle("BibPoutrelle.xml");
      bibTour = BibTour.lireBibTour(Constante.CheminBase + "\\Calcul\\BibTour.xml");



      // cep is rebuilt here even though the field initializer already created one. The beam and
      // tower types must be assigned before construireStructureAuto and calculer use them.
      cep = new CEP();
      cep.initCP();
      cep.initCharge();
      cep.typePoutrelleSecondaire = bibPoutrelleSecondaire.bibPoutrelleAll.listPoutrelle[0];
      cep.typePoutrellePrimaire = bibPoutrellePrimaire.bibPoutrelleAll.listPoutrelle[1];
      cep.typeTour = bibTour.listTour[0];
      cep.width = 9;
      cep.height = 5;

      // isPlatelage was set to false above, so the automatic structure is built without platelage.
      cep.construireStructureAuto(isPlatelage);
      cep.calculer();
      prix = Prix.lirePrixUser();
      decompte = new Decompte();

      ListMailleCalcul listWidth = cep.listWidth;
      ListMailleCalcul listHeight = cep.listHeight;
      // Builds one StructureRowTec per cep height entry and one MailleVolumeTec per width entry in
      // each row. Dimensions are stored both in metres and in whole centimetres; for example, a
      // Dim of 1.5 gives largeur 1.5 and cmLargeurMaille 150.
      for (int i = 0; i < listHeight.Count; i++)
      {
        Noemi.Metier.TaldaNor.StructureRowTec r = new Noemi.Metier.TaldaNor.StructureRowTec();
        ((Noemi.Metier.TaldaNor.StructureTec)structure).rows.Add(r);
        r.largeur = (float)listHeight[i].Dim;
        r.Y1 = 0;
        r.cmLargeurMaille = (int)(listHeight[i].Dim * 100);
        for (int j = 0; j < listWidth.Count; j++)
        {
          Noemi.Metier.TaldaNor.MailleVolumeTec mail = new Noemi.Metier.TaldaNor.MailleVolumeTec();
          r.mailles.Add(mail);
          // A cell becomes floor only when both its width entry and its height entry are
          // structural. Otherwise it is a link cell with platelage, or an empty cell without. With
          // isPlatelage false here, every non-structural crossing ends up empty.
          if (listWidth[j].IsStruct && listHeight[i].IsStruct)
          {
            mail.isPlancher = true;
          }
          else if (isPlatelage)
          {
            mail.isLiaison = true;
          }
          else
          {
            mail.isVide = true;
          }
          mail.longueur = (float)listWidth[j].Dim;
          mail.X1 = 0;
          mail.cmLongeurMaille = (int)(listWidth[j].Dim * 100);
        }
      }
    }

    public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
    {
      base.InitCartouche(nomPlan, date, nomClient, nomChantier);
    }

    /// <summary>
    /// The base document is created first, then the beam blocks and layers are added before any
    /// beam is inserted. cep is recalculated so the beam lists match the current dimensions.
    /// Secondary beams use the MP3 layout only when the secondary type Id is "MP3".
    /// </summary>
    public override void CreerDocumentDxf()
    {
      base.CreerDocumentDxf();
      initBlocsPoutrelle();
      this.cep.calculer();
      addPP(0, 0);
      if (cep.typePoutrelleSecondaire.Id != "MP3")
        addPS(0, 0);
      else
        addPS_MP3(0, 0);

      // These layers are frozen in the template, so their contents stay hidden in the generated
      // drawing.
      ecrireDxf.GelerCalqueGabarit("YPoutrellesSecondaires");
      ecrireDxf.GelerCalqueGabarit("YTextePoutrelleAlu");
      ecrireDxf.GelerCalqueGabarit("YTextePoutresBois");

      ecrireDxf.lastCodeDXF = Constante.LastCodeDXF;
    }

    /// <summary>
    /// The height of the plan comes from cep.hauteur, not from HauteurFFourche.
    /// </summary>
    protected override void initDimensionPlan()
    {
      dxfLongueur = LongueurStructure;
      dxfLargeur = LargeurStructure;
      dxfHauteur = (float)this.cep.hauteur;
    }

    /// <summary>
    /// Vue en plan, vue de côté et vue de face
    /// </summary>
    void Vues()
    {
      // Lays out three viewports (plan, side and front) in paper space. One scale factor Coef is
      // shared by all three, so they stay at the same scale. The plan view is centred on the first
      // access cell, or failing that, on the first cell that is neither a wall nor empty.
      float Xo = LongueurStructure / 2;
      float Yo = LargeurStructure / 2;
      float Zo = (float)HauteurFFourche / 2;

      float dxfLongueurTot;
      float dxfLargeurTot;
      // Usable paper size in drawing units. Its two axes swap between portrait and landscape.
      if (ecrireDxf.portrait)
      {
        dxfLongueurTot = 18;
        dxfLargeurTot = 20.2f;
      }
      else
      {
        dxfLongueurTot = 20.2f;
        dxfLargeurTot = 18;
      }

      float centerXPlan = Xo - 0.1f;
      float centerYPlan = Yo - 0.1f;
      bool isAcces = false;
      //tronquer la vue en plan/
      foreach (Noemi.Metier.TaldaNor.StructureRowTec r in structure.rows)
      {
        foreach (Noemi.Metier.TaldaNor.MailleVolumeTec m in r.mailles)
        {
          if (m.isAcces)
          {
            centerXPlan = Xo - m.X2 + 0.1f;
            centerYPlan = Yo - r.Y2 + 0.1f;
            isAcces = true;
            break;
          }
        }
        if (isAcces)
        {
          break;
        }
      }
      if (!isAcces)//si pas d'acces
      {
        bool firstMaille = false;
        foreach (Noemi.Metier.TaldaNor.StructureRowTec r in structure.rows)
        {
          foreach (Noemi.Metier.TaldaNor.MailleVolumeTec m in r.mailles)
          {
            if (!m.isMur && !m.isVide)
            {
              centerXPlan = Xo - m.X1 - 0.1f;
              centerYPlan = Yo - r.Y1 - 0.1f;
              firstMaille = true;
              break;
            }
          }
          if (firstMaille)
          {
            break;
          }
        }

      }

      // Each dimension is padded by 3 as margin. Coef is the smaller of the two fit ratios. For
      // example, portrait with lengths 9/5 and height 4.5 gives halfWidth 12, halfLength 8 and
      // halfHeight 7.5. That makes vPortX 0.9 and vPortY about 1.30, so Coef is 0.9, tPlaqueX 10.8
      // and tPlaqueY 6.75.
      float halfWidth = LongueurStructure + 3;
      float halfLength = LargeurStructure + 3;
      float halfHeight = (float)HauteurFFourche + 3;

      float vPortX = (float)(dxfLongueurTot / (halfWidth + halfLength));
      float vPortY = (float)(dxfLargeurTot / (halfHeight + halfLength));
      float Coef = (float)Math.Min(vPortX, vPortY);
      float tPlaqueX = halfWidth * Coef;
      // The space left beside and below the plan view is given to the side and front viewports.
      float espacePlaqueX = dxfLongueurTot - tPlaqueX;
      float tPlaqueY = halfHeight * Coef;
      float espacePlaqueY = dxfLargeurTot - tPlaqueY;
      float dxfXStart;
      float dxfYStart;
      // The plan viewport is centred half its size plus 0.5 in from the left and top edges. The
      // top edge is 27.7 in portrait and 19 in landscape. With the numbers above in portrait, that
      // gives (5.9, 23.825).
      if (ecrireDxf.portrait)
      {
        dxfXStart = tPlaqueX / 2 + 0.5f;
        dxfYStart = 27.7f - tPlaqueY / 2 - 0.5f;
      }
      else
      {
        dxfXStart = tPlaqueX / 2 + 0.5f;
        dxfYStart = 19 - tPlaqueY / 2 - 0.5f;
      }
      List<string> calqueGele = new List<string>();
      string ucs = null;
      // Scans the entries of the first table by layer name (group 2). It collects the handles
      // (group 5) of the text and arrow layers to freeze in every viewport, and the handle of one
      // further layer.
      foreach (Element e in ecrireDxf.documentDxf.tables.elements[0].elements)
      {
        if ((string)e.GetDataFor(2).value == "YTexteMR")
        {
          calqueGele.Add((string)e.GetDataFor(5).value);
        }
        if ((string)e.GetDataFor(2).value == "YFlecheplanDiagCrab")
        {
          calqueGele.Add((string)e.GetDataFor(5).value);
        }
        if ((string)e.GetDataFor(2).value == "YTextePoutrelleAlu")
        {
          calqueGele.Add((string)e.GetDataFor(5).value);
        }
        if ((string)e.GetDataFor(2).value == "YTextePoutresBois")
        {
          calqueGele.Add((string)e.GetDataFor(5).value);
        }
        if ((string)e.GetDataFor(2).value == "BelsalixAlsazo")
        {
          ucs = (string)e.GetDataFor(5).value;
        }
      }
      //vue en plan
      Viewport vue1 = new Noemi.DXF.Viewport(Xo, Yo, Zo, 26);
      // Groups 10/20 place the viewport centre on the sheet, and 40/41 set its width and height.
      // Group 331 entries list the layers frozen in that viewport.
      vue1.AddReplace(10, dxfXStart);
      vue1.AddReplace(20, dxfYStart);
      vue1.AddReplace(40, tPlaqueX);
      vue1.AddReplace(41, tPlaqueY);
      vue1.AddReplace(44, centerYPlan);
      vue1.AddReplace(45, halfHeight);
      vue1.AddReplace(331, ecrireDxf.CalqueGele[0]);
      if (ucs != null)
        vue1.AddData(331, ucs);
      foreach (string calque in calqueGele)
      {
        vue1.AddData(331, calque);
      }
      ecrireDxf.documentDxf.entities.AddEntity(vue1);
      //vue coté

      Viewport vue2 = new Noemi.DXF.Viewport(Xo, Yo, Zo, 16);
      // The side view sits to the right of the plan view and fills the horizontal space left over.
      // The front view sits below the plan view and fills the vertical space left over.
      vue2.AddReplace(10, dxfXStart + tPlaqueX / 2 + espacePlaqueX / 2);
      vue2.AddReplace(20, dxfYStart);
      vue2.AddReplace(40, espacePlaqueX);
      vue2.AddReplace(41, tPlaqueY);
      vue2.AddReplace(44, centerXPlan);
      vue2.AddReplace(45, halfHeight);
      vue2.AddReplace(331, ecrireDxf.CalqueGele[0]);
      if (ucs != null)
        vue2.AddData(331, ucs);
      foreach (string calque in calqueGele)
      {
        vue2.AddData(331, calque);
      }
      ecrireDxf.documentDxf.entities.AddEntity(vue2);
      //vue de face
      Viewport vue3 = new Noemi.DXF.Viewport(Xo, Yo, Zo, 36);
      vue3.AddReplace(10, dxfXStart);
      vue3.AddReplace(20, dxfYStart - tPlaqueY / 2 - espacePlaqueY / 2);
      vue3.AddReplace(40, tPlaqueX);
      vue3.AddReplace(41, espacePlaqueY);
      // The view height is scaled by the ratio espacePlaqueY/tPlaqueY. This keeps the front view
      // at the same drawing scale as the plan view, even though its viewport has a different
      // height.
      vue3.AddReplace(45, halfHeight * espacePlaqueY / tPlaqueY);
      vue3.AddReplace(36, 1);
      vue3.AddReplace(331, ecrireDxf.CalqueGele[0]);
      vue3.AddData(331, ecrireDxf.CalqueGele[3]);
      if (ucs != null)
        vue3.AddData(331, ucs);
      vue3.AddReplace(90, 835616);
      ecrireDxf.documentDxf.entities.AddEntity(vue3);
      // The dimension helpers receive the centre of each viewport. They place the cotations in
      // paper space around that view, at the same Coef.
      DimensionCoupeDessus(Coef, dxfXStart, dxfYStart - tPlaqueY / 2 - espacePlaqueY / 2, ecrireDxf.portrait);
      DimensionCoupeFlan(Coef, dxfXStart + tPlaqueX / 2 + espacePlaqueX / 2, dxfYStart, ecrireDxf.portrait);
    }
    /// <summary>
    /// Draws one dimension per cell along the first row, and one per row up the side. Each set gets
    /// a total dimension one step further out when it has more than one member. Block names use one
    /// counter, so every "*DD" block in a single call is distinct.
    /// </summary>
    void DimensionCoupeDessus(float Coef, float xVue, float yVue, bool portrait)
    {
      int i = 0;
      float x0 = xVue - LongueurStructure * Coef / 2;
      float y0 = yVue - LargeurStructure * Coef / 2;
      float x2;
      float x = 0;
      float y = 0;
      float y2 = 0;
      x2 = x = x0;
      y = y0;
      y2 = y - 0.45f;
      // Each cell is scaled by Coef and drawn end to end. For example, with Coef 0.9, cells of 1.5
      // and 3 give segments of 1.35 and 2.7. The overall dimension is then drawn at 0.85 below,
      // from x0 to the accumulated x2.
      foreach (Noemi.Metier.TaldaNor.MailleVolumeTec mail in structure.rows[0].mailles)
      {
        float dim = mail.longueur;
        float coefDim = dim * Coef;
        x2 += coefDim;

        AjouterBlockCotationBas(ecrireDxf.documentDxf, "*DD" + i, dim, x, y, x2, y2);
        i++;
        x += coefDim;
      }
      if (structure.rows[0].mailles.Count > 1)
      {
        x = x0;
        y = y0;
        y2 = y - 0.85f;
        AjouterBlockCotationBas(ecrireDxf.documentDxf, "*DD" + i, LongueurStructure, x, y, x2, y2);
        i++;
      }

      // The row dimensions start at the right end reached by the width chain, offset 0.45 (and
      // 0.85 for the total). Only the first row's cells set the horizontal dimensions, so every
      // row is assumed to have the same cells.
      float y2b;
      y2b = y = y0;
      x = x2;
      x2 += 0.45f;
      foreach (Noemi.Metier.TaldaNor.StructureRowTec r in structure.rows)
      {
        float dim = r.largeur;
        float coefDim = dim * Coef;
        y2b += coefDim;
        AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DD" + i, dim, x, y, x2, y2b);
        i++;
        y += coefDim;
      }
      if (structure.rows.Count > 1)
      {
        y = y0;
        x2 = x + 0.85f;
        AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DD" + i, LargeurStructure, x, y, x2, y2b);
        i++;
      }
    }
    /// <summary>
    /// The stacked heights come from the niveaux of the first cell of the first row, so that cell
    /// must exist. The final dimension shows HauteurFFourche over the span the levels reached (y0
    /// to y2), not over a length computed from HauteurFFourche.
    /// </summary>
    void DimensionCoupeFlan(float Coef, float xVue, float yVue, bool portrait)
    {
      int i = 0;
      float x0 = xVue - LargeurStructure * Coef / 2;
      float y0 = yVue - (float)HauteurFFourche * Coef / 2;
      float x = 0;
      float x2 = 0;
      float y = 0;
      float y2 = 0;

      y2 = y = y0;
      x = x0 + LargeurStructure * Coef;
      x2 = x + 0.45f;
      foreach (Noemi.Metier.TaldaNor.INiveau v in structure.rows[0].mailles[0].niveaux)
      {
        float dim = v.hauteur;
        float coefDim = dim * Coef;
        y2 += coefDim;
        AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DF" + i, dim, x, y, x2, y2);
        i++;
        y += coefDim;
      }
      y = y0;
      x2 = x + 0.85f;
      AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DF" + i, (float)HauteurFFourche, x, y, x2, y2);
      i++;
    }

    /// <summary>
    /// Builds an anonymous block holding two extension lines, a dimension line, two solid
    /// arrowheads and a centred label. It then adds a Dimension entity that references the block by
    /// name. The label is the length in centimetres, rounded; for example, 1.5 gives "150".
    /// </summary>
    private void AjouterBlockCotationBas(Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
    {
      Block BlockCotHD = new Block(blockName);
      BlockCotHD.AddElement(new Noemi.DXF.Line("1Cotation", X1, Y1 - 0.15f, X1, Y2 - 0.1f));
      BlockCotHD.AddElement(new Noemi.DXF.Line("1Cotation", X2, Y1 - 0.15f, X2, Y2 - 0.1f));
      BlockCotHD.AddElement(new Noemi.DXF.Line("1Cotation", X1, Y2, X2, Y2));
      BlockCotHD.AddElement(new Noemi.DXF.Solid(X1 + 0.15f, Y2 + 0.04f, X1 + 0.15f, Y2 - 0.04f, X1, Y2));
      BlockCotHD.AddElement(new Noemi.DXF.Solid(X2 - 0.15f, Y2 + 0.04f, X2 - 0.15f, Y2 - 0.04f, X2, Y2));
      float X3 = X1 + (X2 - X1) / 2;
      MText MTextCotHD = new MText((Math.Round((100 * longueur), 0)).ToString(), X3, Y2 + 0.15f, true);
      // Lengths of 0.5 or less get a smaller text height (group 40), so the label fits the short
      // dimension line.
      if (longueur <= 0.5f)
      {
        MTextCotHD.AddReplace(40, 0.12f);
      }
      BlockCotHD.AddElement(MTextCotHD);
      MonPlanDxf.blocks.addBlock(BlockCotHD);
      MonPlanDxf.entities.AddEntity(new Noemi.DXF.Dimension(blockName, X2, Y2, X3, Y2 + 0.1f, X1, Y1));
    }
    /// <summary>
    /// Mirror of AjouterBlockCotationBas for vertical dimensions. Extension lines run horizontally,
    /// the dimension line is at X2, and the label is placed beside its midpoint. The Dimension
    /// entity gets a rotation of 90.
    /// </summary>
    private void AjouterBlockCotationGauche(Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
    {
      Block BlockCotHD = new Block(blockName);
      BlockCotHD.AddElement(new Noemi.DXF.Line("1Cotation", X1 + 0.15f, Y2, X2 + 0.1f, Y2));
      BlockCotHD.AddElement(new Noemi.DXF.Line("1Cotation", X1 + 0.15f, Y1, X2 + 0.1f, Y1));
      BlockCotHD.AddElement(new Noemi.DXF.Line("1Cotation", X2, Y1, X2, Y2));
      BlockCotHD.AddElement(new Noemi.DXF.Solid(X2 - 0.04f, Y1 + 0.15f, X2 + 0.04f, Y1 + 0.15f, X2, Y1));
      BlockCotHD.AddElement(new Noemi.DXF.Solid(X2 - 0.04f, Y2 - 0.15f, X2 + 0.04f, Y2 - 0.15f, X2, Y2));
      float Y3 = Y1 + (Y2 - Y1) / 2;
      MText MTextCotHD = new MText((Math.Round((100 * longueur), 0)).ToString(), X2 - 0.15f, Y3, false);
      if (longueur <= 0.5f)
      {
        MTextCotHD.AddReplace(40, 0.12f);
      }
      BlockCotHD.AddElement(MTextCotHD);
      MonPlanDxf.blocks.addBlock(BlockCotHD);
      MonPlanDxf.entities.AddEntity(new Noemi.DXF.Dimension(blockName, X2, Y1, X2 - 0.1f, Y3, X1, Y2, 90));
    }
    /// <summary>
    /// Inserts the sheet frame and the title-block parts. Their positions differ between portrait
    /// and landscape, and landscape rotates the A4 frame by 90. Group 67 set to 1 puts each insert
    /// in paper space. The diagonal information block is added only when isMD is set.
    /// </summary>
    void Cartouches()
    {
      Insert cart_cadre, cart_client, cart_cadre_A4, cart_caracteristique;
      float rightSid = 12.75f;
      float supSupSide = 6.5f;
      float leftSide = 19;
      float xDiag, yDiag;
      if (ecrireDxf.portrait)
      {
        cart_cadre = new Insert("cart_cadre_schema", supSupSide, 0, 0);
        cart_client = new Insert("cart_cadre_client", rightSid, 0, 0);
        cart_cadre_A4 = new Insert("cart_cadre_A4", 0, 0, 0);
        xDiag = leftSide - 0.4f;
        yDiag = 7;
      }
      else
      {
        leftSide = 27.3f;
        cart_cadre = new Insert("cart_cadre_schema", leftSide + 0.4f, rightSid - 0.4f, 0);
        cart_client = new Insert("cart_cadre_client", leftSide + 0.4f, supSupSide - 0.4f, 0);
        cart_cadre_A4 = new Insert("cart_cadre_A4", leftSide + 0.4f, 0, 0, 90);
        xDiag = leftSide - supSupSide;
        yDiag = 0.5f;
      }
      if (ecrireDxf.portrait)
        cart_caracteristique = new Insert("cart_cadre_caracteristique", leftSide, 0, 0);
      else
        cart_caracteristique = new Insert("cart_cadre_caracteristique", leftSide + 0.4f, 0, 0);

      cart_cadre.InsertData(2, new Noemi.DXF.Data(67, 1));
      cart_client.InsertData(2, new Noemi.DXF.Data(67, 1));
      cart_caracteristique.InsertData(2, new Noemi.DXF.Data(67, 1));
      cart_cadre_A4.InsertData(2, new Noemi.DXF.Data(67, 1));
      ecrireDxf.documentDxf.entities.AddEntity(cart_cadre);
      ecrireDxf.documentDxf.entities.AddEntity(cart_client);
      ecrireDxf.documentDxf.entities.AddEntity(cart_caracteristique);
      ecrireDxf.documentDxf.entities.AddEntity(cart_cadre_A4);

      if (isMD)
      {
        Insert cart_diago = new Insert("cart_info_diago", xDiag, yDiag, 0);
        cart_diago.InsertData(2, new Noemi.DXF.Data(67, 1));
        ecrireDxf.documentDxf.entities.AddEntity(cart_diago);
      }
    }
    /// <summary>
    /// Each wall is 0.2 thick and is placed at the height cep.hauteur. The top and bottom walls are
    /// cep.width plus 0.4 long, so they extend 0.2 past both sides.
    /// </summary>
    protected override void DessinerMurTop()
    {
      float expend = 0;
      float minY = -expend - 0.2f;
      float maxY = LargeurStructure + expend + 0.2f;
      float width = (float)cep.width + 0.4f;
      float height = 0.2f;
      float zPos = (float)this.cep.hauteur;
      DessinerMur(minY, maxY, 0, width, height, zPos);
    }
    protected override void DessinerMurBottom()
    {
      float expend = 0;
      float minY = -expend - 0.2f;
      float maxY = -expend;
      float width = (float)cep.width + 0.4f;
      float height = 0.2f;
      float zPos = (float)this.cep.hauteur;
      DessinerMur(minY, maxY, 0, width, height, zPos);
    }
    protected override void DessinerMurLeft()
    {
      float expend = 0;
      float minY = -expend - 0.2f;
      float maxY = LargeurStructure + expend;
      float width = 0.2f;
      float height = (float)this.cep.height;
      float zPos = (float)this.cep.hauteur;
      DessinerMur(minY, maxY, 0, width, height, zPos);
    }
    protected override void DessinerMurRight()
    {
      float expend = 0;
      float minY = LongueurStructure + expend;
      float maxY = LargeurStructure + expend;
      float width = 0.2f;
      float height = (float)this.cep.height;
      float zPos = (float)this.cep.hauteur;
      DessinerMur(minY, maxY, 0, width, height, zPos);
    }
    /// <summary>
    /// Places primary beams along the height direction. cep.listPP holds the beams in order, and
    /// each one covers getNbApp()-1 consecutive height cells. The nbApp index continues from beam
    /// to beam. For example, a beam with 3 supports adds listHeight[1] and [2], and the next beam
    /// starts at [3].
    /// </summary>
    private void addPP(double xInit, double yInit)
    {
      ListMailleCalcul listWidth = cep.listWidth;
      ListMailleCalcul listHeight = cep.listHeight;
      List<Poutrelle> listPoutrelle = cep.listPP;

      string millsView = "Primaire";
      bool dec = false;

      int nbApp = 1;
      double xEnd = xInit + listHeight[0].Dim;

      foreach (Poutrelle poutrelle in cep.listPP)
      {
        int nbAppP = poutrelle.getNbApp();
        double poutreLength = 0;
        for (int i = 0; i < nbAppP - 1; i++)
        {
          poutreLength += listHeight[nbApp].Dim;
          nbApp++;
        }
        double longdxf = 0;
        if (poutrelle.DPoutrelle != null)
        {
          longdxf = poutrelle.DPoutrelle.Dimension;
        }
        else
        {
          longdxf = poutreLength;
        }
        // dec2 is half the overhang of the catalogue length over the covered span. For example, a
        // beam of 3.2 on a span of 3 gives dec2 = 0.1. Without a DPoutrelle the span itself is
        // used, so dec2 is 0.
        double dec2 = (longdxf - poutreLength) / 2;

        double width = poutrelle.TypePoutrelle.Largeur / 100d;
        double yStart = yInit + listWidth[0].Dim;
        // The angle adds to 90 degrees the small slope given by the beam width over its length.
        // For example, a width of 0.1 on a length of 3 gives about 91.9 degrees.
        double angle = 90 + Math.Atan(width / poutreLength) * 180 / Math.PI;
        // One copy of the beam is drawn on each internal width line, listWidth.Count-1 lines in
        // all. The line position starts after the first width cell. It advances only while i is at
        // most Count-2, so the last index is never read past.
        for (int i = 1; i <= listWidth.Count - 1; i++)
        {

          double yPos = yStart - width / 2;
          // The first beam is aligned to the start of the height, and the last to its end at
          // cep.height. A middle beam is centred on its span: xEnd - dec2 + longdxf/2 equals xEnd
          // + poutreLength/2.
          if (poutrelle == cep.listPP.First())
          {
            DessinerPoutrelle(poutrelle.TypePoutrelle, poutrelle.DPoutrelle, "YPoutrellesPrimaires", millsView, yPos + width / 2, yInit + longdxf / 2, cep.HauteurPP, angle);
          }
          else if (poutrelle == cep.listPP.Last())
          {
            DessinerPoutrelle(poutrelle.TypePoutrelle, poutrelle.DPoutrelle, "YPoutrellesPrimaires", millsView, yPos + width / 2, yInit + cep.height - longdxf / 2, cep.HauteurPP, angle);
          }
          else
          {
            DessinerPoutrelle(poutrelle.TypePoutrelle, poutrelle.DPoutrelle, "YPoutrellesPrimaires", millsView, yPos + width / 2, (xEnd - dec2 + longdxf / 2), cep.HauteurPP, angle);
          }
          if (i <= listWidth.Count - 2)
          {
            yStart += listWidth[i].Dim;
          }
        }
        xEnd += poutreLength;
        dec = !dec;
      }
    }
    /// <summary>
    /// Places secondary beams along the width. They are repeated on cep.getNbFilePoutrelleS() lines
    /// spaced cep.cp.Entraxe_m apart, starting one beam width in from xInit.
    /// </summary>
    private void addPS(int xInit, int yInit)
    {
      ListMailleCalcul listWidth = cep.listWidth;
      List<Poutrelle> listPoutrelle = cep.listPS;

      string millsView = "Secondaire";
      bool dec = false;

      int nbApp = 1;
      double yEnd = yInit + listWidth[0].Dim;

      foreach (Poutrelle poutrelle in cep.listPS)
      {
        int nbAppP = poutrelle.getNbApp();
        double poutreLength = 0;
        for (int i = 0; i < nbAppP - 1; i++)
        {
          poutreLength += listWidth[nbApp].Dim;
          nbApp++;
        }
        double longdxf = 0;
        if (poutrelle.DPoutrelle != null)
        {
          longdxf = poutrelle.DPoutrelle.Dimension;
        }
        else
        {
          longdxf = poutreLength;
        }
        double dec2 = (longdxf - poutreLength) / 2;

        double width = poutrelle.TypePoutrelle.Largeur / 100d;
        double xStart = xInit + width;

        int nbFile = cep.getNbFilePoutrelleS();
        for (int i = 0; i < nbFile; i++)
        {
          double yStart = xStart;
          // The last line is moved to sit one beam width inside cep.height, whatever the spacing
          // gives. When dec is set (every second beam), the line is shifted back by one width, so
          // successive beams alternate sides.
          if (i >= nbFile - 1)
          {
            yStart = xInit + cep.height - width;
          }
          if (dec)
          {
            yStart -= width;
          }
          string layer = "YPoutrellesSecondaires";
          // The first three lines go on their own layer; the remaining ones go on the general
          // secondary layer.
          if (i < 3)
          {
            layer = "YPoutrellesSecondaires3Files";
          }
          // Positions along the width follow the same rule as the primary beams. The first beam
          // starts at xInit, the last ends at cep.width, and middle beams are centred on their
          // span. For example, yEnd 1.5, span 3 and length 3.2 give 1.5 - 0.1 + 1.6 = 3.0.
          if (poutrelle == cep.listPS.First())
          {
            DessinerPoutrelle(poutrelle.TypePoutrelle, poutrelle.DPoutrelle, layer, millsView, xInit + longdxf / 2, yStart + width / 2, cep.HauteurPS, 0);
          }
          else if (poutrelle == cep.listPS.Last())
          {
            DessinerPoutrelle(poutrelle.TypePoutrelle, poutrelle.DPoutrelle, layer, millsView, xInit + cep.width - longdxf / 2, yStart + width / 2, cep.HauteurPS, 0);
          }
          else
          {
            DessinerPoutrelle(poutrelle.TypePoutrelle, poutrelle.DPoutrelle, layer, millsView, yEnd - dec2 + longdxf / 2, yStart + width / 2, cep.HauteurPS, 0);
          }
          xStart += cep.cp.Entraxe_m;

        }
        yEnd += poutreLength;
        dec = !dec;
      }
    }
    /// <summary>
    /// MP3 variant of addPS. The secondary lines are regrouped as MP3 pieces, each standing for
    /// three lines, and the remainder is drawn as MP1. For example, 8 lines give 2 MP3 and 2 MP1,
    /// and 7 lines give 2 MP3 and 1 MP1. Both types are looked up by name in the general library,
    /// and their first catalogue dimension is used.
    /// </summary>
    private void addPS_MP3(int xInit, int yInit)
    {
      ListMailleCalcul listWidth = cep.listWidth;
      List<Poutrelle> listPoutrelle = cep.listPS;

      string millsView = "Secondaire";
      bool dec = false;

      int nbApp = 1;
      double yEnd = yInit + listWidth[0].Dim;

      foreach (Poutrelle poutrelle in cep.listPS)
      {
        int nbAppP = poutrelle.getNbApp();
        double poutreLength = 0;
        for (int i = 0; i < nbAppP - 1; i++)
        {
          poutreLength += listWidth[nbApp].Dim;
          nbApp++;
        }
        double longdxf = 0;
        if (poutrelle.DPoutrelle != null)
        {
          longdxf = poutrelle.DPoutrelle.Dimension;
        }
        else
        {
          longdxf = poutreLength;
        }
        double dec2 = (longdxf - poutreLength) / 2;

        double xStart = xInit;

        int nbFile = cep.getNbFilePoutrelleS();
        int nbMP3 = nbFile / 3;
        int nbMP1 = nbFile - nbMP3 * 3;

        TypePoutrelle MP3 = bibPoutrelle.bibPoutrelleAll.listPoutrelle.Find(t => t.Nom == "MP3");
        double widthMP3 = MP3.Largeur / 100d;

        TypePoutrelle MP1 = bibPoutrelle.bibPoutrelleAll.listPoutrelle.Find(t => t.Nom == "MP1");
        double widthMP1 = MP1.Largeur / 100d;
        for (int i = 0; i < nbMP3; i++)
        {
          double yStart = xStart;
          if (dec)
          {
            yStart -= widthMP1;
          }
          string layer = "YPoutrellesSecondaires";
          if (i < 1)
          {
            layer = "YPoutrellesSecondaires3Files";
          }
          if (poutrelle == cep.listPS.First())
          {
            DessinerPoutrelle(MP3, MP3.Dimension.First(), layer, millsView, xInit + longdxf / 2, yStart + widthMP3 / 2, cep.HauteurPS, 0);
          }
          else if (poutrelle == cep.listPS.Last())
          {
            DessinerPoutrelle(MP3, MP3.Dimension.First(), layer, millsView, xInit + cep.width - longdxf / 2, yStart + widthMP3 / 2, cep.HauteurPS, 0);
          }
          else
          {
            DessinerPoutrelle(MP3, MP3.Dimension.First(), layer, millsView, yEnd - dec2 + longdxf / 2, yStart + widthMP3 / 2, cep.HauteurPS, 0);
          }
          // After each MP3 the next line advances by the spacing plus the width difference between
          // MP3 and MP1. Only the first MP3 goes on the "3Files" layer.
          xStart += cep.cp.Entraxe_m + widthMP3 - widthMP1;
        }

        for (int i = 0; i < nbMP1; i++)
        {
          double yStart = xStart;
          // As in addPS, the last MP1 line is moved to sit one MP1 width inside cep.height, and
          // alternate beams are shifted by one MP1 width.
          if (i >= nbMP1 - 1)
          {
            yStart = xInit + cep.height - widthMP1;
          }
          if (dec)
          {
            yStart -= widthMP1;
          }
          string layer = "YPoutrellesSecondaires";

          DessinerPoutrelle(MP1, MP1.Dimension.First(), layer, millsView, (poutrelle == cep.listPS.First()) ? xInit + longdxf / 2 : (poutrelle == cep.listPS.Last()) ? xInit + cep.width - longdxf / 2 : yEnd - dec2 + longdxf / 2, yStart + widthMP1 / 2, cep.HauteurPS, 0);

          xStart += cep.cp.Entraxe_m;

        }
        yEnd += poutreLength;
        dec = !dec;
      }
    }
    /// <summary>
    /// Skips the insert silently when the type or the dimension is missing. Generic beams are sent
    /// to the RVT document with their sizes as parameters and are counted as pieces. Every other
    /// block goes through mesPlans.AddEntity on the given layer.
    /// </summary>
    private void DessinerPoutrelle(TypePoutrelle typePoutrelle, DimensionPoutrelle DPoutrelle, string layer, string millsView, double x, double y, double z, double angle)
    {
      if (typePoutrelle == null) return;
      if (DPoutrelle == null) return;
      string bloc = DPoutrelle.NomBloc;
      PointInsert t = new PointInsert();
      t.X = (float)x;
      t.Y = (float)y;
      t.Z = (float)z;
      t.angle = (float)angle;
      if (bloc == "POUTRELLE_GENERIQUE")
      {
        List<Tuple<string, string>> lparam = new List<Tuple<string, string>>();
        // Decimal commas are replaced by dots, so a length written as "3,2" under a comma-decimal
        // culture is passed as "3.2". Height and width are converted from centimetres to metres
        // first.
        lparam.Add(new Tuple<string, string>("Length", DPoutrelle.Dimension.ToString().Replace(",", ".")));
        lparam.Add(new Tuple<string, string>("Height", (typePoutrelle.Hauteur / 100d).ToString().Replace(",", ".")));
        lparam.Add(new Tuple<string, string>("Width", (typePoutrelle.Largeur / 100d).ToString().Replace(",", ".")));
        lparam.Add(new Tuple<string, string>("supplier_code", DPoutrelle.Reference.ToString().Replace(",", ".")));
        mesPlans.docRvt.addInsert(bloc, t.X, t.Y, t.Z, 0, 0, t.angleRad, t.mirrorX, t.mirrorY, millsView, lparam);
        addPieceCompteurs(DPoutrelle.Reference, DPoutrelle.Reference, (decimal)DPoutrelle.Poids, 1, 0);
      }
      else
        mesPlans.AddEntity(bloc, t, layer, millsView);
    }

    /// <summary>
    /// Copies the block file of every dimension of every beam type in the general library, then
    /// adds the three beam layers. This must run before the addPP/addPS inserts that use those
    /// blocks and layers.
    /// </summary>
    private void initBlocsPoutrelle()
    {
      foreach (TypePoutrelle typePoutrelle in bibPoutrelle.bibPoutrelleAll.listPoutrelle)
      {
        foreach (DimensionPoutrelle dimPoutrelle in typePoutrelle.Dimension)
        {
          ecrireDxf.CopierFichier(dimPoutrelle.NomBloc, false);
        }
      }
      ecrireDxf.addLayer("YPoutrellesPrimaires");
      ecrireDxf.addLayer("YPoutrellesSecondaires");
      ecrireDxf.addLayer("YPoutrellesSecondaires3Files");
    }
    #endregion constructors and destructors
    #region METHODS

    /// <summary>
    /// Builds a new instance (which reruns Initialisation), then overwrites its state from this
    /// one. The structure, cep and prix get their own copier copies, and the index lists are copied
    /// into new lists. The four library objects, the verins and the piece catalogues are shared by
    /// reference.
    /// </summary>
    public override om_Structure copier()
    {
      om_TaldaNorCalcul t = new om_TaldaNorCalcul();
      t.cataloguePiece = this.cataloguePiece;
      t.collecPiece = this.collecPiece;
      t.structure = this.structure.copier();
      t.NomMateriel = this.NomMateriel;
      t.Commentaire = this.Commentaire;
      t.FichierPlan3D = this.FichierPlan3D;
      t.NomStructure = this.NomStructure;
      t.NbStructures = this.NbStructures;
      t.loaded = this.loaded;
      t.ListeVide = this.ListeVide;
      t.isLock = this.isLock;
      t.LargeurStructure = this.LargeurStructure;
      t.LongueurStructure = this.LongueurStructure;
      t.HauteurPlancher = this.HauteurPlancher;
      t.HauteurMax = this.HauteurMax;
      t.HauteurMin = this.HauteurMin;
      t.isPlintheAcier = this.isPlintheAcier;
      t.typeCalage = this.typeCalage;
      // Piece counters are rebuilt with the new instance as owner, keeping the same piece and both
      // the automatic and user counts.
      foreach (CompteurPiece c in this.mesCompteursPiece)
      {
        CompteurPiece comp = new CompteurPiece(t, c.piece);
        comp.nombreAuto = c.nombreAuto;
        comp.nombreUser = c.nombreUser;
        t.mesCompteursPiece.Add(comp);
      }
      t.tecType = this.tecType;
      t.nbNiv = this.nbNiv;
      t.HauteurFFourche = this.HauteurFFourche;
      t.isUserHauteurPl = this.isUserHauteurPl;
      t.isMiniTour = this.isMiniTour;
      t.cmDefLongueurTec = this.cmDefLongueurTec;
      t.cmDefLargeurTec = this.cmDefLargeurTec;
      t.cmDefLongueurLiaison = this.cmDefLongueurLiaison;
      t.cmDefLargeurLiaison = this.cmDefLargeurLiaison;
      t.isPlancherRAuto = this.isPlancherRAuto;
      t.isPlatelage = this.isPlatelage;
      t.piedType = this.piedType;
      t.vPied = this.vPied;
      t.isNiv50 = this.isNiv50;
      t.isFourche = this.isFourche;
      t.vFourche = this.vFourche;
      t.isFourcheVerticale = this.isFourcheVerticale;
      t.idTypeConsole = this.idTypeConsole;
      t.indexConsoleWidth = new List<int>(this.indexConsoleWidth);
      t.indexConsoleHeight = new List<int>(this.indexConsoleHeight);
      t.indexExtensionWidth = new List<int>(this.indexExtensionWidth);
      t.indexExtensionHeight = new List<int>(this.indexExtensionHeight);
      t.isVueRealiste = this.isVueRealiste;
      t.nbPieds = this.nbPieds;
      t.isMD = this.isMD;
      t.isPrixPs = this.isPrixPs;
      t.NomMateriel = this.NomMateriel;
      t.bibPoutrelleSecondaire = this.bibPoutrelleSecondaire;
      t.bibPoutrellePrimaire = this.bibPoutrellePrimaire;
      t.bibPoutrelle = this.bibPoutrelle;
      t.bibTour = this.bibTour;
      t.cep = this.cep.copier();
      t.prix = this.prix.copier();
      return t;
    }
    #endregion

  }//om_Tec
}//Noemi.Metier
