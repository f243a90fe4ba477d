using Noemi.Utilitaires;
using System;
using System.Globalization;
using System.IO;

namespace Noemi.DXF
{
    public static class Writer
    {
        public static void Write(Document d, StreamWriter sw)
        {
            // The sections are written in file order: header, tables, blocks, then entities. The
            // EOF marker must come last.
            WriteHeader(d.header, sw);
            WriteTables(d.tables, sw);
            WriteBlocks(d.blocks, sw);
            WriteEntities(d.entities, sw);
            WriteData(new Data(0, "EOF"), sw);

            // This closes the stream, so the caller cannot write to it afterwards.
            sw.Close();
        }

        public static void WriteHeader(Header h, StreamWriter sw)
        {
            if(h == null)
            {
                return;
            }

            WriteElement(h, sw);
        }


        public static void WriteEntities(Entities e, StreamWriter sw)
        {
            if (e == null)
            {
                return;
            }

            WriteElement(e, sw);
        }

        public static void WriteBlocks(Blocks b, StreamWriter sw)
        {
            if (b == null)
            {
                return;
            }

            WriteElement(b, sw);
        }


        public static void WriteTables(Tables t, StreamWriter sw)
        {
            if (t == null)
            {
                return;
            }

            WriteElement(t, sw);
        }

        public static void WriteObjects(Objects o, StreamWriter sw)
        {
            if (o == null)
            {
                return;
            }

            WriteElement(o, sw);
        }


        public static void WriteElement(Element e, StreamWriter sw)
        {
            // No element, return without writing.
            if (e == null)
            {
                return;
            }

            // There is unparsable string, write it and retun without parsing
            if (e.texteBrut != null)
            {
                // A raw string replaces the whole element, so its tags, data and children are not
                // written.
                sw.Write(e.texteBrut);
                return;
            }

            // The check only matches a boxed int 0, which marks a missing tag. A string "0" would
            // still be written.
            if (e.startTag.value.Equals(0) == false) // Element value 0 is not for writing
            {
                WriteData(e.startTag, sw);
            }

            for (int i = 0; i < e.DataCount(); ++i)
            {
                WriteData(e.GetData(i), sw);
            }

            for (int i = 0; i < e.ElementCount(); ++i)
            {
                WriteElement(e.GetElement(i), sw);
            }

            if (e.endTag.value.Equals(0) == false) // Element value 0 is not for writing
            {
                // Block texts go just before the ENDBLK end tag, so they stay inside the block.
                if(e.endTag.value.Equals("ENDBLK"))
                {
                    // Null, empty, or a single space all mean there are no block texts.
                    if(e.Entitees != "" && e.Entitees != null && e.Entitees != " ")
                    {
                        WriteBlockEntitees(e.Entitees, sw);
                    }
                }
                WriteData(e.endTag, sw);
            }
        }

        public static void WriteData(Data d, StreamWriter sw)
        {
            // A code of -10 marks data that must not be written at all.
            if(d.code == -10)
            {
                return;
            }

            sw.Write(d.code);
            sw.Write("\n");

            // Single values are formatted with the invariant culture so the decimal separator is
            // always a dot, whatever the machine's regional settings are.
            if(d.value.GetType().ToString() == "System.Single")
            {
                sw.Write(((Single)d.value).ToString(CultureInfo.InvariantCulture));
            }
            else
            {
                sw.Write(d.value);
            }
            
            sw.Write("\n");
        }


        public static void WriteBlocksElements(Element e, StreamWriter sw)
        {
            // No element, return without writing.
            if (e == null)
            {
                return;
            }

            // There is unparsable string, write it and retun without parsing
            if (e.texteBrut != null)
            {
                sw.Write(e.texteBrut);
                return;
            }

            if (e.startTag.value.Equals(0) == false) // Element value 0 is not for writing
            {
                WriteData(e.startTag, sw);
            }

            for (int i = 0; i < e.DataCount(); ++i)
            {
                WriteData(e.GetData(i), sw);
            }

            for (int i = 0; i < e.ElementCount(); ++i)
            {
                // Children recurse through this method, so nested ENDBLK end tags also get the
                // block-end markers.
                WriteBlocksElements(e.GetElement(i), sw);
            }
            
            if (e.endTag.value.Equals(0) == false) // Element value 0 is not for writing
            {
                if(e.endTag.value.Equals("ENDBLK"))
                {
                    if(e.Entitees != "" && e.Entitees != null && e.Entitees != " ")
                    {
                        WriteBlockEntitees(e.Entitees, sw);    // we write the block texts
                    }
                }
                WriteData(e.endTag, sw);
                // After the ENDBLK end tag, this writes a new handle from getCode5 and the block-end
                // subclass markers. Each closed block gets its own handle.
                if(e.endTag.value.Equals("ENDBLK"))
                {
                    sw.WriteLine("5\n" + ToolBox.getCode5() + "\n100\nAcDbEntity\n8\n0\n100\nAcDbBlockEnd");
                }
            }
        }

        private static void WriteBlockEntitees(string ligne, StreamWriter sw)
        {
            if (ligne != null && ligne != "")
            {
                sw.WriteLine(ligne);
            }
        }
    }
}
