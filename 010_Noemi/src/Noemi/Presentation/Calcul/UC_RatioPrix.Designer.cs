namespace Noemi.Presentation.Calcul
{
    partial class UC_RatioPrix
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_RatioPrix));
            this.groupBoxRatioPrix = new System.Windows.Forms.GroupBox();
            this.labelUnitMajorationColisage = new System.Windows.Forms.Label();
            this.textBoxValMajorationColisage = new System.Windows.Forms.TextBox();
            this.labelMajorationColisage = new System.Windows.Forms.Label();
            this.labelUnitDemPS = new System.Windows.Forms.Label();
            this.textBoxValDemPS = new System.Windows.Forms.TextBox();
            this.labelDemPS = new System.Windows.Forms.Label();
            this.labelUnitMontPS = new System.Windows.Forms.Label();
            this.textBoxValMontPS = new System.Windows.Forms.TextBox();
            this.labelMontPS = new System.Windows.Forms.Label();
            this.labelUnitDemPP = new System.Windows.Forms.Label();
            this.textBoxValDemPP = new System.Windows.Forms.TextBox();
            this.labelDemPP = new System.Windows.Forms.Label();
            this.labelUnitMontPP = new System.Windows.Forms.Label();
            this.textBoxValMontPP = new System.Windows.Forms.TextBox();
            this.labelMontPP = new System.Windows.Forms.Label();
            this.labelUnitDemMat = new System.Windows.Forms.Label();
            this.textBoxValDemMat = new System.Windows.Forms.TextBox();
            this.labelDemMat = new System.Windows.Forms.Label();
            this.labelUnitMontMat = new System.Windows.Forms.Label();
            this.labelUnitTarifMontDem = new System.Windows.Forms.Label();
            this.labelUnitLocM20 = new System.Windows.Forms.Label();
            this.labelUnitLocP1 = new System.Windows.Forms.Label();
            this.labelUnitLocMat = new System.Windows.Forms.Label();
            this.textBoxValMontMat = new System.Windows.Forms.TextBox();
            this.labelMontMat = new System.Windows.Forms.Label();
            this.textBoxValTarifMontDem = new System.Windows.Forms.TextBox();
            this.labelTarifMontDem = new System.Windows.Forms.Label();
            this.textBoxValLocM20 = new System.Windows.Forms.TextBox();
            this.labelLocM20 = new System.Windows.Forms.Label();
            this.textBoxValLocP1 = new System.Windows.Forms.TextBox();
            this.labelLocP1 = new System.Windows.Forms.Label();
            this.textBoxValLocMat = new System.Windows.Forms.TextBox();
            this.labelLocMat = new System.Windows.Forms.Label();
            this.groupBoxRatioPrix.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBoxRatioPrix
            // 
            resources.ApplyResources(this.groupBoxRatioPrix, "groupBoxRatioPrix");
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitMajorationColisage);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValMajorationColisage);
            this.groupBoxRatioPrix.Controls.Add(this.labelMajorationColisage);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitDemPS);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValDemPS);
            this.groupBoxRatioPrix.Controls.Add(this.labelDemPS);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitMontPS);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValMontPS);
            this.groupBoxRatioPrix.Controls.Add(this.labelMontPS);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitDemPP);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValDemPP);
            this.groupBoxRatioPrix.Controls.Add(this.labelDemPP);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitMontPP);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValMontPP);
            this.groupBoxRatioPrix.Controls.Add(this.labelMontPP);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitDemMat);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValDemMat);
            this.groupBoxRatioPrix.Controls.Add(this.labelDemMat);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitMontMat);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitTarifMontDem);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitLocM20);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitLocP1);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitLocMat);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValMontMat);
            this.groupBoxRatioPrix.Controls.Add(this.labelMontMat);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValTarifMontDem);
            this.groupBoxRatioPrix.Controls.Add(this.labelTarifMontDem);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValLocM20);
            this.groupBoxRatioPrix.Controls.Add(this.labelLocM20);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValLocP1);
            this.groupBoxRatioPrix.Controls.Add(this.labelLocP1);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValLocMat);
            this.groupBoxRatioPrix.Controls.Add(this.labelLocMat);
            this.groupBoxRatioPrix.Name = "groupBoxRatioPrix";
            this.groupBoxRatioPrix.TabStop = false;
            // 
            // labelUnitMajorationColisage
            // 
            resources.ApplyResources(this.labelUnitMajorationColisage, "labelUnitMajorationColisage");
            this.labelUnitMajorationColisage.Name = "labelUnitMajorationColisage";
            // 
            // textBoxValMajorationColisage
            // 
            resources.ApplyResources(this.textBoxValMajorationColisage, "textBoxValMajorationColisage");
            this.textBoxValMajorationColisage.Name = "textBoxValMajorationColisage";
            this.textBoxValMajorationColisage.TextChanged += new System.EventHandler(this.textBoxValMajorationColisage_TextChanged);
            // 
            // labelMajorationColisage
            // 
            resources.ApplyResources(this.labelMajorationColisage, "labelMajorationColisage");
            this.labelMajorationColisage.Name = "labelMajorationColisage";
            // 
            // labelUnitDemPS
            // 
            resources.ApplyResources(this.labelUnitDemPS, "labelUnitDemPS");
            this.labelUnitDemPS.Name = "labelUnitDemPS";
            // 
            // textBoxValDemPS
            // 
            resources.ApplyResources(this.textBoxValDemPS, "textBoxValDemPS");
            this.textBoxValDemPS.Name = "textBoxValDemPS";
            this.textBoxValDemPS.TextChanged += new System.EventHandler(this.textBoxValDemPS_TextChanged);
            // 
            // labelDemPS
            // 
            resources.ApplyResources(this.labelDemPS, "labelDemPS");
            this.labelDemPS.Name = "labelDemPS";
            // 
            // labelUnitMontPS
            // 
            resources.ApplyResources(this.labelUnitMontPS, "labelUnitMontPS");
            this.labelUnitMontPS.Name = "labelUnitMontPS";
            // 
            // textBoxValMontPS
            // 
            resources.ApplyResources(this.textBoxValMontPS, "textBoxValMontPS");
            this.textBoxValMontPS.Name = "textBoxValMontPS";
            this.textBoxValMontPS.TextChanged += new System.EventHandler(this.textBoxValMontPS_TextChanged);
            // 
            // labelMontPS
            // 
            resources.ApplyResources(this.labelMontPS, "labelMontPS");
            this.labelMontPS.Name = "labelMontPS";
            // 
            // labelUnitDemPP
            // 
            resources.ApplyResources(this.labelUnitDemPP, "labelUnitDemPP");
            this.labelUnitDemPP.Name = "labelUnitDemPP";
            // 
            // textBoxValDemPP
            // 
            resources.ApplyResources(this.textBoxValDemPP, "textBoxValDemPP");
            this.textBoxValDemPP.Name = "textBoxValDemPP";
            this.textBoxValDemPP.TextChanged += new System.EventHandler(this.textBoxValDemPP_TextChanged);
            // 
            // labelDemPP
            // 
            resources.ApplyResources(this.labelDemPP, "labelDemPP");
            this.labelDemPP.Name = "labelDemPP";
            // 
            // labelUnitMontPP
            // 
            resources.ApplyResources(this.labelUnitMontPP, "labelUnitMontPP");
            this.labelUnitMontPP.Name = "labelUnitMontPP";
            // 
            // textBoxValMontPP
            // 
            resources.ApplyResources(this.textBoxValMontPP, "textBoxValMontPP");
            this.textBoxValMontPP.Name = "textBoxValMontPP";
            this.textBoxValMontPP.TextChanged += new System.EventHandler(this.textBoxValMontPP_TextChanged);
            // 
            // labelMontPP
            // 
            resources.ApplyResources(this.labelMontPP, "labelMontPP");
            this.labelMontPP.Name = "labelMontPP";
            // 
            // labelUnitDemMat
            // 
            resources.ApplyResources(this.labelUnitDemMat, "labelUnitDemMat");
            this.labelUnitDemMat.Name = "labelUnitDemMat";
            // 
            // textBoxValDemMat
            // 
            resources.ApplyResources(this.textBoxValDemMat, "textBoxValDemMat");
            this.textBoxValDemMat.Name = "textBoxValDemMat";
            this.textBoxValDemMat.TextChanged += new System.EventHandler(this.textBoxValDemMat_TextChanged);
            // 
            // labelDemMat
            // 
            resources.ApplyResources(this.labelDemMat, "labelDemMat");
            this.labelDemMat.Name = "labelDemMat";
            // 
            // labelUnitMontMat
            // 
            resources.ApplyResources(this.labelUnitMontMat, "labelUnitMontMat");
            this.labelUnitMontMat.Name = "labelUnitMontMat";
            // 
            // labelUnitTarifMontDem
            // 
            resources.ApplyResources(this.labelUnitTarifMontDem, "labelUnitTarifMontDem");
            this.labelUnitTarifMontDem.Name = "labelUnitTarifMontDem";
            // 
            // labelUnitLocM20
            // 
            resources.ApplyResources(this.labelUnitLocM20, "labelUnitLocM20");
            this.labelUnitLocM20.Name = "labelUnitLocM20";
            // 
            // labelUnitLocP1
            // 
            resources.ApplyResources(this.labelUnitLocP1, "labelUnitLocP1");
            this.labelUnitLocP1.Name = "labelUnitLocP1";
            // 
            // labelUnitLocMat
            // 
            resources.ApplyResources(this.labelUnitLocMat, "labelUnitLocMat");
            this.labelUnitLocMat.Name = "labelUnitLocMat";
            // 
            // textBoxValMontMat
            // 
            resources.ApplyResources(this.textBoxValMontMat, "textBoxValMontMat");
            this.textBoxValMontMat.Name = "textBoxValMontMat";
            this.textBoxValMontMat.TextChanged += new System.EventHandler(this.textBoxValMontMat_TextChanged);
            // 
            // labelMontMat
            // 
            resources.ApplyResources(this.labelMontMat, "labelMontMat");
            this.labelMontMat.Name = "labelMontMat";
            // 
            // textBoxValTarifMontDem
            // 
            resources.ApplyResources(this.textBoxValTarifMontDem, "textBoxValTarifMontDem");
            this.textBoxValTarifMontDem.Name = "textBoxValTarifMontDem";
            this.textBoxValTarifMontDem.TextChanged += new System.EventHandler(this.textBoxValTarifMontDem_TextChanged);
            // 
            // labelTarifMontDem
            // 
            resources.ApplyResources(this.labelTarifMontDem, "labelTarifMontDem");
            this.labelTarifMontDem.Name = "labelTarifMontDem";
            // 
            // textBoxValLocM20
            // 
            resources.ApplyResources(this.textBoxValLocM20, "textBoxValLocM20");
            this.textBoxValLocM20.Name = "textBoxValLocM20";
            this.textBoxValLocM20.TextChanged += new System.EventHandler(this.textBoxValLocM20_TextChanged);
            // 
            // labelLocM20
            // 
            resources.ApplyResources(this.labelLocM20, "labelLocM20");
            this.labelLocM20.Name = "labelLocM20";
            // 
            // textBoxValLocP1
            // 
            resources.ApplyResources(this.textBoxValLocP1, "textBoxValLocP1");
            this.textBoxValLocP1.Name = "textBoxValLocP1";
            this.textBoxValLocP1.TextChanged += new System.EventHandler(this.textBoxValLocP1_TextChanged);
            // 
            // labelLocP1
            // 
            resources.ApplyResources(this.labelLocP1, "labelLocP1");
            this.labelLocP1.Name = "labelLocP1";
            // 
            // textBoxValLocMat
            // 
            resources.ApplyResources(this.textBoxValLocMat, "textBoxValLocMat");
            this.textBoxValLocMat.Name = "textBoxValLocMat";
            this.textBoxValLocMat.TextChanged += new System.EventHandler(this.textBoxValLocMat_TextChanged);
            // 
            // labelLocMat
            // 
            resources.ApplyResources(this.labelLocMat, "labelLocMat");
            this.labelLocMat.Name = "labelLocMat";
            // 
            // UC_RatioPrix
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBoxRatioPrix);
            this.Name = "UC_RatioPrix";
            this.groupBoxRatioPrix.ResumeLayout(false);
            this.groupBoxRatioPrix.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox groupBoxRatioPrix;
        private System.Windows.Forms.Label labelUnitMontMat;
        private System.Windows.Forms.Label labelUnitTarifMontDem;
        private System.Windows.Forms.Label labelUnitLocM20;
        private System.Windows.Forms.Label labelUnitLocP1;
        private System.Windows.Forms.Label labelUnitLocMat;
        private System.Windows.Forms.TextBox textBoxValMontMat;
        private System.Windows.Forms.Label labelMontMat;
        private System.Windows.Forms.TextBox textBoxValTarifMontDem;
        private System.Windows.Forms.Label labelTarifMontDem;
        private System.Windows.Forms.TextBox textBoxValLocM20;
        private System.Windows.Forms.Label labelLocM20;
        private System.Windows.Forms.TextBox textBoxValLocP1;
        private System.Windows.Forms.Label labelLocP1;
        private System.Windows.Forms.TextBox textBoxValLocMat;
        private System.Windows.Forms.Label labelLocMat;
        private System.Windows.Forms.Label labelUnitDemPS;
        private System.Windows.Forms.TextBox textBoxValDemPS;
        private System.Windows.Forms.Label labelDemPS;
        private System.Windows.Forms.Label labelUnitMontPS;
        private System.Windows.Forms.TextBox textBoxValMontPS;
        private System.Windows.Forms.Label labelMontPS;
        private System.Windows.Forms.Label labelUnitDemPP;
        private System.Windows.Forms.TextBox textBoxValDemPP;
        private System.Windows.Forms.Label labelDemPP;
        private System.Windows.Forms.Label labelUnitMontPP;
        private System.Windows.Forms.TextBox textBoxValMontPP;
        private System.Windows.Forms.Label labelMontPP;
        private System.Windows.Forms.Label labelUnitDemMat;
        private System.Windows.Forms.TextBox textBoxValDemMat;
        private System.Windows.Forms.Label labelDemMat;
        private System.Windows.Forms.Label labelUnitMajorationColisage;
        private System.Windows.Forms.TextBox textBoxValMajorationColisage;
        private System.Windows.Forms.Label labelMajorationColisage;
    }
}
