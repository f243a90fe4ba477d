/*
 * Gathers an error's user message, origin, system source and stack trace. It can show them in a
 * Windows Forms message box with localized labels, or append them to error.log in the application
 * data folder. ToolBox builds one instance per failure and calls ShowError, then PushError. The
 * labels come from the Noemi.MesTraductions resources, looked up by ResourceManager in the current
 * UI culture.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Resources;
using System.Windows.Forms;
using Noemi.Utilitaires;
using System.Reflection;
using System.IO;

namespace Noemi.Utilitaires
{
    public class NoemiError
    {
        public static string codeActivUser;

        private ResourceManager maRM;
        private Exception ex;
        private string utilisateur;
        private string origine;
        private string systeme;
        private string stack;
        /// <summary>
        /// Fixed at construction from Constante.noemiAppDataPath.
        /// </summary>
        private string logPath = Constante.noemiAppDataPath + @"\error.log";

        /// <summary>
        /// Creates no ResourceManager, so only the log-side methods, getMessagesLog and WriteError,
        /// work without one.
        /// </summary>
        public NoemiError()
        {
            this.utilisateur = "";
            this.origine = "";
            this.systeme = "";
            this.stack = "";

        }

        public NoemiError(string utilisateur, string origine, string systeme)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            this.utilisateur = utilisateur;
            this.origine = origine;
            this.systeme = systeme;

            this.stack = "";

        }

        public NoemiError(string utilisateur, string origine, string systeme, string stack)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            this.utilisateur = utilisateur;
            this.origine = origine;
            this.systeme = systeme;
            this.stack = stack;

        }

        /// <summary>
        /// The exception message becomes the user text, its Source the system text and its
        /// StackTrace the stack; a null exception throws NullReferenceException here.
        /// </summary>
        public NoemiError(Exception ex, string origine)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            this.ex = ex;

            this.utilisateur = ex.Message;
            this.origine = origine;
            this.systeme = ex.Source;
            this.stack = ex.StackTrace;

        }

        /// <summary>
        /// The caller's text comes first, then the exception message on a new line.
        /// </summary>
        public NoemiError(Exception ex, string utilisateur, string origine)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            this.ex = ex;

            this.utilisateur = utilisateur + "\n" + ex.Message;
            this.origine = origine;
            this.systeme = ex.Source;
            this.stack = ex.StackTrace;

        }

        /// <summary>
        /// Each non-empty part is followed by a blank line, and the origin and system parts are
        /// prefixed by their localized labels. The support contact line is always appended, with
        /// Constante.societe_support filled into the SF_ContactEr format.
        /// </summary>
        public string getMessagesUser()
        {
            string messages = "";

            if (!string.IsNullOrEmpty(utilisateur))
            {
                messages += utilisateur + "\n\r\n";
            }

            if (!string.IsNullOrEmpty(origine))
            {
                messages += maRM.GetString("LbErrOrigine") + " " + origine + "\n\r\n";
            }

            if (!string.IsNullOrEmpty(systeme))
            {
                messages += maRM.GetString("LbErrSysteme") + " " + systeme + "\n\r\n";
            }

            messages += String.Format( maRM.GetString("SF_ContactEr"), Constante.societe_support);

            return messages;
        }

        /// <summary>
        /// Uses plain, untranslated labels, one line per non-empty part, and needs no resources.
        /// </summary>
        public string getMessagesLog()
        {
            string messages = "";

            if (!string.IsNullOrEmpty(utilisateur))
            {
                messages += "UserMsg : " + utilisateur  + "\n";
            }

            if (!string.IsNullOrEmpty(origine))
            {
                messages += "Origine : " + origine + "\n";
            }

            if (!string.IsNullOrEmpty(systeme))
            {
                messages +="SysErr  : " + systeme + "\n";
            }

            if (!string.IsNullOrEmpty(stack))
            {
                messages += "Stack   : " + stack + "\n";
            }

            return messages;
        }

        public void ShowError()
        {
            MessageBox.Show(this.getMessagesUser(), maRM.GetString("Erreur"), MessageBoxButtons.OK, MessageBoxIcon.Error);

        }

        /// <summary>
        /// Only forwards to WriteError.
        /// </summary>
        public void PushError()
        {
            this.WriteError();
        }

        public void WriteError()
        {
            try
            {
                long sizeLimit = 1000000;  // 1Mo
                FileInfo fi = new FileInfo(logPath);
                // Once the file passes 1,000,000 bytes it is deleted, and the new entry starts a
                // fresh file, so the log stays near that size.
                if (fi.Exists && fi.Length > sizeLimit)
                {
                    fi.Delete();
                }

                // Append mode creates the file if it is missing. Each entry is a timestamp header
                // followed by the log text; WriteLine after the text's own trailing newline leaves
                // a blank line between entries.
                using (StreamWriter writer = new StreamWriter(logPath, true))
                {
                    writer.WriteLine("--- " + DateTime.Now.ToString() + " ---");
                    writer.WriteLine(getMessagesLog());
                }
            }
            catch
            {
                // Ignoré, on ne va pas afficher un message à l'utilisateur comme quoi
                // il n'a pas le droit d'écriture dans le répertoire...
            }
        }

    }

}
