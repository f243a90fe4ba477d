using System.Xml.Serialization;

namespace VALRATIA
{
    /// <summary>
    /// représente une pièce : code, désignation, quantité et poids
    /// </summary>
    public class Part
    {
        /// <summary>
        /// The XML element names are French and must match the serialized files.
        /// </summary>
        [XmlElement("code")]
        public string Code { get; set; }

        [XmlElement("designation")]
        public string Description { get; set; }

        [XmlElement("quantite")]
        public int Quantity { get; set; }

        [XmlElement("poids")]
        public double Weight { get; set; }
    }
}
