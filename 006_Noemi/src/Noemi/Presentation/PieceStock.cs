namespace Noemi.Presentation
{
    /// <summary>
    /// Représente une pièce spécifique avec ses stocks pour un lieu de stockage prédéfini.
    /// </summary>
    public class PieceStock
    {
        /// <summary>
        /// Référence de la pièce.
        /// </summary>
        public string pieceReference;

        /// <summary>
        /// Libellé de la pièce.
        /// </summary>
        public string pieceLibelle;

        /// <summary>
        /// Noemi de la pièce.
        /// </summary>
        public string pieceNoemi;

        /// <summary>
        /// Stock de la pièce dans l'établissement.
        /// </summary>
        public int pieceStockLoc;

        /// <summary>
        /// Stock de la pièce dans le magasin.
        /// </summary>
        public int pieceStockChantier;

        /// <summary>
        /// Stock de la pièce dans le comptoir.
        /// </summary>
        public int pieceStockVente;
        /// <summary>
        /// Number of units of this part on the preparation slip. It is set only by the
        /// four-argument constructor that takes a quantity and weight; the other constructors leave
        /// it at 0.
        /// </summary>
        public int quantiteBP = 0;
        /// <summary>
        /// Unit weight of the article, read from the Art_Poids column. It stays 0 for parts built
        /// without a weight.
        /// </summary>
        public float poid_art = 0;
        /// <summary>
        /// Constructeur de la classe PieceStock.
        /// </summary>
        /// <param name="_pieceReference">Référence de la pièce.</param>
        /// <param name="_pieceLibelle">Libellé de la pièce.</param>
        /// <param name="_pieceNoemi">Noemi de la pièce.</param>
        public PieceStock(string _pieceReference, string _pieceLibelle, string _pieceNoemi)
        {

            pieceReference = _pieceReference;
            pieceLibelle = _pieceLibelle;
            pieceNoemi = _pieceNoemi;
            // Stocks start at zero; the second constructor is the one that sets them.
            pieceStockLoc = 0;
            pieceStockVente = 0;
            pieceStockChantier = 0;
        }

        /// <summary>
        /// Builds a stock-only entry. The label and the Noemi value are left null.
        /// </summary>
        public PieceStock(string _pieceReference, int _stockLoc, int _stockVente, int _stockChantier)
        {
            pieceReference = _pieceReference;
            pieceStockLoc = _stockLoc;
            pieceStockVente = _stockVente;
            pieceStockChantier = _stockChantier;
        }
        /// <summary>
        /// Builds a slip line (reference, label, quantity, weight) with all stocks at zero. The
        /// Noemi value is left null.
        /// </summary>
        public PieceStock(string _pieceReference, string _pieceLibelle, int _quantiteBP, float _poid_art)
        {

            pieceReference = _pieceReference;
            pieceLibelle = _pieceLibelle;
            quantiteBP = _quantiteBP;
            poid_art = _poid_art;
            pieceStockLoc = 0;
            pieceStockVente = 0;
            pieceStockChantier = 0;
        }
        }
    }
