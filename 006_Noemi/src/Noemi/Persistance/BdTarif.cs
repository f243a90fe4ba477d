/*
 * Stores prices per part reference in an XML file through XmlSerializer. bd_Tarif holds the list,
 * and TarifPiece holds one reference with its sale price and rental price.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace Noemi.Persistance
{
    public class bd_Tarif
    {
        [XmlArray("tarifs")]
        [XmlArrayItem("tarifPiece")]
        public List<TarifPiece> listTarifPiece;

        public bd_Tarif()
        {
            this.listTarifPiece = new List<TarifPiece>();
        }
        /// <summary>
        /// Any read failure, including a missing file or malformed XML, yields an empty bd_Tarif
        /// instead of an exception. An absent file and an empty one therefore give the same result.
        /// </summary>
        public static bd_Tarif lireTarif(string filePath)
        {
            try
            {
                bd_Tarif uneBdRef;
                XmlSerializer xser = new XmlSerializer(typeof(bd_Tarif));
                using (StreamReader sr = new StreamReader(filePath))
                {
                    uneBdRef = (bd_Tarif)xser.Deserialize(sr);
                }
                return uneBdRef;
            }
            catch (Exception)
            {
                return new bd_Tarif();
            }
        }

        /// <summary>
        /// Unlike lireTarif, this method lets write errors reach the caller.
        /// </summary>
        public static void ecrireTarif(string filePath, bd_Tarif bdTarif)
        {
            try
            {
                XmlSerializer xser = new XmlSerializer(typeof(bd_Tarif));
                using (StreamWriter sw = new StreamWriter(filePath))
                {
                    xser.Serialize(sw, bdTarif);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }

    public class TarifPiece
    {
        [XmlAttribute("Reference")]
        public string Reference;

        /// <summary>
        /// XmlSerializer writes decimals in invariant format with a dot separator, which is not the
        /// fr-FR parsing used in bd_Pieces.ChargerPieceTarif.
        /// </summary>
        [XmlAttribute("PrixVenteHT")]
        public decimal PrixVenteHT;

        [XmlAttribute("PrixLocHT")]
        public decimal PrixLocHT;

        /// <summary>
        /// Parameterless constructor needed by XmlSerializer.
        /// </summary>
        public TarifPiece(){}

        public TarifPiece(string refPiece, decimal prixVente, decimal prixLoc)
        {
            this.Reference = refPiece;
            this.PrixVenteHT = prixVente;
            this.PrixLocHT = prixLoc;
        }
    }
}
