/*
 * Stores an RGB color on a Revit element through extensible storage and reads it back, so the
 * color is saved with the document. Both accessors look the schema up by the fixed GUID set in the
 * constructor, but only the setter creates the schema when it is missing, so a read before any
 * write returns Color.InvalidColorValue. The color is kept as a string-to-byte map with one entry
 * per channel under the COLOR_R, COLOR_G and COLOR_B keys.
 */
using System;
using System.Collections.Generic;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.ExtensibleStorage;

namespace VALRATIA.ViewFilters
{
    /// <summary>
    /// Expose methods to set and get a color on an element so it will be saved in the revit document
    /// </summary>
    public class ExStorageColor
    {
        Document m_doc;
        Guid guid;

        public ExStorageColor(Document doc)
        {
            this.m_doc = doc;
            // Both methods find the schema through this GUID, so colors stored under one value are
            // not found if it changes.
            guid = new Guid("61273DDA-6EA7-4C14-9A13-2799BD01C27A");
        }

        public void setDataInDocument(Element e, Color color)
        {
            Schema schema = Schema.Lookup(guid);
            // Schema.Lookup returns null until the schema has been built, so the first write in a
            // session builds it.
            if( schema == null) { schema = CreateSchema(); }
            Entity entity = new Entity(schema);
            Field field = schema.GetField("BELSALIX_COLOR");

            // Use the dictionary type to set the map.
            IDictionary<string, byte> colorMap = new Dictionary<string, byte>();
            colorMap.Add("COLOR_R", color.Red);
            colorMap.Add("COLOR_G", color.Green);
            colorMap.Add("COLOR_B", color.Blue);
            entity.Set<IDictionary<string, byte>>(field, colorMap);

            // Replaces any entity of this schema already on the element; since this modifies the
            // element, the call needs an open transaction.
            e.SetEntity(entity);
        }

        public Autodesk.Revit.DB.Color getDataInDocument(Element e)
        {
            Schema schema = Schema.Lookup(guid);
            if (schema == null) { return Autodesk.Revit.DB.Color.InvalidColorValue; }
            Entity entity = e.GetEntity(schema);
            // An element with no stored entity gives back an entity whose schema GUID does not
            // match, and that case is read as no color.
            if (entity.SchemaGUID != schema.GUID) { return Autodesk.Revit.DB.Color.InvalidColorValue; }
            Field field = schema.GetField("BELSALIX_COLOR");
            IDictionary<string, byte> colorMap = entity.Get<IDictionary<string, byte>>(field);
            return new Autodesk.Revit.DB.Color(colorMap["COLOR_R"], colorMap["COLOR_G"], colorMap["COLOR_B"]);
        }

        private Schema CreateSchema()
        {
            SchemaBuilder schemaBuilder = new SchemaBuilder(guid);
            schemaBuilder.SetReadAccessLevel(AccessLevel.Public);
            schemaBuilder.SetWriteAccessLevel(AccessLevel.Vendor);
            schemaBuilder.SetVendorId("ENTR");
            schemaBuilder.SetSchemaName("BELSALIX");
            FieldBuilder fieldBuilderClosed = schemaBuilder.AddMapField("BELSALIX_COLOR", typeof(string), typeof(byte));
            fieldBuilderClosed.SetDocumentation("A stored color value.");
            return schemaBuilder.Finish();
        }

    }
}
