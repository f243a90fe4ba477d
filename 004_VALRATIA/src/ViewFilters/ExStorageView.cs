/*
 * Saves an on/off flag on a Revit element through extensible storage and reads it back, following
 * the same pattern as the color storage but under its own schema GUID and a BELSALIX_VIEW field.
 * The flag is written as a single byte, 1 for true and 0 for false, under the FILTER_OVERRIDE key
 * of a string-to-byte map.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.ExtensibleStorage;
using System;
using System.Collections.Generic;

namespace VALRATIA.ViewFilters
{
    /// <summary>
    /// Expose methods to save whether the filter override of an element is active or not 
    /// </summary>
    public class ExStorageView
    {
        Document m_doc;
        Guid guid;

        public ExStorageView(Document doc)
        {
            m_doc = doc;
            guid = new Guid("8CD90763-2EA8-4DFE-9548-3C82F22FC63A");
        }

        public void setDataInDocument(Element e, bool isFilter)
        {
            Schema schema = Schema.Lookup(guid);
            if (schema == null) { schema = CreateSchema(); }
            Entity entity = new Entity(schema);
            Field field = schema.GetField("BELSALIX_VIEW");

            // Use the dictionary type to set the map.
            IDictionary<string, byte> filterMap = new Dictionary<string, byte>();
            filterMap.Add("FILTER_OVERRIDE", (byte)(isFilter? 1:0));
            entity.Set<IDictionary<string, byte>>(field, filterMap);
            e.SetEntity(entity);
        }

        public bool getDataInDocument(Element e)
        {
            Schema schema = Schema.Lookup(guid);
            // When the schema was never built, or the element carries no entity for it, the flag
            // reads as false, the same result as a stored 0.
            if (schema == null) { return false; }
            Entity entity = e.GetEntity(schema);
            if (entity.SchemaGUID != schema.GUID) { return false; }
            Field field = schema.GetField("BELSALIX_VIEW");
            IDictionary<string, byte> filterMap = entity.Get<IDictionary<string, byte>>(field);
            // Any stored byte other than 1 reads as false.
            return (filterMap["FILTER_OVERRIDE"] == 1);
        }

        private Schema CreateSchema()
        {
            SchemaBuilder schemaBuilder = new SchemaBuilder(guid);
            schemaBuilder.SetReadAccessLevel(AccessLevel.Public);
            schemaBuilder.SetWriteAccessLevel(AccessLevel.Vendor);
            schemaBuilder.SetVendorId("ENTR"); 
            schemaBuilder.SetSchemaName("BELSALIX");
            FieldBuilder fieldBuilderClosed = schemaBuilder.AddMapField("BELSALIX_VIEW", typeof(string), typeof(byte));
            fieldBuilderClosed.SetDocumentation("A stored filter value.");
            return schemaBuilder.Finish();
        }
    }
}
