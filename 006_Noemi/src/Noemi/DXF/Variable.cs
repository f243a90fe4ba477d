/*
 * Header variable stored as two data items: code 9 with the name, then the caller's code with the
 * value. VarName and Value read them back by position.
 */
namespace Noemi.DXF
{
    public class Variable : Element
    {
        public Variable(string nume, int dataType, object val) : base()
        {
            startTag = new Data(0, 0);
            endTag = new Data(0, 0);

            data.Add(new Data(9, nume));
            data.Add(new Data(dataType, val));
        }
        public string VarName { get { return (string)data[0].value; } }
        public object Value { get { return data[1].value; } }

    }
}
