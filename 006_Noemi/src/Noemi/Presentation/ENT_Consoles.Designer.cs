using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    partial class ENT_Consoles : Form
    {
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
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(ENT_Consoles));
            this.BT_ValiderConsole = new System.Windows.Forms.Button();
            this.BT_AnnulerConsole = new System.Windows.Forms.Button();
            this.BT_SuivantConsole = new System.Windows.Forms.Button();
            this.BT_PrecedentConsole = new System.Windows.Forms.Button();
            this.lbl_TextNiveau = new System.Windows.Forms.Label();
            this.lbl_NiveauActuel = new System.Windows.Forms.Label();
            this.lbl_Sep = new System.Windows.Forms.Label();
            this.lbl_NbNiveau = new System.Windows.Forms.Label();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.cbb_ConsoleI = new System.Windows.Forms.ComboBox();
            this.cbb_ConsoleG = new System.Windows.Forms.ComboBox();
            this.cbb_ConsoleD = new System.Windows.Forms.ComboBox();
            this.cbb_ConsoleE = new System.Windows.Forms.ComboBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // BT_ValiderConsole
            // 
            this.BT_ValiderConsole.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.BT_ValiderConsole, "BT_ValiderConsole");
            this.BT_ValiderConsole.Image = global::Noemi.Properties.Resources.ok_16;
            this.BT_ValiderConsole.Name = "BT_ValiderConsole";
            this.BT_ValiderConsole.UseVisualStyleBackColor = false;
            this.BT_ValiderConsole.Click += new System.EventHandler(this.BT_ValiderConsole_Click);
            // 
            // BT_AnnulerConsole
            // 
            this.BT_AnnulerConsole.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.BT_AnnulerConsole, "BT_AnnulerConsole");
            this.BT_AnnulerConsole.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BT_AnnulerConsole.Image = global::Noemi.Properties.Resources.annuler_16;
            this.BT_AnnulerConsole.Name = "BT_AnnulerConsole";
            this.BT_AnnulerConsole.UseVisualStyleBackColor = false;
            this.BT_AnnulerConsole.Click += new System.EventHandler(this.BT_AnnulerConsole_Click);
            // 
            // BT_SuivantConsole
            // 
            this.BT_SuivantConsole.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.BT_SuivantConsole, "BT_SuivantConsole");
            this.BT_SuivantConsole.Name = "BT_SuivantConsole";
            this.BT_SuivantConsole.UseVisualStyleBackColor = false;
            this.BT_SuivantConsole.Click += new System.EventHandler(this.BT_SuivantConsole_Click);
            // 
            // BT_PrecedentConsole
            // 
            this.BT_PrecedentConsole.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.BT_PrecedentConsole, "BT_PrecedentConsole");
            this.BT_PrecedentConsole.Name = "BT_PrecedentConsole";
            this.BT_PrecedentConsole.UseVisualStyleBackColor = false;
            this.BT_PrecedentConsole.Click += new System.EventHandler(this.BT_PrecedentConsole_Click);
            // 
            // lbl_TextNiveau
            // 
            resources.ApplyResources(this.lbl_TextNiveau, "lbl_TextNiveau");
            this.lbl_TextNiveau.BackColor = System.Drawing.Color.Transparent;
            this.lbl_TextNiveau.Name = "lbl_TextNiveau";
            // 
            // lbl_NiveauActuel
            // 
            resources.ApplyResources(this.lbl_NiveauActuel, "lbl_NiveauActuel");
            this.lbl_NiveauActuel.BackColor = System.Drawing.Color.Transparent;
            this.lbl_NiveauActuel.Name = "lbl_NiveauActuel";
            // 
            // lbl_Sep
            // 
            resources.ApplyResources(this.lbl_Sep, "lbl_Sep");
            this.lbl_Sep.BackColor = System.Drawing.Color.Transparent;
            this.lbl_Sep.Name = "lbl_Sep";
            // 
            // lbl_NbNiveau
            // 
            resources.ApplyResources(this.lbl_NbNiveau, "lbl_NbNiveau");
            this.lbl_NbNiveau.BackColor = System.Drawing.Color.Transparent;
            this.lbl_NbNiveau.Name = "lbl_NbNiveau";
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox1.Image = global::Noemi.Properties.Resources.vueDessueEchaf;
            resources.ApplyResources(this.pictureBox1, "pictureBox1");
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.TabStop = false;
            // 
            // cbb_ConsoleI
            // 
            this.cbb_ConsoleI.BackColor = System.Drawing.Color.White;
            this.cbb_ConsoleI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_ConsoleI, "cbb_ConsoleI");
            this.cbb_ConsoleI.FormattingEnabled = true;
            this.cbb_ConsoleI.Name = "cbb_ConsoleI";
            this.cbb_ConsoleI.SelectedIndexChanged += new System.EventHandler(this.cbbI_SelectedIndexChanged);
            // 
            // cbb_ConsoleG
            // 
            this.cbb_ConsoleG.BackColor = System.Drawing.Color.White;
            this.cbb_ConsoleG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_ConsoleG, "cbb_ConsoleG");
            this.cbb_ConsoleG.FormattingEnabled = true;
            this.cbb_ConsoleG.Name = "cbb_ConsoleG";
            this.cbb_ConsoleG.SelectedIndexChanged += new System.EventHandler(this.cbbG_SelectedIndexChanged);
            // 
            // cbb_ConsoleD
            // 
            this.cbb_ConsoleD.BackColor = System.Drawing.Color.White;
            this.cbb_ConsoleD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_ConsoleD, "cbb_ConsoleD");
            this.cbb_ConsoleD.FormattingEnabled = true;
            this.cbb_ConsoleD.Name = "cbb_ConsoleD";
            this.cbb_ConsoleD.SelectedIndexChanged += new System.EventHandler(this.cbbD_SelectedIndexChanged);
            // 
            // cbb_ConsoleE
            // 
            this.cbb_ConsoleE.BackColor = System.Drawing.Color.White;
            this.cbb_ConsoleE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_ConsoleE, "cbb_ConsoleE");
            this.cbb_ConsoleE.FormattingEnabled = true;
            this.cbb_ConsoleE.Name = "cbb_ConsoleE";
            this.cbb_ConsoleE.SelectedIndexChanged += new System.EventHandler(this.cbbE_SelectedIndexChanged);
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = System.Drawing.Color.Transparent;
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.pictureBox1);
            this.groupBox1.Controls.Add(this.cbb_ConsoleE);
            this.groupBox1.Controls.Add(this.cbb_ConsoleI);
            this.groupBox1.Controls.Add(this.cbb_ConsoleD);
            this.groupBox1.Controls.Add(this.cbb_ConsoleG);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // ENT_Consoles
            // 
            this.AcceptButton = this.BT_ValiderConsole;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BT_AnnulerConsole;
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.lbl_NbNiveau);
            this.Controls.Add(this.lbl_Sep);
            this.Controls.Add(this.lbl_NiveauActuel);
            this.Controls.Add(this.lbl_TextNiveau);
            this.Controls.Add(this.BT_PrecedentConsole);
            this.Controls.Add(this.BT_SuivantConsole);
            this.Controls.Add(this.BT_AnnulerConsole);
            this.Controls.Add(this.BT_ValiderConsole);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ENT_Consoles";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Load += new System.EventHandler(this.Fm_Consoles_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
