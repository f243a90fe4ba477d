// Stand-in for part of Excel's COM interop assembly (Microsoft.Office.Interop.Excel), for the main
// program's NoemiExcel: an Excel application that opens workbooks by path, runs macros by name and
// records every request in Journal, so what the program asks of Excel can be seen. Only the members
// NoemiExcel calls.
using System;
using System.Collections.Generic;
using System.IO;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlWindowState
    {
        xlMaximized = -4137,
        xlMinimized = -4140,
        xlNormal = -4143
    }

    public class Application
    {
        /// <summary>Every request made to the stand-in, in order.</summary>
        public static readonly List<string> Journal = new List<string>();

        private readonly Workbooks workbooks;
        private bool visible;
        private XlWindowState windowState = XlWindowState.xlNormal;

        public Application()
        {
            workbooks = new Workbooks(this);
            Journal.Add("Application");
        }

        public Workbooks Workbooks { get { return workbooks; } }

        public bool Visible
        {
            get { return visible; }
            set { visible = value; Journal.Add("Visible=" + value); }
        }

        public XlWindowState WindowState
        {
            get { return windowState; }
            set { windowState = value; Journal.Add("WindowState=" + value); }
        }

        /// <summary>
        /// Records the macro's name and its arguments that were given (Missing ones are left out).
        /// </summary>
        public object Run(object Macro, params object[] args)
        {
            List<string> given = new List<string>();
            foreach (object a in args)
            {
                if (a != null && !(a is System.Reflection.Missing))
                {
                    given.Add(Describe(a));
                }
            }
            Journal.Add("Run " + Macro + "(" + string.Join("; ", given) + ")");
            return null;
        }

        public void Quit()
        {
            Journal.Add("Quit");
        }

        private static string Describe(object a)
        {
            Array array = a as Array;
            if (array == null)
            {
                return a.ToString();
            }
            List<string> values = new List<string>();
            foreach (object v in array)
            {
                if (v != null)
                {
                    values.Add(v.ToString());
                }
            }
            return "[" + string.Join(",", values) + "]";
        }
    }

    public class ApplicationClass : Application
    {
    }

    public class Workbooks
    {
        private readonly Application application;
        private readonly List<Workbook> list = new List<Workbook>();

        internal Workbooks(Application application)
        {
            this.application = application;
        }

        public int Count { get { return list.Count; } }

        /// <summary>Workbooks are numbered from 1, as in Excel.</summary>
        public Workbook this[object index] { get { return list[Convert.ToInt32(index) - 1]; } }

        /// <summary>
        /// Opens the workbook at that path; the file must exist.
        /// </summary>
        public Workbook Open(string Filename, params object[] options)
        {
            if (!File.Exists(Filename))
            {
                throw new FileNotFoundException("Workbook not found", Filename);
            }
            Workbook w = new Workbook(Filename);
            list.Add(w);
            Application.Journal.Add("Open " + Filename);
            return w;
        }
    }

    public class Workbook
    {
        private readonly string fullName;

        internal Workbook(string fullName)
        {
            this.fullName = fullName;
        }

        public string Path { get { return System.IO.Path.GetDirectoryName(fullName); } }

        public string Name { get { return System.IO.Path.GetFileName(fullName); } }

        public void Activate()
        {
            Application.Journal.Add("Activate " + fullName);
        }
    }
}
