/*
 * Loads the parts catalogue from several XML shapes into CollectionPiece lists of om_Piece. The
 * catalogue, the non-referenced parts and the price list are read element by element with
 * XmlReader, taking values from the attributes of each Piece element and parsing numbers with
 * fr-FR formatting. The user parts file instead goes through XmlSerializer as bd_Pieces and
 * ItemBdPiece, and WritePieceUser writes it back from a CollectionPiece.
 */
using Noemi.Metier;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Resources;
using System.Reflection;
using System.Xml;
using System.Xml.Serialization;

namespace Noemi.Persistance
{
    public class bd_Pieces
    {
        /// <summary>
        /// No XmlRoot is given, so the root element takes the class name. Each part is a piece
        /// element inside a pieces element.
        /// </summary>
        [XmlArray("pieces")]
        [XmlArrayItem("piece")]
        public List<ItemBdPiece> listPiece;
        private ResourceManager maRM;

        /// <summary>
        /// Starts with an empty list so that WritePieceUser can add to it directly.
        /// </summary>
        public bd_Pieces()
        {
            this.listPiece = new List<ItemBdPiece>();
            this.maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
        }

        public static bd_Pieces lirePieces(string filePath)
        {
            try
            {
                bd_Pieces uneBdPieces;
                XmlSerializer xser = new XmlSerializer(typeof(bd_Pieces));
                using (StreamReader sr = new StreamReader(filePath))
                {
                    uneBdPieces = (bd_Pieces)xser.Deserialize(sr);
                }
                return uneBdPieces;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public static void ecrirePieces(string filePath, bd_Pieces bdPieces)
        {
            try
            {
                XmlSerializer xser = new XmlSerializer(typeof(bd_Pieces));
                using (StreamWriter sw = new StreamWriter(filePath))
                {
                    xser.Serialize(sw, bdPieces);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Each Piece start element creates an om_Piece from its Reference attribute and fills it
        /// from the other attributes and the element's text. i always equals the number of items
        /// added, so lstPiece[i] is the piece just added.
        /// </summary>
        public static CollectionPiece ChargerPiecePiece(string cheminBdd)
        {
            using (XmlReader rdr = XmlReader.Create(cheminBdd))
            {
                CollectionPiece lstPiece = new CollectionPiece();
                int i = 0;
                while (rdr.Read())
                {
                    if (rdr.IsStartElement("Piece"))
                    {
                        lstPiece.Add(new om_Piece(rdr.GetAttribute("Reference")));
                        // fr-FR uses a comma as the decimal separator, so "12,5" gives 12.5. A
                        // missing Poids attribute makes Parse throw, which ends the load.
                        lstPiece[i].Poids = decimal.Parse(rdr.GetAttribute("Poids"), CultureInfo.CreateSpecificCulture("fr-FR"));
                        lstPiece[i].Famille = rdr.GetAttribute("Famille");
                        lstPiece[i].SousFamille = rdr.GetAttribute("SousFamille");
                        lstPiece[i].Ordre = rdr.GetAttribute("Ordre");
                        // ReadString takes the element's text content as the designation. It must
                        // come after the attribute reads, because it moves the reader past the
                        // start element.
                        lstPiece[i].Designation = rdr.ReadString();
                        i++;
                    }
                }
                return lstPiece;
            }
        }

        /// <summary>
        /// Same loop for parts without a reference entry; it keeps only the reference, weight and
        /// designation.
        /// </summary>
        public static CollectionPiece ChargerPieceNonRef(string cheminNonRef)
        {
            using (XmlReader rdr = XmlReader.Create(cheminNonRef))
            {
                CollectionPiece lstPiece = new CollectionPiece();
                int i = 0;
                while (rdr.Read())
                {
                    if (rdr.IsStartElement("Piece"))
                    {
                        lstPiece.Add(new om_Piece(rdr.GetAttribute("Reference")));
                        lstPiece[i].Poids = decimal.Parse(rdr.GetAttribute("Poids"), CultureInfo.CreateSpecificCulture("fr-FR"));
                        lstPiece[i].Designation = rdr.ReadString();
                        i++;
                    }
                }
                return lstPiece;
            }
        }

        public static CollectionPiece ChargerPieceTarif(string stringTarif)
        {
            // The XML arrives as a string and is wrapped in an in-memory UTF-8 stream so that
            // XmlReader can read it like a file.
            byte[] tableauOctets = System.Text.Encoding.UTF8.GetBytes(stringTarif);
            CollectionPiece lstPiece = new CollectionPiece();

            using (MemoryStream monFichier = new MemoryStream(tableauOctets))
                using (XmlReader rdr = XmlReader.Create(monFichier))
                {
                    int i = 0;
                    while (rdr.Read())
                    {
                        if (rdr.IsStartElement("Piece"))
                        {
                            lstPiece.Add(new om_Piece(rdr.GetAttribute("Reference")));
                            // Both prices are parsed with fr-FR formatting; a missing attribute
                            // throws and stops the load.
                            lstPiece[i].PrixLocTarif = decimal.Parse(rdr.GetAttribute("PrixLocHT"), CultureInfo.CreateSpecificCulture("fr-FR"));
                            lstPiece[i].PrixVenteTarif = decimal.Parse(rdr.GetAttribute("PrixVenteHT"), CultureInfo.CreateSpecificCulture("fr-FR"));
                            i++;
                        }
                    }
                }

            return lstPiece;
        }

        /// <summary>
        /// Copies the reference, weight, family, sub-family and designation of each stored item;
        /// Ordre is left unset. Errors from lirePieces reach the caller.
        /// </summary>
        public static CollectionPiece ChargerPieceUser(string chemin)
        {
            CollectionPiece lstPiece = new CollectionPiece();
            bd_Pieces bddPieces = bd_Pieces.lirePieces(chemin);
            foreach (var item in bddPieces.listPiece)
            {
                om_Piece unePiece = new om_Piece();
                unePiece.Reference = item.Reference;
                unePiece.Poids = item.Poids;
                unePiece.Famille = item.Famille;
                unePiece.SousFamille = item.SousFamille;
                unePiece.Designation = item.Designation;
                lstPiece.Add(unePiece);
            }
            return lstPiece;
        }

        /// <summary>
        /// Writes the reference, weight and designation of every piece. The three-argument
        /// ItemBdPiece constructor sets Famille and SousFamille to empty strings, so those values
        /// do not survive a write and re-read.
        /// </summary>
        public static void WritePieceUser(string chemin, CollectionPiece collecPiece)
        {
            bd_Pieces bddPieces = new bd_Pieces();
            foreach (var unePiece in collecPiece)
            {
                ItemBdPiece piece = new ItemBdPiece(unePiece.Reference, unePiece.Poids, unePiece.Designation);

                bddPieces.listPiece.Add(piece);
            }
            bd_Pieces.ecrirePieces(chemin, bddPieces);
        }
    }

    /// <summary>
    /// One part in the user parts file, with every value stored as an attribute of its piece
    /// element.
    /// </summary>
    public class ItemBdPiece
    {
        [XmlAttribute("Reference")]
        public string Reference;

        [XmlAttribute("Poids")]
        public decimal Poids;

        [XmlAttribute("Famille")]
        public string Famille;

        [XmlAttribute("SousFamille")]
        public string SousFamille;

        [XmlAttribute("Designation")]
        public string Designation;

        /// <summary>
        /// Empty strings rather than null, so XmlSerializer still writes each attribute.
        /// </summary>
        public ItemBdPiece()
        {
            this.Reference = "";
            this.Poids = 0;
            this.Famille = "";
            this.SousFamille = "";
            this.Designation = "";
        }

        public ItemBdPiece(string refPiece, decimal poids, string designation)
        {
            this.Reference = refPiece;
            this.Poids = poids;
            this.Famille = "";
            this.SousFamille = "";
            this.Designation = designation;
        }
    }
}
