/*
 * One phase of the XML parts list: an id attribute, a color element and the parts listed under
 * pieces. Phases sort by their id.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace VALRATIA
{
    public class Phase : IComparable<Phase>
    {
        #region Properties
        [XmlAttribute("id")]
        public string Id
        {
            get;
            set;
        }

        [XmlElement("color")]
        public int Color
        {
            get;
            set;
        }

        [XmlArray("pieces")]
        [XmlArrayItem("piece")]
        public List<Part> Parts
        {
            get;
            set;
        }
        #endregion


        #region Constructor
        // Parameterless constructor needed for XML deserialization
        public Phase()
        {
            Parts = new List<Part>();
        }
        #endregion


        #region CompareTo
        /// <summary>
        /// Ids are compared as text, not numbers, so id "10" sorts before "9"; a null Id on this
        /// phase throws.
        /// </summary>
        public int CompareTo(Phase other)
        {
            return Id.CompareTo(other.Id);
        }
        #endregion
    }
}
