/*
 * Keeps the application's notifications in one process-wide list and shows the pending ones in a
 * menu. Notification is a plain record with a seen flag and an update flag. S_Notifications is a
 * lazily created singleton whose add and clear methods raise NotificationsListeChanged, so
 * listeners can rebuild the menu with completerListeTools. Consultation leaves update
 * notifications pending, and clicking one opens the update dialog, which relies on the update
 * field being assigned beforehand.
 */
using Noemi.Properties;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Utilitaires
{
    public class Notification
    {
        public string titre;
        public string description;
        public string lienRedirection;
        public bool dejaVue;
        public bool isNotifMaj;

        public Notification(string titre, string description, string lienRedirection, bool isNotifMaj)
        {
            this.titre = titre;
            this.description = description;
            this.lienRedirection = lienRedirection;
            // New notifications start unseen.
            dejaVue = false;
            this.isNotifMaj = isNotifMaj;
        }
    }

    public class S_Notifications
    {
        private List<Notification> listeNotif;

        /************************/
        /* SINGLETON PATTERN    */
        /************************/
        private static volatile S_Notifications instance;
        private static object syncRoot = new Object();
        private S_Notifications()
        {
            listeNotif = new List<Notification>();
        }

        public static S_Notifications Instance
        {
            get
            {
                // This is double-checked locking: the outer test skips the lock once the instance
                // exists, and the inner test stops two threads that both saw null from each
                // creating an instance. The instance field is volatile so the published reference
                // is visible to other threads.
                if (instance == null)
                {
                    lock(syncRoot)
                    {
                        if(instance == null)
                        {
                            instance = new S_Notifications();
                        }
                    }
                }

                return instance;
            }
        }
        /************************/

        public void ajoutNotif(Notification notif)
        {
            listeNotif.Add(notif);
            OnNotificationsListeChanged(new EventArgs());
        }

        public void clearListeNotifs()
        {
            listeNotif.Clear();
            OnNotificationsListeChanged(new EventArgs());
        }

        /// <summary>
        /// Marks ordinary notifications as seen and update notifications as unseen, so consultation
        /// leaves update notifications pending; it raises no change event.
        /// </summary>
        public void consultationListeNotif()
        {
            foreach (Notification notif in listeNotif)
            {
                notif.dejaVue = !notif.isNotifMaj;
            }
        }

        /// <summary>
        /// Counts notifications that are unseen or are updates. For example, after
        /// consultationListeNotif on three notifications of which one is an update, the count is 1.
        /// </summary>
        public int nbNotifNonVue()
        {
            int nbNotifNonVue = 0;
            foreach (Notification notif in listeNotif)
            {
                if (!notif.dejaVue || notif.isNotifMaj)
                {
                    nbNotifNonVue++;
                }
            }

            return nbNotifNonVue;
        }

        public event EventHandler NotificationsListeChanged;
        protected virtual void OnNotificationsListeChanged(EventArgs e)
        {
            EventHandler handler = NotificationsListeChanged;
            if (handler != null)
                handler(this, e);
        }

        /// <summary>
        /// Replaces the list reference without raising NotificationsListeChanged.
        /// </summary>
        public void setListeNotif(List<Notification> listeNotif)
        {
            this.listeNotif = listeNotif;
        }

        public void completerListeTools(ToolStripMenuItem notificationsToolStripMenuItem)
        {
            notificationsToolStripMenuItem.DropDownItems.Clear();

            foreach (Notification notif in listeNotif)
            { 
                if (!notif.dejaVue || notif.isNotifMaj)
                {
                    ToolStripMenuItem toolItem = new ToolStripMenuItem()
                    {
                        Name = notif.titre,
                        Text = notif.description
                    };
                    toolItem.Font = new Font(toolItem.Font.FontFamily, toolItem.Font.Size, FontStyle.Regular);

                    if (notif.isNotifMaj)
                    {
                        toolItem.Click += maj_Noemi_notif;
                    }

                    notificationsToolStripMenuItem.DropDownItems.Add(toolItem);
                }
            }

            // Enabled depends on the whole list, not on how many items were added, so a list of
            // only seen notifications leaves an enabled, empty menu.
            notificationsToolStripMenuItem.Enabled = listeNotif.Count > 0;
        }

        public void maj_Noemi_notif(object sender, EventArgs e)
        {
            Presentation.FM_DemandeMaj fDemande = new Presentation.FM_DemandeMaj(Constante.noemiVersion, update, false);

            if (fDemande.ShowDialog() == DialogResult.OK)
            {
                update.SetMajDispoReg(false);
                update.lancerMaj();
            }
        }

        public Update update;
    }
}
