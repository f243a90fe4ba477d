/*
 * Serializes an object of any XML-serializable type T to a file as indented XML with no
 * declaration.
 */
using System.Xml.Serialization;

namespace VALRATIA
{
  public class GenericXmlSerializer<T>
  {
    public void Write(T obj, string fileName)
    {
      var headerSerializer = new XmlSerializer(typeof(T));
      var writerSettings = new System.Xml.XmlWriterSettings
      {
        OmitXmlDeclaration = true,
        ConformanceLevel = System.Xml.ConformanceLevel.Auto,
        Indent = true
      };

      using (var xmlWriter = System.Xml.XmlWriter.Create(fileName, writerSettings))
      {
        // This is where we exclude any namespaces from the XML document.
        var ns = new XmlSerializerNamespaces();
        // Mapping an empty prefix to an empty namespace stops the serializer from adding xmlns:xsi
        // and xmlns:xsd to the root element.
        ns.Add("", "");

        headerSerializer.Serialize(xmlWriter, obj, ns);
      }
    }
  }
}
