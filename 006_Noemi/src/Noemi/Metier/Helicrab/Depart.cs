using System;
using System.Collections.Generic;
using System.Reflection;
using System.Resources;
using System.Text;
using System.Xml.Serialization;

namespace Noemi.Metier.Helicrab
{
    /// <summary>
    /// Classe pièce départ complémentaire à la classe Depart représenant un départ des niveaux Helicrab
    /// On utilise cette classe afin de stocker des informations de couleur pour buttons, variables intermédiaires ...
    /// </summary>
    public class PieceDepart
    {
        /// <summary>
        /// Nom de la piéce départ
        /// </summary>
        public string idp { get; set; }
        public string nomp { get; set; }
        /// <summary>
        /// hauteur de la piéce départ
        /// </summary>
        public float hauteur { get; set; }
        /// <summary>
        /// Clé de la langue du nom de la piéce départ
        /// </summary>
        public string nom_code { get; set; }
        /// <summary>
        /// Constructeur par défaut de la piéce départ
        /// </summary>
        public PieceDepart() { }
        /// <summary>
        /// Constructeur de la classe PieceDepart
        /// </summary>
        /// <param name="id">Identifiant</param>
        /// <param name="nom">nom de la piéce départ</param>
        /// <param name="hauteur">hauteur de la piéce départ</param>
        /// <param name="nom_code">Code de la langue</param>
        public PieceDepart(string id, string nom, float hauteur, string nom_code)
        {
            this.idp = id;
            this.nomp = nom;
            this.hauteur = hauteur;
            this.nom_code = nom_code;
        }
    }

    /// <summary>
    /// Classe Depart représentant un départ des niveaux Helicrab
    /// </summary>
    public class Depart
    {
        /// <summary>
        /// Permet de savoir si l'on doit prendre à compte les informations d'une facade
        /// </summary>
        public bool isDepartFacade { get; set; }
        /// <summary>
        /// Verin and Cale are the chosen parts and are not set by the constructor; height
        /// properties that read them throw until both are assigned.
        /// </summary>
        public PieceDepart Verin;
        public PieceDepart Cale;
        /// <summary>
        /// The option lists are not serialised; the constructor rebuilds them on load, so only the
        /// chosen parts travel in XML.
        /// </summary>
        [XmlIgnore]
        public List<PieceDepart> listeVerin = new List<PieceDepart>();
        [XmlIgnore]
        public List<PieceDepart> listeCale = new List<PieceDepart>();
        public float hauteurPlancherBas;
        private ResourceManager maRM;

        /// <summary>
        /// fonction qui calcul la hauteur supplementaire de l'echafaudage comme si le verin et la cale avait une hauteur nulle
        /// </summary>
        public float HauteurPlancherBasAvantReglage => Verin.hauteur + Cale.hauteur;

        /// <summary>
        /// Extra height of the start piece in metres: 0.25 for a standard start, 0.085 for a facade
        /// start. calculHauteurReglageVerin repeats these values, so change both together.
        /// </summary>
        public float HauteurDepartFacade
        {
            get
            {
                // boolean a true si c'est un depart facade
                if (!isDepartFacade)
                    return 0.25f;

                return 0.085f; // Departs façade commandéed'usine = Hauteur 85mm, Largeur 210mm.
            }
        }
        /////////////////////////////////////////////////////
        // METHODE APPELE AU CONSTRUCTEUR 

        /// <summary>
        /// Méthode initialisant le départ avec les valeurs par défaut
        /// </summary>
        public Depart()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            // Lists hold the base jacks and wedges offered to the user, heights in metres; the
            // names are translated from the resource file at construction.
            listeVerin.Add(new PieceDepart("srfv", "25srfvis", 0.040f, maRM.GetString("Socle3")));
            listeVerin.Add(new PieceDepart("srv", "25srvis", 0.086f, maRM.GetString("Socle1")));
            listeCale.Add(new PieceDepart("aucun", "aucun", 0f, maRM.GetString("Aucun")));
            listeCale.Add(new PieceDepart("cp", "cal2020", 0.018f, maRM.GetString("CP")));
            listeCale.Add(new PieceDepart("mad", "calmad721", 0.070f, maRM.GetString("Madrier")));
            listeCale.Add(new PieceDepart("camar", "blochmad721", 0.140f, maRM.GetString("Camarteau")));
        }
        /// <summary>
        /// Méthode qui défini la hauteur du plancher du bas
        /// </summary>
        /// <param name="hauteurReglageVerin">la hauteur à définir</param>
        public void setHauteurPlanche(float hauteurReglageVerin)
        {
            // Bottom floor height is the jack plus wedge height plus the chosen jack adjustment.
            hauteurPlancherBas = HauteurPlancherBasAvantReglage + hauteurReglageVerin;
        }

        /// <summary>
        /// fonction qui calcul la hauteur du reglage disponible pour atteindre la hauteur des helicrab
        /// </summary>
        /// <param name="hauteurHelicrab">la hauteur des helicrab</param>
        public void calculHauteurReglageVerin(float hauteurHelicrab)
        {
            float hauteurSupDepart;

            if (isDepartFacade)
                hauteurSupDepart = 0.085f;
            else
                hauteurSupDepart = 0.25f;
            // Keeps only the fractional metre left after removing jack, wedge and start heights;
            // for 10.60 with jack 0.086, wedge 0.018 and standard start 0.25, 10.246 - 10 = 0.246.
            // A negative remainder stays negative, since Truncate rounds toward zero.
            float calcul = hauteurHelicrab - HauteurPlancherBasAvantReglage - hauteurSupDepart - (float)Math.Truncate(hauteurHelicrab - HauteurPlancherBasAvantReglage - hauteurSupDepart);
            // The adjustment stays at or under half a metre: 0.70 becomes 0.20.
            if (calcul > 0.50f)
            {
                calcul = calcul - 0.50f;
            }

            // Adds the fixed part heights back onto the adjustment to give the bottom floor
            // height.
            hauteurPlancherBas = (calcul + Cale.hauteur + Verin.hauteur + hauteurSupDepart);
        }

        /// <summary>
        /// The new Depart builds its own lists in its constructor, and these are then replaced by
        /// copies of this one; the PieceDepart objects themselves are shared.
        /// </summary>
        public Depart copier()
        {
            return new Depart()
            {
                Verin = Verin,
                Cale = Cale,
                hauteurPlancherBas = hauteurPlancherBas,
                listeVerin = new List<PieceDepart>(listeVerin),
                listeCale = new List<PieceDepart>(listeCale),
                isDepartFacade = this.isDepartFacade,
            };
        }
    }
}
