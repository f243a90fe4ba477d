/*
 * Section named ENTITIES whose elements are the drawing's entities, added in call order.
 */
namespace Noemi.DXF
{
    public class Entities : Section
    {
        public Entities() : base("ENTITIES") { }
        public void AddEntity(Entity myEntity)
        {
            AddElement(myEntity);
        }
    }
}
