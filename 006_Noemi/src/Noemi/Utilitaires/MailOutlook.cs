using System;
using System.IO;
using System.Windows.Forms;
using System.Resources;
using System.Reflection;
using Outlook = Microsoft.Office.Interop.Outlook;
using Microsoft.Win32;

namespace Noemi.Utilitaires
{
    /// <summary>
    /// Opens Outlook drafts for the user to check; nothing is sent from here.
    /// </summary>
    public class MailOutlook
    {
        /// <summary>
        /// Ouvrir un mail avec en argument un objet et une liste de fichiers
        /// </summary>
        /// <param name="subject">Sujet du mail</param>
        /// <param name="attachments">Liste des fichiers à joindre</param>
        public void envoiMail(string subject, string[] attachments)
        {
            try
            {
                Outlook.Application o = new Outlook.Application();
                Outlook.MailItem mail = (Outlook.MailItem)o.CreateItem(Outlook.OlItemType.olMailItem);

                foreach (string attachment in attachments)
                {
                    if (File.Exists(attachment))
                        mail.Attachments.Add(attachment, Type.Missing, Type.Missing, Type.Missing);
                }
                
                mail.Subject = subject;

                mail.Display(Type.Missing);

                // On libère la mémoire
                mail = null;
                GC.Collect();
            }
            catch(Exception e)
            {
                NoemiError ne = new NoemiError(e, "Noemi.Utilitaires.MailOutlook.envoiMail");
                ne.ShowError();
                ne.PushError();
            }
        }

        /// <summary>
        /// Enregistrer tous les fichiers de cache locaux dans un ZIP et l'ajouter comme pièce jointe
        /// </summary>
        public void envoiMail()
        {
            try
            {
                Outlook.Application o = new Outlook.Application();
                Outlook.MailItem mail = (Outlook.MailItem)o.CreateItem(Outlook.OlItemType.olMailItem);

                // GetTempPath already ends with a separator, so this path holds a doubled
                // backslash. The zip must exist before the call or Add throws.
                mail.Attachments.Add(Path.GetTempPath() + @"\userFiles.zip", Type.Missing, Type.Missing, Type.Missing);

                mail.Display(Type.Missing);

                // On libère la mémoire
                GC.Collect();
            }
            catch (Exception e)
            {
                NoemiError ne = new NoemiError(e, "Noemi.Utilitaires.MailOutlook.envoiMail");
                ne.ShowError();
                ne.PushError();
            }
        }

    }
}
