/*
 * Groups the HEADER, ENTITIES, BLOCKS, TABLES and OBJECTS sections of one drawing; only entities
 * is created up front, and the rest stay null until their setter is called.
 */
namespace Noemi.DXF
{
    public class Document
    {
        internal Header header;
        internal Entities entities;
        internal Blocks blocks;
        internal Tables tables;
        internal Objects objects;

        public Document()
        {
            entities = new Entities();
        }

        public void SetHeader(Header h) { header = h; }
        public void SetEntities(Entities e) { entities = e; }
        public void SetBlocks(Blocks b) { blocks = b; }
        public void SetTables(Tables t) { tables = t; }
        public void SetObjects(Objects o) { objects = o; }
    }
}
