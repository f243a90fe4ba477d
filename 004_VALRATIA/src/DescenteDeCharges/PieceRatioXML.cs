/*
 * XML shapes for a pieces list, where each piece carries code and ratio attributes read as text.
 * TempPieceNOEMI is a plain holder with code, designation, quantity, weight and an integer ratio.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace VALRATIA.DescenteDeCharges
{
    [XmlRoot(ElementName = "piece")]
    public class PieceRatioXML
    {
        [XmlAttribute("code")]
        public string Code { get; set; }

        [XmlAttribute("ratio")]
        public string Ratio { get; set; }
    }

    [XmlRoot(ElementName = "pieces")]
    public class PieceRatioXMLs
    {
        [XmlElement("piece")]
        public List<PieceRatioXML> PieceList { get; set; }
    }

    public class TempPieceNOEMI
    {
        public string code;
        public string designation;
        public int quantite;
        public double poids;
        public int ratio;
    }
}
