/*
 * Two dictionaries that XmlSerializer can write and read. The generic one nests each entry as
 * item, key and value elements and hands each key and value to its own XmlSerializer, so any
 * serializable types work. The string-to-string one uses a flatter form: item elements with a key
 * attribute and the value as text, the same shape as DicoPieceColiser.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace Noemi.Persistance
{
    [XmlRoot("dictionary")]
    [Serializable()]
    public class SerializableDictionary<TKey, TValue>
    : Dictionary<TKey, TValue>, IXmlSerializable
    {
        #region Private Fields

        private const string DictionaryNodeName = "dictionary";

        private const string ItemNodeName = "item";
        private const string KeyNodeName = "key";
        private const string ValueNodeName = "value";

        #endregion Private Fields

        #region Public Methods

        public XmlSchema GetSchema()
        {
            return null;
        }

        /// <summary>
        /// Reads the enclosing element, then one item per loop until the closing tag, then that
        /// tag. Each key and value must carry its own serializer's root element, so a string key
        /// appears as a key element containing a string element. An empty enclosing element returns
        /// early, and a repeated key makes Add throw.
        /// </summary>
        public void ReadXml(System.Xml.XmlReader reader)
        {
            bool wasEmpty = reader.IsEmptyElement;
            reader.Read();

            if (wasEmpty)
                return;

            // Created once per call and reused for every item.
            var keySerializer = new XmlSerializer(typeof(TKey));
            var valueSerializer = new XmlSerializer(typeof(TValue));

            while (reader.NodeType != System.Xml.XmlNodeType.EndElement)
            {
                reader.ReadStartElement(ItemNodeName);
                reader.ReadStartElement(KeyNodeName);
                TKey key = (TKey)keySerializer.Deserialize(reader);
                reader.ReadEndElement();

                reader.ReadStartElement(ValueNodeName);
                TValue value = (TValue)valueSerializer.Deserialize(reader);
                reader.ReadEndElement();

                reader.ReadEndElement();

                this.Add(key, value);
                // Skips whitespace between items so that the loop test sees either the next item
                // or the closing tag.
                reader.MoveToContent();
            }
            reader.ReadEndElement();
        }

        /// <summary>
        /// Writes only the items; the enclosing element comes from the caller.
        /// </summary>
        public void WriteXml(System.Xml.XmlWriter writer)
        {
            var keySerializer = new XmlSerializer(typeof(TKey));
            var valueSerializer = new XmlSerializer(typeof(TValue));

            foreach (var item in this)
            {
                writer.WriteStartElement(ItemNodeName);
                writer.WriteStartElement(KeyNodeName);
                keySerializer.Serialize(writer, item.Key);
                writer.WriteEndElement();

                writer.WriteStartElement(ValueNodeName);
                valueSerializer.Serialize(writer, item.Value);
                writer.WriteEndElement();

                writer.WriteEndElement();
            }
        }

        #endregion Public Methods
    }

    /// <summary>
    /// A separate, non-generic type that shares its name with the generic class.
    /// </summary>
    [Serializable]
    public class SerializableDictionary : Dictionary<string, string>, IXmlSerializable
    {
        private const string ItemNodeName = "item";
        private const string KeyNodeName = "key";
        private const string ValueNodeName = "value";

        public XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(XmlReader reader)
        {
            bool wasEmpty = reader.IsEmptyElement;
            reader.Read();

            if (wasEmpty)
                return;

            while (reader.NodeType != XmlNodeType.EndElement)
            {
                // The key comes from the key attribute. ReadStartElement then moves back to the
                // item element and enters it to read the text value.
                reader.MoveToAttribute(KeyNodeName);
                string key = reader.ReadContentAsString();

                reader.ReadStartElement(ItemNodeName);
                String valu = reader.ReadContentAsString();
                reader.ReadEndElement();

                this.Add(key, valu);

                reader.MoveToContent();
            }
            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            foreach (KeyValuePair<string, string> item in this)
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
