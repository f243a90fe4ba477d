/*
 * Lets the user edit the bracing settings of a Contreventement: the constructor copies its palee
 * flag and two step values into the controls. The OK button writes them back onto the same object
 * and returns DialogResult.OK. Picture clicks select the matching radio button, which enables or
 * disables the spinners, and the diagonal step sets the lowest allowed rise.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Properties;
using Noemi.Utilitaires;

namespace Noemi.Presentation;

public class ENT_Contreventement : Form
{
    private Contreventement monContrev;

    private IContainer components;

    private RadioButton rb_Palee;

    private RadioButton rb_Ensemble;

    private PictureBox pb_Palee;

    private NumericUpDown numUP_montee;

    private NumericUpDown numUP_pasDiago;

    private Label label1;

    private Label label2;

    private Button bt_fermer;

    private PictureBox pb_Ensemble;

    public ENT_Contreventement(Contreventement contrev)
    {
        InitializeComponent();
        ToolBox.initSocieteForm(this);
        ToolBox.loadPictureBox(pb_Palee, Constante.CheminResource + "\\EE\\plan_diagonale1.png");
        ToolBox.loadPictureBox(pb_Ensemble, Constante.CheminResource + "\\EE\\plan_diagonale2.png");
        monContrev = contrev;
        rb_Ensemble.Checked = !contrev.palee;
        rb_Palee.Checked = contrev.palee;
        // Setting the diagonal step fires numUP_diago_ValueChanged, which raises the rise
        // spinner's minimum before its own value is set. Stored values outside a spinner's range
        // make NumericUpDown throw.
        numUP_pasDiago.Value = contrev.pas_diago;
        numUP_montee.Value = contrev.pas_montee;
    }

    private void bt_fermer_Click(object sender, EventArgs e)
    {
        monContrev.palee = rb_Palee.Checked;
        monContrev.pas_diago = short.Parse(numUP_pasDiago.Value.ToString());
        monContrev.pas_montee = short.Parse(numUP_montee.Value.ToString());
        // Setting DialogResult on a modal form closes it and hands OK back to the caller.
        base.DialogResult = DialogResult.OK;
    }

    private void rb_ensemble_CheckedChanged(object sender, EventArgs e)
    {
        numUP_montee.Enabled = rb_Ensemble.Checked;
        numUP_pasDiago.Enabled = rb_Ensemble.Checked;
    }

    private void numUP_diago_ValueChanged(object sender, EventArgs e)
    {
        // For example, a diagonal step of 3 makes 3 the smallest allowed rise, and a rise of 2 is
        // pulled up to 3.
        numUP_montee.Minimum = numUP_pasDiago.Value;
    }

    private void pb_Palee_Click(object sender, EventArgs e)
    {
        rb_Palee.Checked = true;
    }

    private void pb_Ensemble_Click(object sender, EventArgs e)
    {
        rb_Ensemble.Checked = true;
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
        ComponentResourceManager resources = new ComponentResourceManager(typeof(ENT_Contreventement));
        rb_Palee = new RadioButton();
        rb_Ensemble = new RadioButton();
        numUP_montee = new NumericUpDown();
        numUP_pasDiago = new NumericUpDown();
        label1 = new Label();
        label2 = new Label();
        bt_fermer = new Button();
        pb_Ensemble = new PictureBox();
        pb_Palee = new PictureBox();
        ((ISupportInitialize)numUP_montee).BeginInit();
        ((ISupportInitialize)numUP_pasDiago).BeginInit();
        ((ISupportInitialize)pb_Ensemble).BeginInit();
        ((ISupportInitialize)pb_Palee).BeginInit();
        SuspendLayout();
        resources.ApplyResources(rb_Palee, "rb_Palee");
        rb_Palee.BackColor = Color.Transparent;
        rb_Palee.Checked = true;
        rb_Palee.Name = "rb_Palee";
        rb_Palee.TabStop = true;
        rb_Palee.UseVisualStyleBackColor = false;
        resources.ApplyResources(rb_Ensemble, "rb_Ensemble");
        rb_Ensemble.BackColor = Color.Transparent;
        rb_Ensemble.Name = "rb_Ensemble";
        rb_Ensemble.UseVisualStyleBackColor = false;
        rb_Ensemble.CheckedChanged += rb_ensemble_CheckedChanged;
        numUP_montee.BackColor = Color.White;
        resources.ApplyResources(numUP_montee, "numUP_montee");
        numUP_montee.Minimum = new decimal(new int[4] { 1, 0, 0, 0 });
        numUP_montee.Name = "numUP_montee";
        numUP_montee.Value = new decimal(new int[4] { 1, 0, 0, 0 });
        numUP_pasDiago.BackColor = Color.White;
        resources.ApplyResources(numUP_pasDiago, "numUP_pasDiago");
        numUP_pasDiago.Minimum = new decimal(new int[4] { 1, 0, 0, 0 });
        numUP_pasDiago.Name = "numUP_pasDiago";
        numUP_pasDiago.Value = new decimal(new int[4] { 1, 0, 0, 0 });
        numUP_pasDiago.ValueChanged += numUP_diago_ValueChanged;
        resources.ApplyResources(label1, "label1");
        label1.BackColor = Color.Transparent;
        label1.Name = "label1";
        resources.ApplyResources(label2, "label2");
        label2.BackColor = Color.Transparent;
        label2.Name = "label2";
        bt_fermer.BackColor = Color.White;
        resources.ApplyResources(bt_fermer, "bt_fermer");
        bt_fermer.Image = Resources.ok_32;
        bt_fermer.Name = "bt_fermer";
        bt_fermer.UseVisualStyleBackColor = false;
        bt_fermer.Click += bt_fermer_Click;
        pb_Ensemble.BorderStyle = BorderStyle.FixedSingle;
        resources.ApplyResources(pb_Ensemble, "pb_Ensemble");
        pb_Ensemble.Name = "pb_Ensemble";
        pb_Ensemble.TabStop = false;
        pb_Ensemble.Click += pb_Ensemble_Click;
        pb_Palee.BorderStyle = BorderStyle.FixedSingle;
        resources.ApplyResources(pb_Palee, "pb_Palee");
        pb_Palee.Name = "pb_Palee";
        pb_Palee.TabStop = false;
        pb_Palee.Click += pb_Palee_Click;
        AcceptButton = bt_fermer;
        resources.ApplyResources(this, "$this");
        AutoScaleMode = AutoScaleMode.Font;
        Controls.Add(pb_Ensemble);
        Controls.Add(bt_fermer);
        Controls.Add(label1);
        Controls.Add(numUP_pasDiago);
        Controls.Add(numUP_montee);
        Controls.Add(pb_Palee);
        Controls.Add(rb_Ensemble);
        Controls.Add(rb_Palee);
        Controls.Add(label2);
        FormBorderStyle = FormBorderStyle.FixedToolWindow;
        Name = "ENT_Contreventement";
        ShowInTaskbar = false;
        ((ISupportInitialize)numUP_montee).EndInit();
        ((ISupportInitialize)numUP_pasDiago).EndInit();
        ((ISupportInitialize)pb_Ensemble).EndInit();
        ((ISupportInitialize)pb_Palee).EndInit();
        ResumeLayout(false);
        PerformLayout();
    }
}
