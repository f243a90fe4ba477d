using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Noemi.Presentation
{
    partial class UC_Materiel
    {
        /// <summary> 
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Code généré par le Concepteur de composants

        /// <summary> 
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas 
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.pictureBoxMateriel = new System.Windows.Forms.PictureBox();
            this.buttonMateriel = new System.Windows.Forms.Button();
            this.toolTipOption = new System.Windows.Forms.ToolTip(this.components);
            this.pictureBoxOption = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMateriel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxOption)).BeginInit();
            this.SuspendLayout();
            // 
            // pictureBoxMateriel
            // 
            this.pictureBoxMateriel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBoxMateriel.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxMateriel.Location = new System.Drawing.Point(3, 4);
            this.pictureBoxMateriel.Name = "pictureBoxMateriel";
            this.pictureBoxMateriel.Size = new System.Drawing.Size(200, 200);
            this.pictureBoxMateriel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBoxMateriel.TabIndex = 0;
            this.pictureBoxMateriel.TabStop = false;
            this.pictureBoxMateriel.Click += new System.EventHandler(this.pictureBoxMateriel_Click);
            // 
            // buttonMateriel
            // 
            this.buttonMateriel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonMateriel.BackColor = System.Drawing.Color.White;
            this.buttonMateriel.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonMateriel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.buttonMateriel.Location = new System.Drawing.Point(3, 208);
            this.buttonMateriel.Name = "buttonMateriel";
            this.buttonMateriel.Size = new System.Drawing.Size(200, 32);
            this.buttonMateriel.TabIndex = 1;
            this.buttonMateriel.Text = "Materiel";
            this.buttonMateriel.UseVisualStyleBackColor = false;
            this.buttonMateriel.Click += new System.EventHandler(this.buttonMateriel_Click);
            // 
            // pictureBoxOption
            // 
            this.pictureBoxOption.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBoxOption.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxOption.Location = new System.Drawing.Point(171, 208);
            this.pictureBoxOption.Name = "pictureBoxOption";
            this.pictureBoxOption.Size = new System.Drawing.Size(32, 32);
            this.pictureBoxOption.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBoxOption.TabIndex = 2;
            this.pictureBoxOption.TabStop = false;
            this.pictureBoxOption.Visible = false;
            this.pictureBoxOption.Click += new System.EventHandler(this.pictureBoxOption_Click);
            // 
            // UC_Materiel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.pictureBoxOption);
            this.Controls.Add(this.buttonMateriel);
            this.Controls.Add(this.pictureBoxMateriel);
            this.Name = "UC_Materiel";
            this.Size = new System.Drawing.Size(206, 244);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxMateriel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxOption)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
        private PictureBox pictureBoxMateriel;
        private Button buttonMateriel;
        private ToolTip toolTipOption;
        private PictureBox pictureBoxOption;
    }
}
