using Noemi.Utilitaires;

namespace Noemi.DXF
{
    /// <summary>
    /// A block definition of the BLOCKS section: 0 BLOCK, its header pairs (2 name, 70, base point,
    /// 3 name, 1), its entities, then 0 ENDBLK. Blocks read from a library keep their entities as
    /// text in Entitees.
    /// </summary>
    public class Block : Element
    {
        public Block()
        {
            startTag = new Data(0, "BLOCK");
            endTag = new Data(0, "ENDBLK");
            AddData(new Data(5, ToolBox.getCode5()));
            AddData(new Data(100, "AcDbEntity"));
            AddData(new Data(8, "0"));
            AddData(new Data(100, "AcDbBlockBegin"));
        }

        public Block(string name) : this()
        {
            SetName(name);
            setCodesFinaux(name);
        }

        public string Name
        {
            get { return (string)GetDataFor(2).value; }
        }

        public void SetName(string name)
        {
            AddReplace(2, name);
        }

        /// <summary>
        /// The pairs that follow the name: flags, base point at the origin, name again, description.
        /// </summary>
        public void setCodesFinaux(string name)
        {
            AddData(new Data(70, 0));
            AddData(new Data(10, 0.0));
            AddData(new Data(20, 0.0));
            AddData(new Data(30, 0.0));
            AddData(new Data(3, name));
            AddData(new Data(1, ""));
        }

        public void AddEntity(Entity e)
        {
            AddElement(e);
        }
    }
}
