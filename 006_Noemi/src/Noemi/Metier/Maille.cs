/*
 * Holds index, flag and degagement fields as public members that XmlSerializer writes under
 * elements of the same names. The empty constructor lets the serializer create instances.
 */
using System.Xml.Serialization;

namespace Noemi.Metier
{
    public class Maille
    {
        [XmlElement("indexNUDM")]
        public int indexNUDM;
        [XmlElement("indexNUDA")]
        public int indexNUDA ;
        [XmlElement("isAcces")]
        public bool isAcces;
        [XmlElement("indexNUDD")]
        public int indexNUDD;
        [XmlElement("isDiago")]
        public bool isDiago;
        [XmlElement("typeDegagement")]
        public int typeDegagement;
        [XmlElement("orientationDegagement")]
        public string orientationDegagement;
        [XmlElement("indexHauteurDegagement")]
        public int indexHauteurDegagement;
        public Maille()
        { }
    }
}
