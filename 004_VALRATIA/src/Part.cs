/*
 * Describes one part line read from or written to XML. Code, designation, quantity and weight map
 * to the elements code, designation, quantite and poids. A Phase holds a list of these under its
 * pieces element.
 */
using System.Xml.Serialization;

namespace VALRATIA
{
    public class Part
    {
        #region Properties
        [XmlElement("code")]
        public string Code
        {
            get;
            set;
        }

        [XmlElement("designation")]
        public string Description
        {
            get;
            set;
        }

        [XmlElement("quantite")]
        public int Quantity
        {
            get;
            set;
        }

        [XmlElement("poids")]
        public double Weight
        {
            get;
            set;
        }
        #endregion


        #region Constructor
        // Parameterless constructor needed for XML deserialization
        public Part()
        {
        }
        #endregion
    }
}
