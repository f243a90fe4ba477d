/*
 * Maps the packing data file to objects. A colisage root holds packages, each with its listed
 * parts, a per-part quantity dictionary and two decimal settings. lireColisage and ecrireColisage
 * read and write the whole file with XmlSerializer. total is a runtime field kept out of the file
 * and zeroed by initTotalColis.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace Noemi.Persistance
{
    [XmlRoot("colisage")]
    public class bd_Colisage
    {
        [XmlArray("listColis")]
        [XmlArrayItem("colis")]
        public List<Colis> listColis;

        /// <summary>
        /// Sets total to 0 on every package, so a new accumulation starts from zero. It throws if
        /// listColis is null.
        /// </summary>
        public void initTotalColis()
        {
            foreach (var item in this.listColis)
            {
                item.total = 0;
            }
        }

        public static bd_Colisage lireColisage(string filePath)
        {
            try
            {
                bd_Colisage bd_Colisage;
                XmlSerializer xSer = new XmlSerializer(typeof(bd_Colisage));
                // Errors such as a missing file or malformed XML reach the caller.
                using (StreamReader sR = new StreamReader(filePath))
                {
                    bd_Colisage = (bd_Colisage)xSer.Deserialize(sR);
                }
                return bd_Colisage;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public static void ecrireColisage(string filePath, bd_Colisage bdColisage)
        {
            try
            {
                XmlSerializer xSer = new XmlSerializer(typeof(bd_Colisage));
                using (StreamWriter sW = new StreamWriter(filePath))
                {
                    xSer.Serialize(sW, bdColisage);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }

    public class Colis
    {
        [XmlArray("listPieceColis")]
        [XmlArrayItem("pieceColis")]
        public List<Piece> listPieceColis;

        /// <summary>
        /// Written in DicoPieceColiser's own XML form: item elements, each with an id attribute.
        /// </summary>
        [XmlElement("pieceColiser")]
        public DicoPieceColiser pieceColiser;

        [XmlElement("supplement")]
        public decimal supplement { get; set; }

        [XmlElement("maxRepartie")]
        public decimal maxRepartie { get; set; }

        /// <summary>
        /// Not saved in the file; it only exists at run time.
        /// </summary>
        [XmlIgnore]
        public decimal total { get; set; }

        /// <summary>
        /// Nested class, distinct from the top-level Piece in bd_Decompte; listPieceColis uses this
        /// nested one.
        /// </summary>
        public class Piece
        {
            [XmlElement("reference")]
            public string reference { get; set; }

            [XmlElement("designation")]
            public string designation { get; set; }

            [XmlElement("nombre")]
            public int nombre { get; set; }
        }
    }
}
