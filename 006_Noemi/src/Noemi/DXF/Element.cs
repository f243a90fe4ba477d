using System.Collections.Generic;

namespace Noemi.DXF
{
    /// <summary>
    /// Base of every DXF element: a start tag, its code/value pairs, its child elements and an end
    /// tag, written in that order by Writer. A tag whose value is 0 is not written.
    /// </summary>
    public abstract class Element
    {
        public Data startTag = new Data(0, 0);
        public Data endTag = new Data(0, 0);
        public List<Data> data = new List<Data>();
        public List<Element> elements = new List<Element>();
        public List<int> dataAcceptanceList = new List<int>();
        // Raw text written in place of the whole element.
        public string texteBrut = null;
        // Block texts written just before the ENDBLK end tag.
        public string Entitees = null;

        public Element() { }

        /// <summary>
        /// A named section: 0 SECTION, 2 name, its elements, 0 ENDSEC.
        /// </summary>
        public Element(string name)
        {
            startTag = new Data(0, "SECTION");
            data.Add(new Data(2, name));
            endTag = new Data(0, "ENDSEC");
        }

        public void AddData(Data d) { data.Add(d); }

        public void AddData(int code, object value) { data.Add(new Data(code, value)); }

        /// <summary>
        /// Replaces the first pair of that code, or adds it when there is none.
        /// </summary>
        public void AddReplace(int code, object value)
        {
            int i = GetIndexFor(code);
            if (i == -1)
                data.Add(new Data(code, value));
            else
                data[i] = new Data(code, value);
        }

        public void InsertData(int index, Data d) { data.Insert(index, d); }

        public int DataCount() { return data.Count; }

        public Data GetData(int index) { return data[index]; }

        public int GetIndexFor(int code)
        {
            for (int i = 0; i < data.Count; i++)
            {
                if (data[i].code == code) return i;
            }
            return -1;
        }

        /// <summary>
        /// The first pair of that code; a pair with a null value when there is none.
        /// </summary>
        public Data GetDataFor(int code)
        {
            int i = GetIndexFor(code);
            return i == -1 ? new Data(code, null) : data[i];
        }

        public void AddElement(Element e) { elements.Add(e); }

        public int ElementCount() { return elements.Count; }

        public Element GetElement(int index) { return elements[index]; }

        public void RemoveElementAt(int index) { elements.RemoveAt(index); }
    }
}
