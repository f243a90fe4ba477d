/*
 * Root of an XML document whose root element is dec, holding an attributs element and a phases
 * list of phase items.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace VALRATIA
{
    [XmlRoot("dec")]
    public class PartsList
    {
        #region Properties
        [XmlElement("attributs")]
        public Attributes Attributes
        {
            get;
            set;
        }

        [XmlArray("phases")]
        [XmlArrayItem("phase")]
        public List<Phase> Phases
        {
            get;
            set;
        }
        #endregion

        #region Constructor
        /// <summary>
        /// Both properties start non-null, so a new list can be filled or serialized without null
        /// checks.
        /// </summary>
        public PartsList()
        {
            Attributes = new Attributes();
            Phases = new List<Phase>();
        }
        #endregion
    }
}
