/*
 * Dialog for typing a licence key made of six groups of two hexadecimal characters. KeyPress flags
 * that a printable character is being typed and blocks input once the full formatted length is
 * reached; KeyUp then rewrites the text in uppercase with a hyphen after every pair. TextChanged
 * trims the text and enables the validate button only when the pattern matches. On validation the
 * text is copied to the public field clef, which the caller reads after ShowDialog returns OK.
 */
using Noemi.Activation;
using Noemi.Utilitaires;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Resources;
using System.Text.RegularExpressions;
using System.Windows.Forms;
namespace Noemi.Presentation.Activ
{
	public class FM_NewLicence :System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;
		private System.Resources.ResourceManager maRM;
		private System.Windows.Forms.Button BT_Annuler;
		private System.Windows.Forms.Button BT_Valider;
		private System.Windows.Forms.Label labelInfo;
		private System.Windows.Forms.TextBox textBoxKey;
		/// <summary>
		/// Hyphens are optional, so "0A1B2C3D4E5F" and "0A-1B-2C-3D-4E-5F" both match; lowercase
		/// letters do not, which KeyUp prevents by uppercasing.
		/// </summary>
		private string patternRegex = "^([0-9A-F]{2})-?([0-9A-F]{2})-?([0-9A-F]{2})-?([0-9A-F]{2})-?([0-9A-F]{2})-?([0-9A-F]{2})$";
		/// <summary>
		/// Set by KeyPress and cleared by KeyUp, so reformatting happens only after a typed
		/// character, not after arrows or backspace.
		/// </summary>
		private bool saisieEnCours = false;
		public string clef = "";
		public FM_NewLicence()
		{
			this.maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
			this.InitializeComponent();
			ToolBox.initSocieteForm(this);
			this.BT_Valider.Enabled = false;
		}
		private void BT_Valider_Click(object sender, System.EventArgs e)
		{
			// The designer gives this button DialogResult Cancel; this handler overrides it with
			// OK after copying the key.
			this.clef = this.textBoxKey.Text;
			this.DialogResult = System.Windows.Forms.DialogResult.OK;
		}
		private void BT_Annuler_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
		}
		private void textBoxKey_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			if (!this.saisieEnCours)
			{
				return;
			}
			// Example: "0a1b2" becomes "0A1B2" and then "0A-1B-2"; a hyphen follows each odd index
			// below 11, so none is added after the twelfth character.
			string text = this.textBoxKey.Text.Replace("-", "").ToUpperInvariant();
			if (text.Length > 0)
			{
				int num = this.textBoxKey.SelectionStart;
				string text2 = text[0].ToString();
				for (int i = 1; i < text.Length; i++)
				{
					text2 += text[i].ToString();
					if (i % 2 != 0 && i < 11)
					{
						text2 += "-";
					}
				}
				this.textBoxKey.Text = text2;
				// The caret moves one place right unless it is already at the end, which helps
				// step over an inserted hyphen.
				if (num < text2.Length)
				{
					num++;
				}
				this.textBoxKey.SelectionStart = num;
			}
			this.saisieEnCours = false;
		}
		private void textBoxKey_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			if (!char.IsControl(e.KeyChar))
			{
				// 17 is twelve hex characters plus five hyphens; further printable keys are
				// swallowed, while control keys such as backspace only clear the flag.
				this.saisieEnCours = (this.textBoxKey.Text.Length < 17);
				if (!this.saisieEnCours)
				{
					e.Handled = true;
					return;
				}
			}
			else
			{
				this.saisieEnCours = false;
			}
		}
		private void textBoxKey_TextChanged(object sender, System.EventArgs e)
		{
			// Surrounding spaces are removed before matching, so pasted keys with stray spaces can
			// still enable validation.
			this.textBoxKey.Text = this.textBoxKey.Text.Trim();
			if (System.Text.RegularExpressions.Regex.Match(this.textBoxKey.Text, this.patternRegex).Success)
			{
				this.BT_Valider.Enabled = true;
			}
			else
			{
				this.BT_Valider.Enabled = false;
			}
		}
		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager componentResourceManager = new System.ComponentModel.ComponentResourceManager(typeof(Noemi.Presentation.Activ.FM_NewLicence));
			this.BT_Annuler = new System.Windows.Forms.Button();
			this.BT_Valider = new System.Windows.Forms.Button();
			this.labelInfo = new System.Windows.Forms.Label();
			this.textBoxKey = new System.Windows.Forms.TextBox();
			base.SuspendLayout();
			this.BT_Annuler.BackColor = System.Drawing.Color.White;
			this.BT_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			componentResourceManager.ApplyResources(this.BT_Annuler, "BT_Annuler");
			this.BT_Annuler.Image = global::Noemi.Properties.Resources.annuler_16;
			this.BT_Annuler.Name = "BT_Annuler";
			this.BT_Annuler.UseVisualStyleBackColor = false;
			this.BT_Annuler.Click += new System.EventHandler(this.BT_Annuler_Click);
			this.BT_Valider.BackColor = System.Drawing.Color.White;
			this.BT_Valider.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			componentResourceManager.ApplyResources(this.BT_Valider, "BT_Valider");
			this.BT_Valider.Image = global::Noemi.Properties.Resources.ok_16;
			this.BT_Valider.Name = "BT_Valider";
			this.BT_Valider.UseVisualStyleBackColor = false;
			this.BT_Valider.Click += new System.EventHandler(this.BT_Valider_Click);
			componentResourceManager.ApplyResources(this.labelInfo, "labelInfo");
			this.labelInfo.BackColor = System.Drawing.Color.Transparent;
			this.labelInfo.Name = "labelInfo";
			componentResourceManager.ApplyResources(this.textBoxKey, "textBoxKey");
			this.textBoxKey.Name = "textBoxKey";
			this.textBoxKey.TextChanged += new System.EventHandler(this.textBoxKey_TextChanged);
			this.textBoxKey.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxKey_KeyPress);
			this.textBoxKey.KeyUp += new System.Windows.Forms.KeyEventHandler(this.textBoxKey_KeyUp);
			this.AcceptButton = this.BT_Valider;
			componentResourceManager.ApplyResources(this, "$this");
			base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.BT_Annuler;
			base.Controls.Add(this.textBoxKey);
			base.Controls.Add(this.BT_Annuler);
			base.Controls.Add(this.BT_Valider);
			base.Controls.Add(this.labelInfo);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			base.Name = "FM_NewLicence";
			base.ResumeLayout(false);
			base.PerformLayout();
		}
	}
}
