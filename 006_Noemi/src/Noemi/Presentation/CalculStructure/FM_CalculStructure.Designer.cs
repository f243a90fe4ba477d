namespace Noemi.Presentation.CalculStructure
{
    partial class FM_CalculStructure
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.lb_Structures = new System.Windows.Forms.ListBox();
            this.rb_Operation = new System.Windows.Forms.RadioButton();
            this.rb_Max = new System.Windows.Forms.RadioButton();
            this.lb_Operation = new System.Windows.Forms.Label();
            this.tb_Operation = new System.Windows.Forms.TextBox();
            this.lb_Filtrage = new System.Windows.Forms.Label();
            this.cbb_Filtrage = new System.Windows.Forms.ComboBox();
            this.bt_Valider = new System.Windows.Forms.Button();
            this.bt_Annuler = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lb_Structures
            // 
            this.lb_Structures.Location = new System.Drawing.Point(12, 12);
            this.lb_Structures.Name = "lb_Structures";
            this.lb_Structures.Size = new System.Drawing.Size(360, 108);
            this.lb_Structures.TabIndex = 0;
            // 
            // rb_Operation
            // 
            this.rb_Operation.AutoSize = true;
            this.rb_Operation.Location = new System.Drawing.Point(12, 130);
            this.rb_Operation.Name = "rb_Operation";
            this.rb_Operation.Size = new System.Drawing.Size(160, 17);
            this.rb_Operation.TabIndex = 1;
            this.rb_Operation.Text = "Addition / soustraction (A+B-C)";
            // 
            // rb_Max
            // 
            this.rb_Max.AutoSize = true;
            this.rb_Max.Location = new System.Drawing.Point(220, 130);
            this.rb_Max.Name = "rb_Max";
            this.rb_Max.Size = new System.Drawing.Size(100, 17);
            this.rb_Max.TabIndex = 2;
            this.rb_Max.Text = "Maximum (A,B,C)";
            this.rb_Max.CheckedChanged += new System.EventHandler(this.rb_Max_CheckedChanged);
            // 
            // lb_Operation
            // 
            this.lb_Operation.AutoSize = true;
            this.lb_Operation.Location = new System.Drawing.Point(12, 160);
            this.lb_Operation.Name = "lb_Operation";
            this.lb_Operation.Size = new System.Drawing.Size(60, 13);
            this.lb_Operation.TabIndex = 3;
            this.lb_Operation.Text = "Opération :";
            // 
            // tb_Operation
            // 
            this.tb_Operation.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.tb_Operation.Location = new System.Drawing.Point(100, 157);
            this.tb_Operation.Name = "tb_Operation";
            this.tb_Operation.Size = new System.Drawing.Size(272, 20);
            this.tb_Operation.TabIndex = 4;
            // 
            // lb_Filtrage
            // 
            this.lb_Filtrage.AutoSize = true;
            this.lb_Filtrage.Location = new System.Drawing.Point(12, 190);
            this.lb_Filtrage.Name = "lb_Filtrage";
            this.lb_Filtrage.Size = new System.Drawing.Size(60, 13);
            this.lb_Filtrage.TabIndex = 5;
            this.lb_Filtrage.Text = "Valeurs :";
            // 
            // cbb_Filtrage
            // 
            this.cbb_Filtrage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_Filtrage.Items.AddRange(new object[] { "Toutes", "Unique +", "Unique -" });
            this.cbb_Filtrage.Location = new System.Drawing.Point(100, 187);
            this.cbb_Filtrage.Name = "cbb_Filtrage";
            this.cbb_Filtrage.Size = new System.Drawing.Size(120, 21);
            this.cbb_Filtrage.TabIndex = 6;
            // 
            // bt_Valider
            // 
            this.bt_Valider.Location = new System.Drawing.Point(216, 222);
            this.bt_Valider.Name = "bt_Valider";
            this.bt_Valider.Size = new System.Drawing.Size(75, 23);
            this.bt_Valider.TabIndex = 7;
            this.bt_Valider.Text = "Valider";
            this.bt_Valider.UseVisualStyleBackColor = true;
            this.bt_Valider.Click += new System.EventHandler(this.bt_Valider_Click);
            // 
            // bt_Annuler
            // 
            this.bt_Annuler.Location = new System.Drawing.Point(297, 222);
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.Size = new System.Drawing.Size(75, 23);
            this.bt_Annuler.TabIndex = 8;
            this.bt_Annuler.Text = "Annuler";
            this.bt_Annuler.UseVisualStyleBackColor = true;
            this.bt_Annuler.Click += new System.EventHandler(this.bt_Annuler_Click);
            // 
            // FM_CalculStructure
            // 
            this.AcceptButton = this.bt_Valider;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annuler;
            this.ClientSize = new System.Drawing.Size(384, 257);
            this.Controls.Add(this.bt_Annuler);
            this.Controls.Add(this.bt_Valider);
            this.Controls.Add(this.cbb_Filtrage);
            this.Controls.Add(this.lb_Filtrage);
            this.Controls.Add(this.tb_Operation);
            this.Controls.Add(this.lb_Operation);
            this.Controls.Add(this.rb_Max);
            this.Controls.Add(this.rb_Operation);
            this.Controls.Add(this.lb_Structures);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_CalculStructure";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Opération";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.ListBox lb_Structures;
        private System.Windows.Forms.RadioButton rb_Operation;
        private System.Windows.Forms.RadioButton rb_Max;
        private System.Windows.Forms.Label lb_Operation;
        private System.Windows.Forms.TextBox tb_Operation;
        private System.Windows.Forms.Label lb_Filtrage;
        private System.Windows.Forms.ComboBox cbb_Filtrage;
        private System.Windows.Forms.Button bt_Valider;
        private System.Windows.Forms.Button bt_Annuler;
    }
}
