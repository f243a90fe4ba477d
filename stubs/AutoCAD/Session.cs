// The stand-in host's own state (not part of the host's API): the active document, the input that
// answers prompts, the log of what the add-ins ask of the host. The runner and tests set it up.
using System;
using System.Collections.Generic;
using System.IO;
using Autodesk.AutoCAD.ApplicationServices;

namespace AcadStandIn
{
    public static class Session
    {
        private static TextReader input = Console.In;

        public static DocumentCollection Documents { get; } = new DocumentCollection { MdiActiveDocument = new Document() };

        // Every string sent with SendStringToExecute, in order.
        public static List<string> Sent { get; } = new List<string>();

        public static Dictionary<string, object> SystemVariables { get; } =
            new Dictionary<string, object> { { "CLAYER", "0" } };

        public static TextWriter Out { get; set; } = Console.Out;

        // Lines that answer prompts and dialogs; a null line is the end of input.
        public static TextReader Input { get => input; set => input = value ?? TextReader.Null; }

        public static bool EndOfInput { get; private set; }

        public static string ReadLine()
        {
            string line = EndOfInput ? null : input.ReadLine();
            if (line == null) EndOfInput = true;
            return line;
        }

        internal static string Prompt(string message)
        {
            string line = ReadLine();
            Log((message ?? "").TrimStart('\n') + " " + (line ?? "*Cancel*"));
            return line;
        }

        public static void Log(string text)
        {
            lock (Sent) Out.WriteLine(text);
        }

        // A new drawing: a fresh document, input and log.
        public static void Reset(TextReader newInput)
        {
            Documents.MdiActiveDocument = new Document();
            Sent.Clear();
            SystemVariables.Clear();
            SystemVariables["CLAYER"] = "0";
            Input = newInput;
            EndOfInput = false;
        }
    }
}
