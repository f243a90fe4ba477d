namespace Noemi.Utilitaires
{
    using System.Collections.Generic;
    using System.Linq;
    using Noemi.Presentation;

    /// <summary>
    /// Classe représentant une société avec ses agences et magasins.
    /// </summary>
    public class InfoSociete
    {
        /// <summary>
        /// Le nom de la société.
        /// </summary>
        public string nomSociete;

        /// <summary>
        /// Le code de la société.
        /// </summary>
        public string codeSociete;

        /// <summary>
        /// Les agences associées à la société.
        /// </summary>
        public Dictionary<string, InfoAgence> Agences;

        /// <summary>
        /// Récupère le nom et le code de la société concaténés.
        /// </summary>
        public string affSociete
        {
            // Example: code "E" and name "X" give "E - X". The company labels returned by
            // getSocieteIp use this same format.
            get
            {
                return this.codeSociete + " - " + this.nomSociete;
            }
        }

        /// <summary>
        /// Initialise une nouvelle instance de la classe <see cref="InfoSociete"/>.
        /// </summary>
        /// <param name="_nomSociete">Le nom de la société.</param>
        /// <param name="_codeSociete">Le code de la société.</param>
        public InfoSociete(string _nomSociete, string _codeSociete)
        {
            // The caller passes the name first and the code second, matching the query column
            // order Soc_Lib then Soc_Cod.
            this.nomSociete = _nomSociete;
            this.codeSociete = _codeSociete;
            // The dictionary is keyed by agency code. Societe_Agence fills it after construction
            // and can remove entries.
            this.Agences = new Dictionary<string, InfoAgence>();
        }

        /// <summary>
        /// Retourne la liste des agences associées à la société.
        /// </summary>
        /// <returns>La liste des agences.</returns>
        public List<InfoAgence> listeAg()
        {
            // This is a snapshot list. Adding to or removing from it does not affect Agences.
            return this.Agences.Values.ToList();
        }
    }

    /// <summary>
    /// Classe représentant une agence avec ses magasins.
    /// </summary>
    public class InfoAgence
    {
        /// <summary>
        /// Le nom de l'agence.
        /// </summary>
        public string nomAgence;

        /// <summary>
        /// Le code de l'agence.
        /// </summary>
        public string codeAgence;

        /// <summary>
        /// L'identifiant de l'agence.
        /// </summary>
        public string idAgence;

        /// <summary>
        /// Les magasins associés à l'agence.
        /// </summary>
        public Dictionary<string, InfoMagasin> Magasins;

        /// <summary>
        /// Récupère le nom et le code de l'agence concaténés.
        /// </summary>
        public string affAgence
        {
            // Example: code "E10" and a name give "E10 - " followed by the name. The agency labels
            // in getAgenceIp follow this format.
            get
            {
                return this.codeAgence + " - " + this.nomAgence;
            }
        }

        /// <summary>
        /// Initialise une nouvelle instance de la classe <see cref="InfoAgence"/>.
        /// </summary>
        /// <param name="_nomAgence">Le nom de l'agence.</param>
        /// <param name="_codeAgence">Le code de l'agence.</param>
        /// <param name="_idAgence">L'identifiant de l'agence.</param>
        public InfoAgence(string _nomAgence, string _codeAgence, string _idAgence)
        {
            this.nomAgence = _nomAgence;
            this.codeAgence = _codeAgence;
            this.idAgence = _idAgence;
            // The dictionary is keyed by depot code. It starts empty, and isMagasinPrincipal and
            // getMagasinPrincipal rely on its enumeration order for their fallback.
            this.Magasins = new Dictionary<string, InfoMagasin>();
        }

        /// <summary>
        /// Retourne la liste des magasins associés à l'agence.
        /// </summary>
        /// <returns>La liste des magasins.</returns>
        public List<InfoMagasin> listeMag()
        {
            // This is a snapshot list of the depots, not a live view.
            return this.Magasins.Values.ToList();
        }
    }

    /// <summary>
    /// Classe représentant un magasin avec ses pièces en stock.
    /// </summary>
    public class InfoMagasin
    {
        /// <summary>
        /// Le nom du magasin.
        /// </summary>
        public string nomMagasin;

        /// <summary>
        /// Le code du magasin.
        /// </summary>
        public string codeMagasin;

        /// <summary>
        /// L'identifiant du magasin.
        /// </summary>
        public string idMagasin;

        /// <summary>
        /// Le code de la société associée au magasin.
        /// </summary>
        public string codeSoc;

        /// <summary>
        /// Le code de l'agence associée au magasin.
        /// </summary>
        public string codeAg;

        /// <summary>
        /// Récupère le nom et le code du magasin concaténés.
        /// </summary>
        public string affMagasin
        {
            // This builds "code - name" like the company and agency labels.
            get
            {
                return this.codeMagasin + " - " + this.nomMagasin;
            }
        }

        /// <summary>
        /// Liste des pièces en stock pour le magasin.
        /// </summary>
        public List<PieceStock> listePieceStock = new List<PieceStock>();

        /// <summary>
        /// Initialise une nouvelle instance de la classe <see cref="InfoMagasin"/>.
        /// </summary>
        /// <param name="_nomMagasin">Le nom du magasin.</param>
        /// <param name="_codeMagasin">Le code du magasin.</param>
        /// <param name="_idMagasin">L'identifiant du magasin.</param>
        /// <param name="_codeSoc">Le code de la société associée au magasin.</param>
        /// <param name="_codeAg">Le code de l'agence associée au magasin.</param>
        public InfoMagasin(string _nomMagasin, string _codeMagasin, string _idMagasin, string _codeSoc, string _codeAg)
        {
            // codeSoc and codeAg are copied from the parent objects, so a depot can be matched to
            // its agency without walking the tree.
            this.nomMagasin = _nomMagasin;
            this.codeMagasin = _codeMagasin;
            this.idMagasin = _idMagasin;
            this.codeSoc = _codeSoc;
            this.codeAg = _codeAg;
        }
    }

}
