/*
 * Base type for every serializable structure. It carries a structure's dimensions, name and
 * multiplicity, one CompteurPiece per part with automatic and user counts, and the DXF plan
 * machinery. A part is looked up in collecPiece, then in cataloguePiece, and created in the
 * catalogue when both miss. getCompteur then finds or creates its counter, and addCompteur links
 * that counter to the structure, to the part's mesCompteurs and to collecPiece. For a plan,
 * InitCartouche sets the plan dimensions and title block, CreerDocumentDxf zeroes the auto counts
 * and rebuilds the drawing, and EcrireFichierDxf writes it into a template. Copies share the
 * catalogue, collection and parts but get new counters.
 */
using System;
using System.IO;
using System.Text;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Serialization;
using System.Resources;
using System.Drawing;
using System.Reflection;
using Noemi.Utilitaires;
using BC = Noemi.Persistance.bd_Colisage;

namespace Noemi.Metier
{
    /// <summary>
    /// XmlSerializer only handles a derived type behind an om_Structure reference if the type is
    /// listed here, so each new subclass needs its own attribute.
    /// </summary>
    [XmlInclude(typeof(om_Alsazo))]
    [XmlInclude(typeof(om_AlsazoV2))]
    [XmlInclude(typeof(om_Tourechaf))]
    [XmlInclude(typeof(om_Colisage))]
    [XmlInclude(typeof(om_Volume))]
    [XmlInclude(typeof(om_StructureVolume))]
    [XmlInclude(typeof(om_Talsavik))]
    [XmlInclude(typeof(om_Talsavik_MDS))]
    [XmlInclude(typeof(om_TaldaNor))]
    [XmlInclude(typeof(om_Helicrab))]
    [XmlInclude(typeof(om_Circulaire))]
    [XmlInclude(typeof(om_Facadier))]
    [XmlInclude(typeof(om_TaldaNorCalcul))]
    [XmlInclude(typeof(om_TaldaNorCLA))]
    [XmlInclude(typeof(om_TaldaNorPRE))]
    [XmlInclude(typeof(om_Sync))]
    [XmlInclude(typeof(om_BelrirelVolume))]
    [XmlInclude(typeof(om_TalsavikHexa))]
    [XmlInclude(typeof(om_TalsavikMini))]
    [XmlInclude(typeof(om_CalculStructure))]
    [XmlInclude(typeof(om_Pylone))]
    public class om_Structure
    {
        /// <summary>
        /// Only divers has an explicit value; the others number on from 1 in declaration order, so
        /// inserting a member shifts every later value.
        /// </summary>
        public enum typeStructure
        {
            divers = 0,
            alsazo,
            alsazov2,
            volumeCrab,
            tourechaf,
            crabEscal,
            belrirel,
            colisage,
            talsavik,
            volumeTec,
            talsavik_MDS,
            helicrab,
            circulaire,
            volumeTecCalcul,
            volumeTecCLA,
            volumeBelrirel,
            facadier,
            escalier_chantier10p,
            escalier_chantier4p_alu,
            escalier_acier4p_mills,
            noemi2D,
            talsavikHexa,
            talsavikMini,
            calculStructure,
            volumeTecPRE,
            tuto,
            pylone,
            Plateforme,
            Blondin,
        }
        #region variables locales
        public const float ConstEpaisseurSol = 0.200F;
        public const string Code_GoupilleS = "300009-8";
        private static readonly Color color = Color.Black;
        /// <summary>
        /// Reads translated strings from the Noemi.MesTraductions resources. Both constructors set
        /// it.
        /// </summary>
        protected ResourceManager maRM;
        //Collection Gabarit piece du catalogue et de la structure
        [XmlIgnore]
        public CollectionPiece collecPiece;
        /// <summary>
        /// Neither part collection is serialized. After the parameterless constructor both are null
        /// until assigned, and the counting methods use them.
        /// </summary>
        [XmlIgnore]
        public CollectionPiece cataloguePiece;
        public int indexStruct;
        public bool loaded;
        public string Commentaire;
        public string FichierPlan3D;
        public String NomMateriel;
        public string NomStructure;
        /// <summary>
        /// Counts and weights are per structure; nombreTotal and PoidsTotalStructure multiply them
        /// by this value.
        /// </summary>
        public decimal NbStructures;
        public bool isLock;

        /*sectionDessine*/
        [XmlElement("LargeurM")]
        public float LargeurStructure;
        /*sectionDessine*/
        [XmlElement("Longueur")]
        public float LongueurStructure;
        public float HauteurPlancher;
        public float HauteurMax;
        public float HauteurMin;
        /*sectionDessine*/
        [XmlElement("Goupilles")]
        public int idGoupilles;
        /*sectionDessine*/
        public int typeCalage;
        //Section Fiche affaire
        public string dateAffaire;
        public string numAffaire;

        //Section Plan
        [XmlElement("color")]
        public int colorStruct;

        //Section dessin
        protected float dxfLargeur;
        /// <summary>
        /// Plan size passed to the DXF template. initDimensionPlan fills it, and InitCartouche
        /// calls initDimensionPlan.
        /// </summary>
        protected float dxfLongueur;
        protected float dxfHauteur;
        [XmlIgnore]
        public om_CreaDxf ecrireDxf;
        [XmlIgnore]
        public Plan mesPlans;
        
    	#endregion

    	#region Variables Publiques H/Heritage
    	public virtual Color getColor 
        { 
            get
            {
                return color;
            }
        }
        public string idStructure
        {
            get { return ToolBox.incrementLetter(indexStruct + 1); }
        }
        public string LargeurStructureStr
        {
            get
            {
                return LargeurStructure.ToString("N1");
            }
        }
        public string LongueurStructureStr
        {
            get
            {
                return LongueurStructure.ToString("N1");
            }
        }
        /// <summary>
        /// The colour is serialized as the ARGB int colorStruct, and this wrapper converts in both
        /// directions.
        /// </summary>
        [XmlIgnore]
        public Color ColorStruct
        {
            get { return Color.FromArgb(colorStruct); }
            set { colorStruct = value.ToArgb(); }
        }
        [XmlIgnore]
        public virtual Color ForeColor
        {
            get { return color; }
        }
        [XmlIgnore]
        public virtual Color BackColor
        {
            get { return Color.FromArgb(222, 225, 231); }
        }
        public virtual bool AfficherHauteur
        {
            get { return false; }
        }
        public virtual bool AfficherLongueurLargeur
        {
            get { return false; }
        }
        public virtual bool StructureCopiable
        {
            get { return PoidsStructure != 0; }
        }
        public virtual bool AUnPlanDXF
        {
            get { return false; }
        }
        public virtual bool AUnPlanSKP
        {
            get { return false; }
        }
        public virtual bool AUnPlanRVT
        {
            get { return false; }
        }
        public virtual bool AUnPlanPDF
        {
            get { return false; }
        }
        /// <summary>
        /// Sums part weight × (auto + user) count for one structure, so 4 parts of 10 and 2 of 5
        /// give 50. StructureCopiable compares this total with zero.
        /// </summary>
        public decimal PoidsStructure
        {
            get
            {
                decimal poids;

                poids = 0;
                foreach (CompteurPiece cpt in mesCompteursPiece)
                {
                    poids += cpt.piece.Poids * cpt.nombre;
                }
                return poids;
            }
        }
        /// <summary>
        /// Divides by 1000 and rounds to 2 decimals, so 1234.5 gives "1.23 t", with the decimal
        /// separator of the current culture.
        /// </summary>
        public string StrPoidsStructure
        {
            get
            {
                return Math.Round(((double)PoidsStructure / 1000.0),2).ToString()+" t";
            }
        }
        public decimal PoidsTotalStructure
        {
            get
            {
                return PoidsStructure * NbStructures;
            }
        }
        public virtual string Plan_champ_nom_longueur
        {
            get { return maRM.GetString("Longueur"); }
        }
        public virtual string Plan_champ_nom_largeur
        {
            get { return maRM.GetString("Largeur"); }
        }
        public virtual string Plan_champ_nom_diago
        {
            get { return maRM.GetString("Diago"); }
        }
        #endregion

        #region Variables Publiques

        /// <summary>
        /// Holds one counter per part reference as long as counters are added through getCompteur.
        /// </summary>
        public List<CompteurPiece> mesCompteursPiece = new List<CompteurPiece>();
        
    	public bool ListeVide = true;
    	public bool isOnTotalStruct = true;
    	public bool Vue2D3D = true;

    	#endregion
    	
    	#region Constructeurs
		
		/// <summary>
		/// Form used by XmlSerializer. It leaves the collections and names unset, and NbStructures
		/// stays 0 unless deserialization fills it.
		/// </summary>
		public om_Structure()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            ecrireDxf = new om_CreaDxf(this);
            mesPlans = new Plan();
            mesPlans.ecrireDxf=ecrireDxf;
        }
        /// <summary>
        /// Sets NbStructures to 1 and the default colour, and builds the same DXF writer and Plan
        /// pair as the other constructor.
        /// </summary>
        public om_Structure(int index, CollectionPiece catalogue, CollectionPiece uneCollection)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            //Création des plans
            ecrireDxf = new om_CreaDxf(this);
            mesPlans = new Plan();
            mesPlans.ecrireDxf=ecrireDxf;

            NomStructure = "";
            NomMateriel = "";
            indexStruct = index;
            loaded = false;
            NbStructures = 1;
            cataloguePiece = catalogue;
            collecPiece = uneCollection;
            ColorStruct = Color.FromArgb(222, 225, 231);
        }
        #endregion

        #region Méthodes publiques

        /// <summary>
        /// Searches by Reference in list order. On a miss it creates a counter at 0/0 and registers
        /// it through addCompteur, so the result is never null.
        /// </summary>
        public CompteurPiece getCompteur(om_Piece maPiece)
        {
            CompteurPiece lCompteur=null;

            foreach (CompteurPiece cp in mesCompteursPiece)
            {
                if (cp.piece.Reference == maPiece.Reference)
                {
                    lCompteur = cp;
                    break;
                }
            }
            if (lCompteur == null)
            {
                lCompteur = new CompteurPiece(this, maPiece);
                addCompteur(lCompteur);
            }
            return lCompteur;
        }
        //Méthodes ajoutant les compteurs au bon emplacement et a la structure ainsi 
        //que dans mes collections
        public void addCompteur(CompteurPiece compteur)
        {
            // The counter is also recorded on its part, so the part lists every counter registered
            // this way.
            mesCompteursPiece.Add(compteur);
            compteur.piece.mesCompteurs.Add(compteur);

            //Ajout sans forcer le doublon
            if (!this.collecPiece.Contains(compteur.piece))
            {
                // The part goes into collecPiece only once, even when several counters use it.
                this.collecPiece.Add(compteur.piece);
            }
        }
        public void addPieceCompteurs(om_Piece maPiece, int ajoutAuto, int ajoutManu)
        {
            CompteurPiece lCompteur;

            // Adds to the existing counts; a part that has no counter yet starts from 0.
            lCompteur = getCompteur(maPiece);
            lCompteur.nombreAuto = lCompteur.nombreAuto + ajoutAuto;
            lCompteur.nombreUser = lCompteur.nombreUser + ajoutManu;
        }
        public void addPieceCompteurs(string refPiece, string designationPiece, int ajoutAuto, int ajoutManu = 0)
        {
            addPieceCompteurs(refPiece, designationPiece, decimal.Zero, ajoutAuto, ajoutManu);
        }
        /// <summary>
        /// Looks in the structure's collection, then the catalogue. Only when both miss is a part
        /// created, with the given designation and weight, in the catalogue; addCompteur then adds
        /// it to collecPiece. The overload without a weight passes zero.
        /// </summary>
        public void addPieceCompteurs(string refPiece, string designationPiece, decimal poids, int ajoutAuto, int ajoutManu = 0)
        {
            om_Piece laPiece = null;

            laPiece = collecPiece.Trouver(refPiece);
            if (laPiece == null)
            {
                laPiece = cataloguePiece.Trouver(refPiece);
            }
            if (laPiece == null)
            {
                laPiece = new om_Piece(refPiece, designationPiece);
                laPiece.Poids = poids;
                cataloguePiece.Add(laPiece);
            }
            addPieceCompteurs(laPiece, ajoutAuto, ajoutManu);
        }
        public void addPieceCompteursAvecOuSansCle(string refPiece, string designationPiece, decimal poids, int ajoutAuto, int ajoutManu)
        {
            om_Piece laPiece = null;

            // Same flow as above, using TrouverAvecOuSansCle for both lookups.
            laPiece = collecPiece.TrouverAvecOuSansCle(refPiece);
            if (laPiece == null)
            {
                laPiece = cataloguePiece.TrouverAvecOuSansCle(refPiece);
            }
            if (laPiece == null)
            {
                laPiece = new om_Piece(refPiece, designationPiece);
                laPiece.Poids = poids;
                cataloguePiece.Add(laPiece);
            }
            addPieceCompteurs(laPiece, ajoutAuto, ajoutManu);
        }
        public void addPieceDXFCompteurs(string refPiece, string designationDXF, int ajoutAuto, int ajoutManu)
        {
            om_Piece laPiece = null;

            // With an empty reference, the part is sought by DXF designation in collecPiece only.
            // The catalogue fallback always searches by reference, so in that case it searches for
            // the empty string.
            if (refPiece == "")
            {
                laPiece = collecPiece.TrouverDXF(designationDXF);
            }
            else
            {
                laPiece = collecPiece.Trouver(refPiece);
            }
            if (laPiece == null)
            {
                laPiece = cataloguePiece.Trouver(refPiece);
            }
            // Unlike the other overloads, an unknown part is not created and nothing is counted.
            if (laPiece != null)
            {
                // A DXF designation that is already set is never overwritten.
                if (string.IsNullOrEmpty(laPiece.DesignationDXF))
                {
                    laPiece.DesignationDXF = designationDXF;
                }
                addPieceCompteurs(laPiece, ajoutAuto, ajoutManu);
            }
        }
        /// <summary>
        /// The auto count is raised to at least valAuto, and the user count to at least valManu.
        /// </summary>
        public void maxPieceCompteurs(om_Piece maPiece, int valAuto, int valManu)
        {
            CompteurPiece leCompteur;

            // Creates the counter if needed, and only ever raises the counts: auto 3 with valAuto
            // 5 becomes 5, while auto 7 stays 7.
            leCompteur = getCompteur(maPiece);
            if (leCompteur.nombreAuto < valAuto)
            {
                leCompteur.nombreAuto = valAuto;
            }
            if (leCompteur.nombreUser < valManu)
            {
                leCompteur.nombreUser = valManu;
            }
        }
        
        /// <summary>
        /// Links one part to one structure with separate automatic and user counts. Only refPiece
        /// and the two counts are serialized, and neither constructor sets refPiece.
        /// </summary>
        public class CompteurPiece
        {
            #region Variables locales
            private om_Structure _structure;
        	private om_Piece _piece;
        	private int _nombreAuto;
        	private int _nombreUser;
        	public string refPiece;
        	#endregion

            #region Propriétés
            [XmlIgnore]
        	public om_Structure structure 
        	{ 
        		get
        		{
                    return _structure;			
        		}
            	set
            	{
            		_structure = value;
            	}
            }
            [XmlIgnore]
            public om_Piece piece
            {
                get
                {
                    return _piece;
                }
                set
                {
                    _piece = value;
                }
            }
            public int nombreAuto
            {
                get
                {
                    return _nombreAuto;
                }
                set
                {
                    _nombreAuto = value;
                }
            }
            public int nombreUser 
        	{ 
        		get
        		{
                    return _nombreUser;			
        		}
            	set
            	{
            		_nombreUser = value;
            	}
            }

        	[XmlIgnore]
        	public int nombre { 
        		get
        		{
        			return _nombreAuto + _nombreUser;
        		}
        	}
        	/// <summary>
        	/// Counts all NbStructures copies, using Math.Round's default round-half-to-even: 3 ×
        	/// 1.5 = 4.5 gives 4, and 5 × 1.5 = 7.5 gives 8. structure must be set.
        	/// </summary>
        	[XmlIgnore]
        	public int nombreTotal { 
        		get
        		{
        			return Convert.ToInt32(Math.Round(this.nombre * this.structure.NbStructures));
        		}
        	}
        	[XmlIgnore]
            public bool userAdd
            {
                get
                {
                    return _nombreUser != 0;
                }
            }
            #endregion

            #region Constructeurs
            public CompteurPiece() 
            {
        	}
        	public CompteurPiece(om_Structure maStructure, om_Piece maPiece)
            {
                _structure = maStructure;
                _piece = maPiece;
        	}
        	#endregion
        	#region Méthodes publiques

        	/// <summary>
        	/// The copy shares the same structure and part objects and is not registered in the
        	/// part's mesCompteurs.
        	/// </summary>
        	public CompteurPiece copier()
        	{
                CompteurPiece lCp = new CompteurPiece()
                {
        		    structure = this.structure,
                    piece = this.piece,
                    refPiece = this.refPiece,
                    _nombreUser = this._nombreUser,
                    _nombreAuto = this._nombreAuto
        		};
        		return lCp;
        	}
        	#endregion
        }
        #endregion

        #region Méthodes dxf
        public virtual void InitVarDXF()
        {
        }
        /// <summary>
        /// InitVarDXF runs after the plans are cleared. Every auto count is then zeroed while user
        /// counts are kept, before the nested-part list is cleared and a new DXF document is built.
        /// </summary>
        public virtual void CreerDocumentDxf()
        {
            mesPlans.ClearDocuments();
            this.InitVarDXF();
            ecrireDxf.NomPlan = NomStructure;
            foreach (CompteurPiece cp in mesCompteursPiece)
            {
                cp.nombreAuto = 0;
            }
            ecrireDxf.blocksImb.mesPiecesImbriquees.Clear();

            ecrireDxf.Z_VP = 0;
            ecrireDxf.LireGabaritCalqueAGele();
            ecrireDxf.documentDxf = new Noemi.DXF.Document();
            ecrireDxf.DefinirCodeCinq();
            ecrireDxf.CreationDxf();
        }
        public void EcrireFichierDxf(string fileName)
        {
            string CheminBibliDxf;

            // Reads the template bibli_dxf\_gabarit.dxf under Constante.CheminBase, and overwrites
            // the output file using Encoding.Default.
            Constante.LastCodeDXF = ecrireDxf.lastCodeDXF;
            CheminBibliDxf = Constante.CheminBase + @"\bibli_dxf\_gabarit.dxf";
            try
            {
                using (StreamWriter writerPlan = new StreamWriter(fileName, false, Encoding.Default))
                {
                    using (StreamReader sr = new StreamReader(CheminBibliDxf))
                    {
                        ecrireDxf.EcrireDansGabarit(sr, writerPlan, dxfLongueur, dxfLargeur, dxfHauteur, NomMateriel);
                    }
                }
            }
            catch (MonException)
            {
                // A MonException passes through unchanged; any other exception is wrapped with the
                // translated ErreurPlan3D message and the method name.
                throw;
            }
            catch (Exception ex)
            {
                throw new MonException(maRM.GetString("ErreurPlan3D") + "\nNoemi.Metier.om_Structure.EcrireFichierDxf()", ex);
            }
        }
        /// <summary>
        /// The base plan size is the structure's length, width and floor height.
        /// </summary>
        protected virtual void initDimensionPlan()
        {
            dxfLongueur = LongueurStructure;
            dxfLargeur = LargeurStructure;
            dxfHauteur = HauteurPlancher;
        }
        public virtual void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
        {
            initDimensionPlan();

            // Replaces NomStructure with a title built from indexStruct + 1 and the current
            // weight, so the weight shown reflects the counts at the time of this call.
            NomStructure = "Structure " + ToolBox.incrementLetter(indexStruct + 1) + " - " + this.StrPoidsStructure;
            ecrireDxf.cartouche.ch_Materiel = "";
            ecrireDxf.cartouche.ch_NoPlan = nomPlan;
            ecrireDxf.cartouche.ch_Date = date;
            ecrireDxf.cartouche.ch_Client = nomClient;
            ecrireDxf.cartouche.ch_Chantier = nomChantier;
            ecrireDxf.cartouche.ch_Poids = StrPoidsStructure;
        }

        /// <summary>
        /// The base class always throws, and its AUnPlanPDF is false.
        /// </summary>
        public virtual void EcrireFichierPDF(string fileName)
        {
            throw new Exception("NO PDF");
        }
        #endregion

        #region Méthodes de copie
        public virtual string getStrLongLarg()
        {
            return LongueurStructure.ToString("N1")+" / "+ LargeurStructure.ToString("N1") +"m";
        }
        /// <summary>
        /// Shares the catalogue, collection and parts. indexStruct, the colour, dateAffaire,
        /// numAffaire, isOnTotalStruct and Vue2D3D are not copied. The new counters point to the
        /// copy but are not added to the parts' mesCompteurs; majCompteur does that.
        /// </summary>
        public virtual om_Structure copier()
        {
            om_Structure lStruct = new om_Structure();

            lStruct.cataloguePiece = this.cataloguePiece;
            lStruct.collecPiece = this.collecPiece;
            lStruct.NomMateriel = this.NomMateriel;
            lStruct.Commentaire = this.Commentaire;
            lStruct.FichierPlan3D = this.FichierPlan3D;
            lStruct.NomStructure = this.NomStructure;
            lStruct.NbStructures = this.NbStructures;
            lStruct.loaded = this.loaded;
            lStruct.ListeVide = this.ListeVide;
            lStruct.LargeurStructure = this.LargeurStructure;
            lStruct.LongueurStructure = this.LongueurStructure;
            lStruct.HauteurPlancher = this.HauteurPlancher;
            lStruct.HauteurMax = this.HauteurMax;
            lStruct.HauteurMin = this.HauteurMin;
            lStruct.idGoupilles = this.idGoupilles;
            lStruct.typeCalage = this.typeCalage;
            lStruct.isLock = this.isLock;
            foreach (CompteurPiece cp in this.mesCompteursPiece)
            {
                CompteurPiece compteurTmp = new CompteurPiece(lStruct, cp.piece);
                compteurTmp.nombreAuto = cp.nombreAuto;
                compteurTmp.nombreUser = cp.nombreUser;
                lStruct.mesCompteursPiece.Add(compteurTmp);
            }
            return lStruct;
        }
        public virtual om_Structure copierListePieces()
        {
            om_Structure lStruct = new om_Structure();

            lStruct.cataloguePiece = this.cataloguePiece;
            lStruct.collecPiece = this.collecPiece;
            lStruct.NomMateriel = "";
            lStruct.loaded = false;
            lStruct.ListeVide = this.ListeVide;
            lStruct.NbStructures = this.NbStructures;

            //Copie des compteurs
            foreach (CompteurPiece cp in this.mesCompteursPiece)
            {
                CompteurPiece compteurTmp = new CompteurPiece(lStruct, cp.piece);
                compteurTmp.nombreAuto = 0;
                // Folds both counts into the user count, so auto 4 and user 1 give 0 and 5. The
                // zeroing of auto counts in CreerDocumentDxf then leaves the copied quantities
                // intact.
                compteurTmp.nombreUser = cp.nombreAuto + cp.nombreUser;
                lStruct.mesCompteursPiece.Add(compteurTmp);
            }
            return lStruct;
        }
        #endregion

        #region Méthode de comptage
        /// <summary>
        /// Registers each counter with its part, as needed for counters built by the copy methods,
        /// which skip that step.
        /// </summary>
        public void majCompteur()
        {
            foreach (CompteurPiece cp in mesCompteursPiece)
            {
                cp.piece.mesCompteurs.Add(cp);
            }
        }
        /// <summary>
        /// Unlinks each counter from its part, then empties the list. The parts stay in
        /// collecPiece.
        /// </summary>
        public void suppCompteur()
        {
            foreach (CompteurPiece cp in mesCompteursPiece)
            {
                cp.piece.mesCompteurs.Remove(cp);
            }
            mesCompteursPiece.Clear();
        }
        #endregion
    }
}
