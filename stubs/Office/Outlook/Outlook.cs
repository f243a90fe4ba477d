// Stand-in for part of Outlook's COM interop assembly (Microsoft.Office.Interop.Outlook), for the
// main program's MailOutlook: mail drafts with a subject and attachments; displaying a draft records
// it in Journal (subject and attached files), so what the program hands to Outlook can be seen.
// Only the members MailOutlook calls.
using System.Collections.Generic;
using System.IO;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType
    {
        olMailItem = 0
    }

    [System.Runtime.InteropServices.ProgId("Outlook.Application")]
    public class Application
    {
        /// <summary>Every draft displayed, as "subject | file; file".</summary>
        public static readonly List<string> Journal = new List<string>();

        public object CreateItem(OlItemType ItemType)
        {
            return new MailItem();
        }
    }

    public class MailItem
    {
        private readonly Attachments attachments = new Attachments();

        public string Subject { get; set; }

        public Attachments Attachments { get { return attachments; } }

        public void Display(object Modal)
        {
            Application.Journal.Add(Subject + " | " + string.Join("; ", attachments.Files));
        }
    }

    public class Attachments
    {
        internal readonly List<string> Files = new List<string>();

        public int Count { get { return Files.Count; } }

        /// <summary>
        /// Attaches the file at that path; the file must exist.
        /// </summary>
        public Attachment Add(object Source, object Type, object Position, object DisplayName)
        {
            string path = (string)Source;
            if (!File.Exists(path))
            {
                throw new FileNotFoundException("Attachment not found", path);
            }
            Files.Add(path);
            return new Attachment(path);
        }
    }

    public class Attachment
    {
        internal Attachment(string path)
        {
            FileName = System.IO.Path.GetFileName(path);
        }

        public string FileName { get; private set; }
    }
}
