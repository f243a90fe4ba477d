namespace Noemi.Presentation
{
    partial class FM_ImportExcel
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ImportExcel));
            this.buttonImportDeExcel = new System.Windows.Forms.Button();
            this.filePathTextBox = new System.Windows.Forms.TextBox();
            this.comboBoxSheets = new System.Windows.Forms.ComboBox();
            this.lab_comboBoxSheets = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.lab_numligneheader = new System.Windows.Forms.Label();
            this.tb_numligneheader = new System.Windows.Forms.TextBox();
            this.lab_select_column = new System.Windows.Forms.Label();
            this.lab_selection_column_ref = new System.Windows.Forms.Label();
            this.lab_select_column_designation = new System.Windows.Forms.Label();
            this.lab_select_column_quantite = new System.Windows.Forms.Label();
            this.cb_selection_column_ref = new System.Windows.Forms.ComboBox();
            this.cb_select_column_designation = new System.Windows.Forms.ComboBox();
            this.cb_select_column_quantite = new System.Windows.Forms.ComboBox();
            this.button_insert_line = new System.Windows.Forms.Button();
            this.radioButtonOui = new System.Windows.Forms.RadioButton();
            this.radioButtonNon = new System.Windows.Forms.RadioButton();
            this.label_radiobutton = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // buttonImportDeExcel
            // 
            resources.ApplyResources(this.buttonImportDeExcel, "buttonImportDeExcel");
            this.buttonImportDeExcel.Name = "buttonImportDeExcel";
            this.buttonImportDeExcel.UseVisualStyleBackColor = true;
            this.buttonImportDeExcel.Click += new System.EventHandler(this.buttonImportDeExcel_Click);
            // 
            // filePathTextBox
            // 
            resources.ApplyResources(this.filePathTextBox, "filePathTextBox");
            this.filePathTextBox.Name = "filePathTextBox";
            this.filePathTextBox.ReadOnly = true;
            // 
            // comboBoxSheets
            // 
            this.comboBoxSheets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.comboBoxSheets, "comboBoxSheets");
            this.comboBoxSheets.Name = "comboBoxSheets";
            this.comboBoxSheets.SelectedIndexChanged += new System.EventHandler(this.comboBoxSheets_SelectedIndexChanged);
            // 
            // lab_comboBoxSheets
            // 
            resources.ApplyResources(this.lab_comboBoxSheets, "lab_comboBoxSheets");
            this.lab_comboBoxSheets.Name = "lab_comboBoxSheets";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // lab_numligneheader
            // 
            resources.ApplyResources(this.lab_numligneheader, "lab_numligneheader");
            this.lab_numligneheader.Name = "lab_numligneheader";
            // 
            // tb_numligneheader
            // 
            resources.ApplyResources(this.tb_numligneheader, "tb_numligneheader");
            this.tb_numligneheader.Name = "tb_numligneheader";
            this.tb_numligneheader.TextChanged += new System.EventHandler(this.tb_numligneheader_TextChanged);
            // 
            // lab_select_column
            // 
            resources.ApplyResources(this.lab_select_column, "lab_select_column");
            this.lab_select_column.Name = "lab_select_column";
            // 
            // lab_selection_column_ref
            // 
            resources.ApplyResources(this.lab_selection_column_ref, "lab_selection_column_ref");
            this.lab_selection_column_ref.Name = "lab_selection_column_ref";
            // 
            // lab_select_column_designation
            // 
            resources.ApplyResources(this.lab_select_column_designation, "lab_select_column_designation");
            this.lab_select_column_designation.Name = "lab_select_column_designation";
            // 
            // lab_select_column_quantite
            // 
            resources.ApplyResources(this.lab_select_column_quantite, "lab_select_column_quantite");
            this.lab_select_column_quantite.Name = "lab_select_column_quantite";
            // 
            // cb_selection_column_ref
            // 
            this.cb_selection_column_ref.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cb_selection_column_ref, "cb_selection_column_ref");
            this.cb_selection_column_ref.FormattingEnabled = true;
            this.cb_selection_column_ref.Name = "cb_selection_column_ref";
            // 
            // cb_select_column_designation
            // 
            this.cb_select_column_designation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cb_select_column_designation, "cb_select_column_designation");
            this.cb_select_column_designation.FormattingEnabled = true;
            this.cb_select_column_designation.Name = "cb_select_column_designation";
            // 
            // cb_select_column_quantite
            // 
            this.cb_select_column_quantite.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cb_select_column_quantite, "cb_select_column_quantite");
            this.cb_select_column_quantite.FormattingEnabled = true;
            this.cb_select_column_quantite.Name = "cb_select_column_quantite";
            // 
            // button_insert_line
            // 
            resources.ApplyResources(this.button_insert_line, "button_insert_line");
            this.button_insert_line.Name = "button_insert_line";
            this.button_insert_line.UseVisualStyleBackColor = true;
            this.button_insert_line.Click += new System.EventHandler(this.button_insert_line_Click);
            // 
            // radioButtonOui
            // 
            resources.ApplyResources(this.radioButtonOui, "radioButtonOui");
            this.radioButtonOui.Name = "radioButtonOui";
            this.radioButtonOui.TabStop = true;
            this.radioButtonOui.UseVisualStyleBackColor = true;
            this.radioButtonOui.CheckedChanged += new System.EventHandler(this.radioButtonOui_CheckedChanged);
            // 
            // radioButtonNon
            // 
            resources.ApplyResources(this.radioButtonNon, "radioButtonNon");
            this.radioButtonNon.Name = "radioButtonNon";
            this.radioButtonNon.TabStop = true;
            this.radioButtonNon.UseVisualStyleBackColor = true;
            this.radioButtonNon.CheckedChanged += new System.EventHandler(this.radioButtonNon_CheckedChanged);
            // 
            // label_radiobutton
            // 
            resources.ApplyResources(this.label_radiobutton, "label_radiobutton");
            this.label_radiobutton.Name = "label_radiobutton";
            // 
            // FM_ImportExcel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.label_radiobutton);
            this.Controls.Add(this.radioButtonNon);
            this.Controls.Add(this.radioButtonOui);
            this.Controls.Add(this.button_insert_line);
            this.Controls.Add(this.cb_select_column_quantite);
            this.Controls.Add(this.cb_select_column_designation);
            this.Controls.Add(this.cb_selection_column_ref);
            this.Controls.Add(this.lab_select_column_quantite);
            this.Controls.Add(this.lab_select_column_designation);
            this.Controls.Add(this.lab_selection_column_ref);
            this.Controls.Add(this.lab_select_column);
            this.Controls.Add(this.tb_numligneheader);
            this.Controls.Add(this.lab_numligneheader);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.lab_comboBoxSheets);
            this.Controls.Add(this.comboBoxSheets);
            this.Controls.Add(this.filePathTextBox);
            this.Controls.Add(this.buttonImportDeExcel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "FM_ImportExcel";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Button buttonImportDeExcel;
        private System.Windows.Forms.TextBox filePathTextBox;
        private System.Windows.Forms.ComboBox comboBoxSheets;
        private System.Windows.Forms.Label lab_comboBoxSheets;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lab_numligneheader;
        private System.Windows.Forms.TextBox tb_numligneheader;
        private System.Windows.Forms.Label lab_select_column;
        private System.Windows.Forms.Label lab_selection_column_ref;
        private System.Windows.Forms.Label lab_select_column_designation;
        private System.Windows.Forms.Label lab_select_column_quantite;
        private System.Windows.Forms.ComboBox cb_selection_column_ref;
        private System.Windows.Forms.ComboBox cb_select_column_designation;
        private System.Windows.Forms.ComboBox cb_select_column_quantite;
        private System.Windows.Forms.Button button_insert_line;
        private System.Windows.Forms.RadioButton radioButtonOui;
        private System.Windows.Forms.RadioButton radioButtonNon;
        private System.Windows.Forms.Label label_radiobutton;
    }
}
