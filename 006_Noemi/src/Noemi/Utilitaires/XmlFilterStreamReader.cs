using System.IO;
using System.Text;

namespace Noemi.Utilitaires
{
    /// <summary>
    /// Reads a text file for the XML serializer, replacing each character that XML 1.0 does not
    /// allow (control characters other than tab, line feed and carriage return) by a space, so a
    /// take-off file written with such characters still loads.
    /// </summary>
    public class XmlFilterStreamReader : StreamReader
    {
        public XmlFilterStreamReader(string path, Encoding encoding) : base(path, encoding)
        {
        }

        public override int Read()
        {
            int c = base.Read();
            return c == -1 ? c : filtrer((char)c);
        }

        public override int Peek()
        {
            int c = base.Peek();
            return c == -1 ? c : filtrer((char)c);
        }

        public override int Read(char[] buffer, int index, int count)
        {
            int nb = base.Read(buffer, index, count);
            for (int i = index; i < index + nb; i++)
            {
                buffer[i] = filtrer(buffer[i]);
            }
            return nb;
        }

        private static char filtrer(char c)
        {
            bool valide = c == 0x9 || c == 0xA || c == 0xD || (c >= 0x20 && c <= 0xD7FF) || (c >= 0xE000 && c <= 0xFFFD) || char.IsSurrogate(c);
            return valide ? c : ' ';
        }
    }
}
