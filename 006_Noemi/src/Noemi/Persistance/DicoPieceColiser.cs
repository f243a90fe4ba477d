/*
 * A string-to-integer dictionary with its own XML form. Each entry is written as an item element
 * whose id attribute holds the key and whose text holds the quantity.
 */
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace Noemi.Persistance
{
    [System.Serializable()]
    public class DicoPieceColiser : Dictionary<string, int>, IXmlSerializable
    {
        private const string ItemNodeName = "item";
        private const string KeyNodeName = "id";

        public XmlSchema GetSchema()
        {
            return null;
        }

        /// <summary>
        /// The enclosing element is consumed here: the loop reads item elements up to its end tag,
        /// and the final ReadEndElement closes it. An empty enclosing element returns right after
        /// being read. A repeated id makes Add throw, and non-integer text makes ReadContentAsInt
        /// throw.
        /// </summary>
        public void ReadXml(XmlReader reader)
        {
            var wasEmpty = reader.IsEmptyElement;
            reader.Read();

            if (wasEmpty)
                return;

            while (reader.NodeType != XmlNodeType.EndElement)
            {
                // The key is read from the attribute first. ReadStartElement then moves back from
                // the attribute to the item element and enters it.
                reader.MoveToAttribute(KeyNodeName);
                var key = reader.ReadContentAsString();

                reader.ReadStartElement(ItemNodeName);
                var quantite = reader.ReadContentAsInt();
                reader.ReadEndElement();

                this.Add(key, quantite);

                reader.MoveToContent();
            }

            reader.ReadEndElement();
        }

        /// <summary>
        /// Writes only the item elements; the enclosing element comes from the caller, as
        /// XmlSerializer does for pieceColiser.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            foreach (var item in this)
            {
                writer.WriteStartElement(ItemNodeName);
                writer.WriteStartAttribute(KeyNodeName);
                writer.WriteString(item.Key);
                writer.WriteEndAttribute();

                writer.WriteValue(item.Value);
                writer.WriteEndElement();
            }
        }
    }
}
