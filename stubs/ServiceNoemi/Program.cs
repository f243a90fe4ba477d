// Stand-in for the main program's web services, on 127.0.0.1 (the program's App.config points at it):
// - ServiceNoemi, the licence server that ServiceNoemiClient calls (basicHttpBinding, SOAP 1.1,
//   contract http://tempuri.org/IServiceNoemi). It knows no user and registers none, so every
//   activation and licence call is refused; TestConnexion answers; MajStatEE/MI, EnregistrerErreur,
//   EnregistrerAgence and SupprActLicenceEE/MI record what they are given (console and record file).
// - the update feed (Constante.Maj2PathWeb): GET /maj2/... serves the files of a folder.
// Usage: mono ServiceNoemi.exe [port=8731] [feed folder=<exe>/maj2] [record file=<exe>/records.log]
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;

namespace ServiceNoemi
{
    /// <summary>
    /// Answers one HTTP request at a time in Main's loop: POST goes to RepondreSoap, every other
    /// method to ServirFichier, and any exception becomes a 500 carrying its message. RepondreSoap
    /// takes the operation from the SOAPAction header after NsActions, or else from the first
    /// element of the SOAP body. It flattens that element's parameters into name=value text through
    /// Decrire, then answers with a fixed result wrapped by Enveloppe, or with a fault for a name
    /// it does not list. ServirFichier sends a file only when the unescaped path starts with /maj2/
    /// and resolves inside dossierMaj, which Main sets before the loop; otherwise it answers 404.
    /// </summary>
    internal static class Program
    {
        private const string NsContrat = "http://tempuri.org/";
        private const string NsActions = "http://tempuri.org/IServiceNoemi/";
        private static readonly XNamespace NsSoap = "http://schemas.xmlsoap.org/soap/envelope/";
        private const string NsDonnees = "http://schemas.datacontract.org/2004/07/NoemiWcf";

        private static string dossierMaj;
        private static string fichierRecords;
        private static readonly object verrou = new object();

        public static void Main(string[] args)
        {
            string dossierExe = AppDomain.CurrentDomain.BaseDirectory;
            int port = args.Length > 0 ? int.Parse(args[0]) : 8731;
            dossierMaj = Path.GetFullPath(args.Length > 1 ? args[1] : Path.Combine(dossierExe, "maj2"));
            fichierRecords = args.Length > 2 ? args[2] : Path.Combine(dossierExe, "records.log");

            HttpListener listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            Console.WriteLine("ServiceNoemi stand-in on http://127.0.0.1:" + port + "/ServiceNoemi.svc, feed /maj2/ = " + dossierMaj);
            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                try
                {
                    if (context.Request.HttpMethod == "POST")
                        RepondreSoap(context);
                    else
                        ServirFichier(context);
                }
                catch (Exception e)
                {
                    Console.WriteLine("error: " + e.Message);
                    try { Envoyer(context, 500, "text/plain", e.Message); } catch { }
                }
            }
        }

        private static void ServirFichier(HttpListenerContext context)
        {
            string chemin = Uri.UnescapeDataString(context.Request.Url.AbsolutePath);
            string fichier = chemin.StartsWith("/maj2/")
                ? Path.GetFullPath(Path.Combine(dossierMaj, chemin.Substring("/maj2/".Length)))
                : null;
            Console.WriteLine("GET " + chemin);
            if (fichier == null || !fichier.StartsWith(dossierMaj) || !File.Exists(fichier))
            {
                Envoyer(context, 404, "text/plain", "not found");
                return;
            }
            byte[] contenu = File.ReadAllBytes(fichier);
            context.Response.StatusCode = 200;
            context.Response.ContentType = "application/octet-stream";
            context.Response.ContentLength64 = contenu.Length;
            context.Response.OutputStream.Write(contenu, 0, contenu.Length);
            context.Response.Close();
        }

        private static void RepondreSoap(HttpListenerContext context)
        {
            string action = (context.Request.Headers["SOAPAction"] ?? "").Trim('"');
            XDocument requete;
            using (StreamReader lecteur = new StreamReader(context.Request.InputStream, Encoding.UTF8))
                requete = XDocument.Parse(lecteur.ReadToEnd());
            XElement appel = requete.Root.Element(NsSoap + "Body").Elements().First();
            string operation = action.StartsWith(NsActions) ? action.Substring(NsActions.Length) : appel.Name.LocalName;
            string donnees = string.Join(" ", appel.Elements().Select(p => p.Name.LocalName + "=" + Decrire(p)));
            Console.WriteLine("SOAP " + operation + " " + donnees);

            string resultat;   // contenu de <operationResult>, null pour une opération void
            switch (operation)
            {
                case "TestConnexion":
                    resultat = "true";
                    break;
                case "VerifActivUser":
                    // Aucun utilisateur n'est enregistré ici : le code est inconnu.
                    resultat = "NotFound";
                    break;
                case "EnregistrerUser":
                case "RecupererUser":
                case "DemanderLicence":
                case "IsDemande":
                    resultat = "false";
                    break;
                case "ValiderUser":
                case "EnregistrerUserScaff":
                case "EnregistrerUserElmero":
                    resultat = "";
                    break;
                case "VerifDemoEE":
                case "VerifDemoMI":
                case "VerifActLicenceEE":
                case "VerifActLicenceMI":
                    resultat = "<a:CInfo>NotFound</a:CInfo>";
                    break;
                case "MajStatEE":
                case "MajStatMI":
                case "EnregistrerErreur":
                case "EnregistrerAgence":
                    Enregistrer(operation, donnees);
                    resultat = "true";
                    break;
                case "SupprActLicenceEE":
                case "SupprActLicenceMI":
                    Enregistrer(operation, donnees);
                    resultat = null;
                    break;
                default:
                    Envoyer(context, 500, "text/xml; charset=utf-8", Enveloppe(
                        "<s:Fault><faultcode>s:Client</faultcode><faultstring xml:lang=\"fr-FR\">Unknown operation " +
                        System.Security.SecurityElement.Escape(operation) + "</faultstring></s:Fault>"));
                    return;
            }

            string corps = resultat == null
                ? "<" + operation + "Response xmlns=\"" + NsContrat + "\"/>"
                : "<" + operation + "Response xmlns=\"" + NsContrat + "\"><" + operation + "Result xmlns:a=\"" + NsDonnees +
                  "\" xmlns:i=\"http://www.w3.org/2001/XMLSchema-instance\">" + resultat + "</" + operation + "Result></" + operation + "Response>";
            Envoyer(context, 200, "text/xml; charset=utf-8", Enveloppe(corps));
        }

        private static string Decrire(XElement element)
        {
            if (element.HasElements)
                return "{" + string.Join(" ", element.Elements().Select(e => e.Name.LocalName + "=" + Decrire(e))) + "}";
            return element.Value;
        }

        private static void Enregistrer(string operation, string donnees)
        {
            lock (verrou)
                File.AppendAllText(fichierRecords, DateTime.Now.ToString("s") + " " + operation + " " + donnees + Environment.NewLine);
        }

        private static string Enveloppe(string corps)
        {
            return "<s:Envelope xmlns:s=\"http://schemas.xmlsoap.org/soap/envelope/\"><s:Body>" + corps + "</s:Body></s:Envelope>";
        }

        private static void Envoyer(HttpListenerContext context, int statut, string type, string texte)
        {
            byte[] contenu = Encoding.UTF8.GetBytes(texte);
            context.Response.StatusCode = statut;
            context.Response.ContentType = type;
            context.Response.ContentLength64 = contenu.Length;
            context.Response.OutputStream.Write(contenu, 0, contenu.Length);
            context.Response.Close();
        }
    }
}
