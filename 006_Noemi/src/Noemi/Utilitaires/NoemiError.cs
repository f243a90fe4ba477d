/*
 * Wraps one error for the user and for the log. The constructors capture a user message, an origin
 * label, a system source and a stack trace. Two formatters build either a localized dialog text or
 * a plain labelled log text from whichever of these are non-empty. ShowError displays the dialog
 * text. PushError sends the log text to the web service when a user activity code is known and the
 * client is usable; otherwise, or if sending fails, it falls back to WriteError, which appends to
 * a local log file.
 */
using System;
using System.Text;
using System.IO;
using System.Resources;
using System.Windows.Forms;
using System.Reflection;

namespace Noemi.Utilitaires
{
    public class NoemiError
    {
        /// <summary>
        /// Shared by all instances; until it is set, PushError never contacts the service and only
        /// writes the local file.
        /// </summary>
        public static string codeActivUser;

        private ResourceManager maRM;
        private Exception ex;
        private string utilisateur;
        private string origine;
        private string systeme;
        private string stack;
        /// <summary>
        /// Computed for each instance from Constante.noemiAppDataPath when the object is created.
        /// </summary>
        private string logPath = Constante.noemiAppDataPath + "\\error.log";

        public NoemiError()
        {
            this.utilisateur = "";
            this.origine = "";
            this.systeme = "";
            this.stack = "";
        }

        public NoemiError(string utilisateur, string origine, string systeme)
        {
            this.maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            this.utilisateur = utilisateur;
            this.origine = origine;
            this.systeme = systeme;
            this.stack = "";
        }

        public NoemiError(string utilisateur, string origine, string systeme, string stack)
        {
            this.maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            this.utilisateur = utilisateur;
            this.origine = origine;
            this.systeme = systeme;
            this.stack = stack;
        }

        public NoemiError(Exception ex, string origine)
        {
            this.maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            this.ex = ex;
            // The exception message becomes the user text, and its Source and StackTrace fill the
            // system and stack fields.
            this.utilisateur = ex.Message;
            this.origine = origine;
            this.systeme = ex.Source;
            this.stack = ex.StackTrace;
        }

        public NoemiError(Exception ex, string utilisateur, string origine)
        {
            this.maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            this.ex = ex;
            // The caller's text comes first, followed by the exception message on the next line.
            this.utilisateur = utilisateur + "\n" + ex.Message;
            this.origine = origine;
            this.systeme = ex.Source;
            this.stack = ex.StackTrace;
        }

        public string getMessagesUser()
        {
            // Message pour l'utilisateur
            StringBuilder sb = new StringBuilder();

            if (!String.IsNullOrEmpty(utilisateur))
                sb.Append(utilisateur).Append("\n\r\n");
            if (!String.IsNullOrEmpty(origine))
                sb.Append(maRM.GetString("LbErrOrigine")).Append(" ").Append(origine).Append("\n\r\n");
            if (!String.IsNullOrEmpty(systeme))
                sb.Append(maRM.GetString("LbErrSysteme")).Append(" ").Append(systeme).Append("\n\r\n");

            // The support contact line is always appended, even when every other field is empty.
            sb.AppendFormat(maRM.GetString("SF_ContactEr"), Constante.societe_support);

            return sb.ToString();
        }

        public string getMessagesLog()
        {
            // Message pour la journalisation
            StringBuilder sb = new StringBuilder();

            if (!String.IsNullOrEmpty(utilisateur))
                sb.Append("UserMsg : ").Append(utilisateur).Append("\n");
            if (!String.IsNullOrEmpty(origine))
                sb.Append("Origine : ").Append(origine).Append("\n");
            if (!String.IsNullOrEmpty(systeme))
                sb.Append("SysErr  : ").Append(systeme).Append("\n");
            // Only the log text carries the stack trace; the dialog never shows it.
            if (!String.IsNullOrEmpty(stack))
                sb.Append("Stack   : ").Append(stack).Append("\n");

            return sb.ToString();
        }

        public void ShowError()
        {
            // On affiche le message à l'utilisateur
            MessageBox.Show(getMessagesUser(), maRM.GetString("Erreur"), MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        public void PushError()
        {
            // Envoi des messages de journalisation par le WS

            S_NoemiService svc = S_NoemiService.Instance;

            // S'il n'y a pas de code activité utilisateur on ne sait pas qui appelle
            if (String.IsNullOrEmpty(codeActivUser))
            {
                WriteError();
                return;
            }

            if (svc == null || !svc.isOpen())
            {
                WriteError();
                return;
            }
            try
            {
                ServiceReferenceNoemi.CErreur cerreur = new ServiceReferenceNoemi.CErreur();

                cerreur.CVersion = Constante.noemiVersion.Version3D;
                cerreur.CInfo = utilisateur;
                cerreur.CContenu = getMessagesLog();

                // A false reply from the service also falls back to the local file, so the error
                // is recorded in either case.
                if (!svc.srv.EnregistrerErreur(codeActivUser, cerreur))
                {
                    WriteError();
                }
            }
            catch (Exception ex)
            {
                WriteError();

                // The failure of the push itself is logged with WriteError only, not PushError, so
                // a failing service cannot cause recursion.
                NoemiError ne = new NoemiError(ex, "Noemi.Utilitaires.NoemiError.PushError");
                ne.WriteError();
             }
        }

        public void WriteError()
        {
            // Supprimer le fichier de log s'il dépasse 1 Mo
            try
            {
                FileInfo f = new FileInfo(logPath);
                // Above 1,000,000 bytes the log is deleted and started again, so all older entries
                // are lost. Any I/O failure here is swallowed, so reporting an error never throws.
                if (f.Exists && f.Length > 1000000)
                {
                    f.Delete();
                }

                // Log fichier temporaire
                using (StreamWriter w = new StreamWriter(logPath, true))
                {
                    w.WriteLine("--- " + DateTime.Now.ToString() + " ---");
                    w.WriteLine(getMessagesLog());
                }
            }
            catch
            {
            }
        }
    }
}
