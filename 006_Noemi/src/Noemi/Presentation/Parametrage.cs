/*
 * Lets the user choose AutoCAD profiles from the current user's registry and, on OK, rewrites the
 * ACAD support path of each checked profile to add or remove two folders: cheminInstall +
 * "ACAD_NOEMI" and cheminBib. The constructor fills clesProfils and the checked list from
 * listerProfils in the same order, so a list index maps straight back to a registry key.
 * bt_Ok_Click then passes each checked profile's General value through majChemins.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    /// <summary>
    /// Installs or removes the NOEMI AutoCAD plug-in in the AutoCAD profiles of this user: the
    /// plug-in folder and the 3D symbol library are added to (or taken out of) each chosen
    /// profile's support file search path (HKCU\Software\Autodesk\AutoCAD\&lt;release&gt;\&lt;product&gt;\
    /// Profiles\&lt;profile&gt;\General, value ACAD).
    /// </summary>
    public class Parametrage : Form
    {
        private const string CLE_AUTOCAD = @"Software\Autodesk\AutoCAD";

        private string cheminInstall;
        private string cheminBib;
        private bool desinstaller;
        private string nomMenu;
        /// <summary>
        /// Full registry path of each listed profile, in the same order as clb_Profils.Items, so
        /// the checked indices in bt_Ok_Click index it directly.
        /// </summary>
        private List<string> clesProfils = new List<string>();

        private Label lb_Info;
        private CheckedListBox clb_Profils;
        private Button bt_Ok;
        private Button bt_Annuler;

        public Parametrage(string cheminInstall, string cheminBib, bool desinstaller, string nomMenu)
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            this.cheminInstall = cheminInstall;
            this.cheminBib = cheminBib;
            this.desinstaller = desinstaller;
            this.nomMenu = nomMenu;
            Text = (desinstaller ? "Désinstallation " : "Installation ") + nomMenu;
            lb_Info.Text = "Profils AutoCAD :";

            foreach (string cle in listerProfils())
            {
                clesProfils.Add(cle);
                // Every profile starts checked. The label drops CLE_AUTOCAD and the backslash
                // after it, so R1\ACAD-X\Profiles\P shows as R1\ACAD-X - P.
                clb_Profils.Items.Add(cle.Substring(CLE_AUTOCAD.Length + 1).Replace(@"\Profiles\", " - "), true);
            }
            if (clesProfils.Count == 0)
            {
                lb_Info.Text = "AutoCAD n'est pas installé sur votre poste.";
            }
        }

        /// <summary>
        /// General keys of every profile of every AutoCAD release and product of this user.
        /// </summary>
        private static IEnumerable<string> listerProfils()
        {
            using (RegistryKey autocad = Registry.CurrentUser.OpenSubKey(CLE_AUTOCAD))
            {
                if (autocad == null)
                    yield break;
                // Only subkeys starting with R are searched, and below them only those starting
                // with ACAD-. A product without a Profiles subkey is skipped.
                foreach (string release in autocad.GetSubKeyNames().Where(r => r.StartsWith("R", StringComparison.OrdinalIgnoreCase)))
                {
                    using (RegistryKey cleRelease = autocad.OpenSubKey(release))
                    {
                        foreach (string produit in cleRelease.GetSubKeyNames().Where(p => p.StartsWith("ACAD-", StringComparison.OrdinalIgnoreCase)))
                        {
                            using (RegistryKey profils = cleRelease.OpenSubKey(produit + @"\Profiles"))
                            {
                                if (profils == null)
                                    continue;
                                foreach (string profil in profils.GetSubKeyNames())
                                {
                                    yield return CLE_AUTOCAD + "\\" + release + "\\" + produit + @"\Profiles\" + profil;
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The support path with the plug-in folders added, or taken out when uninstalling.
        /// </summary>
        internal static string majChemins(string chemins, IEnumerable<string> cheminsNoemi, bool desinstaller)
        {
            List<string> liste = (chemins ?? "").Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).ToList();
            foreach (string chemin in cheminsNoemi)
            {
                // Every existing copy is removed first, ignoring case and trailing backslashes.
                // Reinstalling therefore never duplicates an entry and moves it to the end;
                // uninstalling stops after this removal.
                liste.RemoveAll(c => string.Equals(c.TrimEnd('\\'), chemin.TrimEnd('\\'), StringComparison.OrdinalIgnoreCase));
                if (!desinstaller)
                {
                    liste.Add(chemin);
                }
            }
            // Example: "C:\A;C:\N\;" with {"C:\N"} gives "C:\A;C:\N;" on install and "C:\A;" on
            // uninstall. A null or emptied path gives an empty string.
            return string.Join(";", liste) + (liste.Count > 0 ? ";" : "");
        }

        private void bt_Ok_Click(object sender, EventArgs e)
        {
            // cheminInstall is joined without a separator, so it must already end with a
            // backslash.
            string[] cheminsNoemi = { cheminInstall + "ACAD_NOEMI", cheminBib };
            foreach (int i in clb_Profils.CheckedIndices)
            {
                // CreateSubKey opens General or creates it when absent, and only checked profiles
                // are written.
                using (RegistryKey general = Registry.CurrentUser.CreateSubKey(clesProfils[i] + @"\General"))
                {
                    general.SetValue("ACAD", majChemins(general.GetValue("ACAD") as string, cheminsNoemi, desinstaller));
                }
            }
            DialogResult = DialogResult.OK;
        }

        private void InitializeComponent()
        {
            this.lb_Info = new Label();
            this.clb_Profils = new CheckedListBox();
            this.bt_Ok = new Button();
            this.bt_Annuler = new Button();
            this.SuspendLayout();
            this.lb_Info.AutoSize = true;
            this.lb_Info.Location = new Point(12, 12);
            this.lb_Info.Name = "lb_Info";
            this.clb_Profils.CheckOnClick = true;
            this.clb_Profils.Location = new Point(12, 32);
            this.clb_Profils.Name = "clb_Profils";
            this.clb_Profils.Size = new Size(360, 150);
            this.clb_Profils.TabIndex = 0;
            this.bt_Ok.Location = new Point(216, 192);
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.Size = new Size(75, 23);
            this.bt_Ok.TabIndex = 1;
            this.bt_Ok.Text = "OK";
            this.bt_Ok.Click += new EventHandler(this.bt_Ok_Click);
            this.bt_Annuler.DialogResult = DialogResult.Cancel;
            this.bt_Annuler.Location = new Point(297, 192);
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.Size = new Size(75, 23);
            this.bt_Annuler.TabIndex = 2;
            this.bt_Annuler.Text = "Annuler";
            this.AcceptButton = this.bt_Ok;
            this.CancelButton = this.bt_Annuler;
            this.ClientSize = new Size(384, 227);
            this.Controls.Add(this.lb_Info);
            this.Controls.Add(this.clb_Profils);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.bt_Annuler);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Parametrage";
            this.StartPosition = FormStartPosition.CenterParent;
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
