/*
 * Shows the about box. The constructor picks the background, icon and product logo for the EE
 * branding or for any other branding. It then fills in the company name, support address, notice
 * and version. The quit button closes the form, and clicking the mail link opens a mailto address
 * with a fixed subject.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;
using Noemi.Properties;

namespace Noemi.Presentation;

public class FM_APropos : Form
{
    private ResourceManager maRM;

    private IContainer components;

    private PictureBox pb_logo;

    private Label l_version;

    private PictureBox pb_noemi;

    private Label l_createur;

    private Panel panel1;

    private Label l_renseignement;

    private Panel panel2;

    private Label l_contact;

    private Button bt_quitter;

    private GroupBox groupBox1;

    private Label l_info;

    private LinkLabel ll_mail;

    private Label l_agence;

    public FM_APropos()
    {
        // Reads translated strings from the Noemi.MesTraductions resources of this assembly; only
        // the l_info notice uses it.
        maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
        InitializeComponent();
        if (Constante.societe == "EE")
        {
            BackgroundImage = Resources.degrade_ee;
            base.Icon = Resources.ico_noemi_EE;
            pb_noemi.BackgroundImage = Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\EE\\logo_noemiBIM_EE.png");
        }
        else
        {
            // Any branding other than EE gets a plain light grey background and its own version
            // title in the caption.
            BackgroundImage = null;
            BackColor = Color.FromArgb(242, 243, 245);
            base.Icon = Resources.ico_noemi_MI;
            pb_noemi.BackgroundImage = Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\MI\\logo_noemiBIM_MI.png");
            Text = Constante.societe_app3DVersion;
        }
        pb_logo.BackgroundImage = Noemi.Utilitaires.ToolBox.imageFromFile(Constante.societe_logo);
        l_agence.Text = Constante.societe_nomComplet;
        ll_mail.Text = Constante.societe_support;
        // The {0} in the resource text becomes the full company name; a missing key gives null,
        // and string.Format then throws.
        l_info.Text = string.Format(maRM.GetString("SF_AvertissementAPropos"), Constante.societe_nomComplet);
        // Builds two lines: "Logiciel" plus the product name, then "Version" plus the 3D version,
        // indented by two spaces.
        l_version.Text = "Logiciel " + Constante.societe_app3D + "\n  Version " + Constante.noemiVersion.Version3D;
    }

    private void bt_quitter_Click(object sender, EventArgs e)
    {
        Close();
    }

    private void linkLabel1_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
    {
        // Starting a mailto URI hands it to the default mail program with the subject already
        // filled in.
        string arguments = "mailto:" + Constante.societe_support + "?subject=NOEMI 3D";
        new global::System.Diagnostics.Process
        {
            StartInfo = 
            {
                FileName = arguments
            }
        }.Start();
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        ComponentResourceManager resources = new ComponentResourceManager(typeof(FM_APropos));
        pb_logo = new PictureBox();
        l_version = new Label();
        pb_noemi = new PictureBox();
        l_createur = new Label();
        panel1 = new Panel();
        l_renseignement = new Label();
        panel2 = new Panel();
        l_agence = new Label();
        ll_mail = new LinkLabel();
        l_contact = new Label();
        bt_quitter = new Button();
        groupBox1 = new GroupBox();
        l_info = new Label();
        ((ISupportInitialize)pb_logo).BeginInit();
        ((ISupportInitialize)pb_noemi).BeginInit();
        panel1.SuspendLayout();
        panel2.SuspendLayout();
        SuspendLayout();
        pb_logo.BackColor = Color.Transparent;
        resources.ApplyResources(pb_logo, "pb_logo");
        pb_logo.Name = "pb_logo";
        pb_logo.TabStop = false;
        l_version.BackColor = Color.Transparent;
        resources.ApplyResources(l_version, "l_version");
        l_version.Name = "l_version";
        pb_noemi.BackColor = Color.Transparent;
        resources.ApplyResources(pb_noemi, "pb_noemi");
        pb_noemi.Name = "pb_noemi";
        pb_noemi.TabStop = false;
        l_createur.BackColor = Color.Transparent;
        resources.ApplyResources(l_createur, "l_createur");
        l_createur.Name = "l_createur";
        panel1.BackColor = Color.Transparent;
        panel1.BorderStyle = BorderStyle.FixedSingle;
        panel1.Controls.Add(l_createur);
        resources.ApplyResources(panel1, "panel1");
        panel1.Name = "panel1";
        resources.ApplyResources(l_renseignement, "l_renseignement");
        l_renseignement.BackColor = Color.Transparent;
        l_renseignement.Name = "l_renseignement";
        panel2.BackColor = Color.Transparent;
        panel2.BorderStyle = BorderStyle.FixedSingle;
        panel2.Controls.Add(l_agence);
        panel2.Controls.Add(ll_mail);
        panel2.Controls.Add(l_contact);
        resources.ApplyResources(panel2, "panel2");
        panel2.Name = "panel2";
        resources.ApplyResources(l_agence, "l_agence");
        l_agence.Name = "l_agence";
        resources.ApplyResources(ll_mail, "ll_mail");
        ll_mail.BackColor = Color.Transparent;
        ll_mail.Name = "ll_mail";
        ll_mail.TabStop = true;
        ll_mail.LinkClicked += linkLabel1_LinkClicked;
        resources.ApplyResources(l_contact, "l_contact");
        l_contact.BackColor = Color.Transparent;
        l_contact.Name = "l_contact";
        bt_quitter.BackColor = Color.White;
        resources.ApplyResources(bt_quitter, "bt_quitter");
        bt_quitter.Name = "bt_quitter";
        bt_quitter.UseVisualStyleBackColor = false;
        bt_quitter.Click += bt_quitter_Click;
        groupBox1.BackColor = Color.Transparent;
        resources.ApplyResources(groupBox1, "groupBox1");
        groupBox1.Name = "groupBox1";
        groupBox1.TabStop = false;
        l_info.BackColor = Color.Transparent;
        resources.ApplyResources(l_info, "l_info");
        l_info.Name = "l_info";
        AcceptButton = bt_quitter;
        resources.ApplyResources(this, "$this");
        AutoScaleMode = AutoScaleMode.Font;
        Controls.Add(l_info);
        Controls.Add(groupBox1);
        Controls.Add(bt_quitter);
        Controls.Add(panel2);
        Controls.Add(l_renseignement);
        Controls.Add(panel1);
        Controls.Add(pb_noemi);
        Controls.Add(l_version);
        Controls.Add(pb_logo);
        FormBorderStyle = FormBorderStyle.FixedToolWindow;
        Name = "FM_APropos";
        ShowInTaskbar = false;
        ((ISupportInitialize)pb_logo).EndInit();
        ((ISupportInitialize)pb_noemi).EndInit();
        panel1.ResumeLayout(false);
        panel2.ResumeLayout(false);
        panel2.PerformLayout();
        ResumeLayout(false);
        PerformLayout();
    }
}
