/*
 * Maps an XML document whose root element is dec. It holds a list of phases, each with an id
 * attribute, a colour and its parts, plus client, chantier and plan elements. Quantities and
 * weights stay as strings in the file and are converted on demand by Piece.getQuantite and
 * Piece.getPoids.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace Noemi.Persistance
{
    public class Phase
    {
        [XmlArray("pieces")]
        [XmlArrayItem("piece")]
        public List<Piece> pieces;

        [XmlAttribute("id")]
        public string id { get; set; }

        /// <summary>
        /// Colour stored as an integer in a color element.
        /// </summary>
        [XmlElement("color")]
        public int Color { get; set; }
    }

    /// <summary>
    /// Top-level part of a phase, distinct from the nested Colis.Piece.
    /// </summary>
    public class Piece
    {
        [XmlElement("code")]
        public string code { get; set; }

        [XmlElement("designation")]
        public string designation { get; set; }

        [XmlElement("quantite")]
        public string quantite { get; set; }

        [XmlElement("poids")]
        public string poids { get; set; }

        [XmlElement("type")]
        public string type { get; set; }

        /// <summary>
        /// ',' becomes '.' before the parse under the invariant culture, so "2,5" is read as "2.5"
        /// where the dot is the decimal separator. The cast truncates, so 2.5 gives 2. A null or
        /// unparsable value gives 0.
        /// </summary>
        public int getQuantite()
        {
            try
            {
                return (int)System.Convert.ToDecimal(quantite.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
            }
            catch
            {
                return 0;                
            }
        }

        /// <summary>
        /// Same conversion as getQuantite but without truncation, so "12,5" gives 12.5. A null or
        /// unparsable weight gives 0; for example, "1.234,5" becomes "1.234.5", fails to parse and
        /// gives 0.
        /// </summary>
        public decimal getPoids()
        {
            try
            {                
                return System.Convert.ToDecimal(poids.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
            }
            catch
            {
                return 0;
            }
        }
    }

    public class Attributs
    {
        /// <summary>
        /// The property is named entreprise but is stored in the file as a client element.
        /// </summary>
        [XmlElement("client")]
        public string entreprise { get; set; }

        [XmlElement("chantier")]
        public string chantier { get; set; }

        [XmlElement("plan")]
        public string plan { get; set; }
    }

    [XmlRoot("dec")]
    public class bd_scaffCadDecompte
    {
        [XmlArray("phases")]
        [XmlArrayItem("phase")]
        public List<Phase> phases;

        [XmlElement("attributs")]
        public Attributs attributs { get; set; }       
    }
}
