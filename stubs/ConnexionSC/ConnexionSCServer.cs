// Stand-in for the ConnexionSC licence web service that commonSC calls through MyWebServiceSC/Reference.vb:
// SOAP 1.1 (document/literal, namespace http://scaffcad.welverio.com/) over HTTP on 127.0.0.1, operations
// GetDataSet(iRequete, iNom_base) and UpdateSQL(iRequete, iData_Set, iNom_base) as the client sends them.
// It holds the table NOEMI_ADMIN.T_ACTIVATION (columns from its callers) with no row: a licence server stand-in
// always refuses, so no activation code is ever found, and UpdateSQL adds no row to it.
// Start: mono ConnexionSC.exe [port] (a free port when none; prints its URL and serves until its standard input
// closes); the host program's .config then gets, in
// <applicationSettings><commonSC.My.MySettings>, the setting commonSC_com_welverio_scaffcad2_ConnexionSC = the printed URL.
using System;
using System.Data;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml;
using System.Xml.Serialization;

namespace ConnexionSC
{
    public class ConnexionSCServer : IDisposable
    {
        public const string Ns = "http://scaffcad.welverio.com/";
        private const string SoapNs = "http://schemas.xmlsoap.org/soap/envelope/";

        private readonly HttpListener listener = new HttpListener();
        private readonly DataSet store = new DataSet("NOEMI_ADMIN");

        public int Port { get; }
        public string Url => "http://127.0.0.1:" + Port + "/webservice/webservicesc.asmx";

        public ConnexionSCServer(int port = 0)
        {
            DataTable activation = store.Tables.Add("T_ACTIVATION");
            activation.Columns.Add("LB_CODE_ACTIVATION", typeof(string));
            activation.Columns.Add("BL_ACTIVATION_ACTIVE", typeof(bool));
            activation.Columns.Add("DT_VERIFICATION", typeof(string));
            activation.Columns.Add("LB_VERSION_ACAD", typeof(string));
            activation.Columns.Add("LB_LOGIN", typeof(string));
            activation.Columns.Add("LB_IP", typeof(string));
            activation.PrimaryKey = new[] { activation.Columns["LB_CODE_ACTIVATION"] };

            Port = port != 0 ? port : FreePort();
            listener.Prefixes.Add("http://127.0.0.1:" + Port + "/");
            listener.Start();
            new Thread(Serve) { IsBackground = true, Name = "ConnexionSC" }.Start();
        }

        private static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); }
                catch (Exception) { return; }
                try { Answer(ctx); }
                catch (Exception e) { Console.Error.WriteLine(e); }
                finally { ctx.Response.Close(); }
            }
        }

        private void Answer(HttpListenerContext ctx)
        {
            var request = new XmlDocument();
            XmlElement op;
            try
            {
                request.Load(ctx.Request.InputStream);
                var nsm = new XmlNamespaceManager(request.NameTable);
                nsm.AddNamespace("soap", SoapNs);
                op = (XmlElement)request.SelectSingleNode("/soap:Envelope/soap:Body/*", nsm);
                if (op == null || op.NamespaceURI != Ns) throw new InvalidOperationException("no operation in the SOAP body");
            }
            catch (Exception e)
            {
                Fault(ctx, "soap:Client", e.Message);
                return;
            }
            lock (store)
            {
                try
                {
                    switch (op.LocalName)
                    {
                        case "GetDataSet":
                            DataSet ds = GetDataSet(Arg(op, "iRequete"), Arg(op, "iNom_base"));
                            Reply(ctx, "GetDataSet", w => new XmlSerializer(typeof(DataSet), new XmlRootAttribute("GetDataSetResult") { Namespace = Ns }).Serialize(w, ds));
                            break;
                        case "UpdateSQL":
                            var set = (DataSet)new XmlSerializer(typeof(DataSet), new XmlRootAttribute("iData_Set") { Namespace = Ns })
                                .Deserialize(new XmlNodeReader(op["iData_Set", Ns]));
                            bool notSaved = UpdateSQL(Arg(op, "iRequete"), set, Arg(op, "iNom_base"));
                            Reply(ctx, "UpdateSQL", w => w.WriteElementString("UpdateSQLResult", Ns, notSaved ? "true" : "false"));
                            break;
                        default:
                            Fault(ctx, "soap:Client", "unknown operation " + op.LocalName);
                            break;
                    }
                }
                catch (Exception e)
                {
                    Fault(ctx, "soap:Server", e.Message);
                }
            }
        }

        private static string Arg(XmlElement op, string name)
        {
            XmlElement e = op[name, Ns];
            if (e == null) throw new ArgumentException("missing " + name);
            return e.InnerText;
        }

        // SELECT * FROM NOEMI_ADMIN.T_x [WHERE col = 'v' | col LIKE '%v%'], as Connection_base_donnee writes it
        private static readonly Regex Select = new Regex(
            @"^SELECT \* FROM NOEMI_ADMIN\.(?<t>\w+)(?: WHERE (?<c>\w+) (?<op>=|LIKE) (?<v>'(?:[^']|'')*'))?$", RegexOptions.IgnoreCase);

        private DataTable Table(string requete, out string filter)
        {
            Match m = Select.Match(requete.Trim());
            if (!m.Success) throw new NotSupportedException("query not understood: " + requete);
            DataTable t = store.Tables[m.Groups["t"].Value];
            if (t == null) throw new ArgumentException("no table " + m.Groups["t"].Value);
            filter = m.Groups["c"].Success ? m.Groups["c"].Value + " " + m.Groups["op"].Value + " " + m.Groups["v"].Value : "";
            return t;
        }

        public DataSet GetDataSet(string iRequete, string iNom_base)
        {
            DataTable source = Table(iRequete, out string filter);
            var result = new DataSet();
            DataTable t = source.Clone();
            t.TableName = iNom_base;
            foreach (DataRow row in source.Select(filter)) t.ImportRow(row);
            result.Tables.Add(t);
            return result;
        }

        // Returns true when the changes are NOT saved, as the client reads it (Not_Saved).
        // Only rows already in the table are updated: the licence server adds no activation.
        public bool UpdateSQL(string iRequete, DataSet iData_Set, string iNom_base)
        {
            DataTable target = Table(iRequete, out _);
            DataTable changes = iData_Set.Tables[iNom_base];
            if (changes == null) return true;
            bool notSaved = false;
            foreach (DataRow row in changes.Rows)
            {
                if (row.RowState == DataRowState.Unchanged) continue;
                DataRow stored = target.Rows.Find(row["LB_CODE_ACTIVATION", row.RowState == DataRowState.Deleted ? DataRowVersion.Original : DataRowVersion.Current]);
                if (stored == null || row.RowState != DataRowState.Modified) { notSaved = true; continue; }
                foreach (DataColumn c in target.Columns)
                    if (changes.Columns.Contains(c.ColumnName)) stored[c.ColumnName] = row[c.ColumnName];
            }
            target.AcceptChanges();
            return notSaved;
        }

        private static void Reply(HttpListenerContext ctx, string operation, Action<XmlWriter> result)
        {
            Write(ctx, 200, w =>
            {
                w.WriteStartElement(operation + "Response", Ns);
                result(w);
                w.WriteEndElement();
            });
        }

        private static void Fault(HttpListenerContext ctx, string code, string message)
        {
            Write(ctx, 500, w =>
            {
                w.WriteStartElement("soap", "Fault", SoapNs);
                w.WriteElementString("faultcode", code);
                w.WriteElementString("faultstring", message);
                w.WriteElementString("detail", ""); // a body fault (SOAP 1.1: no detail means a header fault)
                w.WriteEndElement();
            });
        }

        private static void Write(HttpListenerContext ctx, int status, Action<XmlWriter> body)
        {
            var buffer = new MemoryStream();
            using (XmlWriter w = XmlWriter.Create(buffer, new XmlWriterSettings { Encoding = new UTF8Encoding(false) }))
            {
                w.WriteStartDocument();
                w.WriteStartElement("soap", "Envelope", SoapNs);
                w.WriteAttributeString("xmlns", "xsi", null, "http://www.w3.org/2001/XMLSchema-instance");
                w.WriteAttributeString("xmlns", "xsd", null, "http://www.w3.org/2001/XMLSchema");
                w.WriteStartElement("soap", "Body", SoapNs);
                body(w);
                w.WriteEndElement();
                w.WriteEndElement();
                w.WriteEndDocument();
            }
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "text/xml; charset=utf-8";
            ctx.Response.ContentLength64 = buffer.Length;
            buffer.WriteTo(ctx.Response.OutputStream);
        }

        public void Dispose()
        {
            listener.Stop();
            listener.Close();
        }

        public static void Main(string[] args)
        {
            using (var server = new ConnexionSCServer(args.Length > 0 ? int.Parse(args[0]) : 0))
            {
                Console.WriteLine(server.Url);
                Console.In.ReadToEnd(); // serves until its standard input closes
            }
        }
    }
}
