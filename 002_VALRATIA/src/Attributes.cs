/*
 * XML-serialisable holder for three names, mapped to the elements client, chantier and plan.
 */
using System.Xml.Serialization;

namespace VALRATIA
{
    public class Attributes
    {
        [XmlElement("client")]
        public string Company { set; get; }

        [XmlElement("chantier")]
        public string Site { set; get; }

        [XmlElement("plan")]
        public string Drawing { set; get; }
    }
}
