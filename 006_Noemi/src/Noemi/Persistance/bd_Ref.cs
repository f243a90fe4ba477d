/*
 * Stores a user reference for each part reference in an XML file through XmlSerializer. bd_Ref
 * holds the list, and RefPiece holds one pair.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace Noemi.Persistance
{
    public class bd_Ref
    {
        [XmlArray("references")]
        [XmlArrayItem("refPiece")]
        public List<RefPiece> listRefPiece;

        public bd_Ref()
        {
            this.listRefPiece = new List<RefPiece>();
        }
        /// <summary>
        /// Any read failure, such as a missing file or malformed XML, returns an empty bd_Ref, so a
        /// missing file gives an empty list.
        /// </summary>
        public static bd_Ref lireRef(string filePath)
        {
            try
            {
                bd_Ref uneBdRef;
                XmlSerializer xser = new XmlSerializer(typeof(bd_Ref));
                using (StreamReader sr = new StreamReader(filePath))
                {
                    uneBdRef = (bd_Ref)xser.Deserialize(sr);
                }
                return uneBdRef;
            }
            catch (Exception)
            {
                return new bd_Ref();
            }
        }

        /// <summary>
        /// Unlike lireRef, this method lets write errors reach the caller.
        /// </summary>
        public static void ecrireRef(string filePath, bd_Ref bdRef)
        {
            try
            {
                XmlSerializer xser = new XmlSerializer(typeof(bd_Ref));
                using (StreamWriter sw = new StreamWriter(filePath))
                {
                    xser.Serialize(sw, bdRef);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }

    /// <summary>
    /// Pairs a part Reference with a RefUser; both are written as attributes of a refPiece element.
    /// </summary>
    public class RefPiece
    {
        [XmlAttribute("Reference")]
        public string Reference;

        [XmlAttribute("RefUser")]
        public string RefUser;

        /// <summary>
        /// Parameterless constructor needed by XmlSerializer.
        /// </summary>
        public RefPiece(){}

        public RefPiece(string refPiece, string refUser)
        {
            this.Reference = refPiece;
            this.RefUser = refUser;
        }
    }
}
