/*
 * Lets the user view and edit the proxy address, port and login held by the S_NoemiProxy object
 * passed to the constructor. On load, the stored proxy Uri and NetworkCredential are copied into
 * the controls, and two checkboxes enable or disable the matching label and input groups. Only the
 * OK button writes back: depending on each checkbox it calls setProxy or resetProxy, and
 * setCredentials or resetCredentials, then sets DialogResult to OK. The cancel button closes the
 * dialog through its Cancel DialogResult and leaves the object unchanged.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Net;
using System.Windows.Forms;
using Noemi.Utilitaires;



namespace Noemi.Presentation
{
	/// <summary>
	/// Description résumée de FM_ParamProxy.
	/// </summary>
	public class FM_ParamProxy : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button bt_Annule;
		private System.Windows.Forms.Button BT_Valider;
		private System.Windows.Forms.TextBox tb_Adresse;
		private System.Windows.Forms.NumericUpDown nup_Port;
		private System.Windows.Forms.TextBox tb_login;
        private System.Windows.Forms.Label lb_Adresse;
        private System.Windows.Forms.GroupBox groupBoxProxy;
        private System.Windows.Forms.Label lb_Passwd;
        private System.Windows.Forms.Label lb_Login;
        private System.Windows.Forms.CheckBox cb_Login;
        private System.Windows.Forms.CheckBox cb_UseProxy;
        private System.Windows.Forms.Label lb_Port;
        private TextBox tb_passwd;
		private S_NoemiProxy nProxy ;


		/// <summary>
		/// Variable nécessaire au concepteur.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

        public FM_ParamProxy(S_NoemiProxy nProxy)
		{
			//
			// Requis pour la prise en charge du Concepteur Windows Forms
			//
			InitializeComponent();
            ToolBox.initSocieteForm(this);
            this.nProxy = nProxy;
		}

		private void ParamProxy_Load(object sender, System.EventArgs e)
		{
			// Restauration de la configuration des paramètres
			if ( nProxy.isProxy )
			{
				// If the proxy flag is set but no Uri comes back, the form falls back to the
				// unchecked state, so the address and port stay empty and disabled.
				Uri proxy = nProxy.getProxy();
				if ( proxy != null )
				{
					cb_UseProxy.Checked = true;
					tb_Adresse.Text = proxy.Host;
					// Uri.Port fills in the scheme's default when the address has no explicit
					// port, for example 80 for http. The control accepts values from 0 to 65535.
					nup_Port.Value = proxy.Port;
				}
				else
				{
					cb_UseProxy.Checked = false;
				}				
			}
			else
			{
				cb_UseProxy.Checked = false;
			}
			// This is called explicitly because setting Checked to false on a box that is already
			// unchecked raises no CheckedChanged event. Without this call the address and port
			// fields would stay enabled.
			maj_cb_UseProxy();

			if ( nProxy.isCredentials )
			{
				NetworkCredential credential = nProxy.getCredentials();
				if ( credential != null )
				{
					cb_Login.Checked = true;
					tb_login.Text = credential.UserName;
					// The stored password goes back into a box that is masked by
					// UseSystemPasswordChar.
					tb_passwd.Text = credential.Password;
				}
				else
				{
					cb_Login.Checked = false;
				}				
			}
			else
			{
				cb_Login.Checked = false;
			}
			maj_cb_Login();
		}

		private void cb_UseProxy_CheckedChanged(object sender, System.EventArgs e)
		{
			maj_cb_UseProxy();
		}

		private void cb_Login_CheckedChanged(object sender, System.EventArgs e)
		{
			maj_cb_Login();
		}

		private void BT_Valider_Click(object sender, System.EventArgs e)
		{
			// Sauvegarde de la configuration des paramètres			
			if ( cb_UseProxy.Checked )
				nProxy.setProxy(tb_Adresse.Text, (int)nup_Port.Value);
			else
				nProxy.resetProxy();

			// Credentials are saved independently of the proxy checkbox, so a login can be kept
			// while the proxy itself is reset.
			if ( cb_Login.Checked )
				nProxy.setCredentials(tb_login.Text, tb_passwd.Text);
			else
				nProxy.resetCredentials();

			// Contrôle du conteneur
			DialogResult = DialogResult.OK;
		} // BT_Valider_Click

		#region Méthodes
		/// <summary>
		/// Keeps the address and port inputs and their labels in step with cb_UseProxy. It runs
		/// once at load and again on every toggle.
		/// </summary>
		private void maj_cb_UseProxy()
		{
			bool useProxy = cb_UseProxy.Checked ? true : false;

			lb_Adresse.Enabled = useProxy;
			lb_Port.Enabled = useProxy;

			tb_Adresse.Enabled = useProxy;
			nup_Port.Enabled = useProxy;
		} // maj_cb_UseProxy

		private void maj_cb_Login()
		{
			bool useCredential = cb_Login.Checked ? true : false;
			
			lb_Login.Enabled = useCredential;
			lb_Passwd.Enabled = useCredential;

			tb_login.Enabled = useCredential;
			tb_passwd.Enabled = useCredential;
		} // maj_cb_Login
		#endregion



		/// <summary>
		/// Nettoyage des ressources utilisées.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Code généré par le Concepteur Windows Form
		/// <summary>
		/// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
		/// le contenu de cette méthode avec l'éditeur de code.
		/// </summary>
		private System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ParamProxy));
		/// <summary>
		/// Besides the layout, this caps the port at 65535, masks the password box and wires the
		/// Load, OK click and both CheckedChanged handlers. It also maps Enter to OK and Escape to
		/// cancel through AcceptButton and CancelButton.
		/// </summary>
		private void InitializeComponent()
		{
            this.bt_Annule = new System.Windows.Forms.Button();
            this.BT_Valider = new System.Windows.Forms.Button();
            this.tb_Adresse = new System.Windows.Forms.TextBox();
            this.tb_login = new System.Windows.Forms.TextBox();
            this.lb_Adresse = new System.Windows.Forms.Label();
            this.groupBoxProxy = new System.Windows.Forms.GroupBox();
            this.nup_Port = new System.Windows.Forms.NumericUpDown();
            this.tb_passwd = new System.Windows.Forms.TextBox();
            this.lb_Passwd = new System.Windows.Forms.Label();
            this.lb_Login = new System.Windows.Forms.Label();
            this.cb_Login = new System.Windows.Forms.CheckBox();
            this.cb_UseProxy = new System.Windows.Forms.CheckBox();
            this.lb_Port = new System.Windows.Forms.Label();
            this.groupBoxProxy.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nup_Port)).BeginInit();
            this.SuspendLayout();
            // 
            // bt_Annule
            // 
            resources.ApplyResources(this.bt_Annule, "bt_Annule");
            this.bt_Annule.BackColor = System.Drawing.Color.White;
            this.bt_Annule.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annule.Image = global::Noemi.Properties.Resources.annuler_16;
            this.bt_Annule.Name = "bt_Annule";
            this.bt_Annule.UseVisualStyleBackColor = false;
            // 
            // BT_Valider
            // 
            resources.ApplyResources(this.BT_Valider, "BT_Valider");
            this.BT_Valider.BackColor = System.Drawing.Color.White;
            this.BT_Valider.Image = global::Noemi.Properties.Resources.ok_16;
            this.BT_Valider.Name = "BT_Valider";
            this.BT_Valider.UseVisualStyleBackColor = false;
            this.BT_Valider.Click += new System.EventHandler(this.BT_Valider_Click);
            // 
            // tb_Adresse
            // 
            resources.ApplyResources(this.tb_Adresse, "tb_Adresse");
            this.tb_Adresse.Name = "tb_Adresse";
            // 
            // tb_login
            // 
            resources.ApplyResources(this.tb_login, "tb_login");
            this.tb_login.Name = "tb_login";
            // 
            // lb_Adresse
            // 
            resources.ApplyResources(this.lb_Adresse, "lb_Adresse");
            this.lb_Adresse.Name = "lb_Adresse";
            // 
            // groupBoxProxy
            // 
            resources.ApplyResources(this.groupBoxProxy, "groupBoxProxy");
            this.groupBoxProxy.Controls.Add(this.nup_Port);
            this.groupBoxProxy.Controls.Add(this.tb_passwd);
            this.groupBoxProxy.Controls.Add(this.lb_Passwd);
            this.groupBoxProxy.Controls.Add(this.lb_Login);
            this.groupBoxProxy.Controls.Add(this.cb_Login);
            this.groupBoxProxy.Controls.Add(this.cb_UseProxy);
            this.groupBoxProxy.Controls.Add(this.lb_Port);
            this.groupBoxProxy.Controls.Add(this.lb_Adresse);
            this.groupBoxProxy.Controls.Add(this.tb_Adresse);
            this.groupBoxProxy.Controls.Add(this.tb_login);
            this.groupBoxProxy.Name = "groupBoxProxy";
            this.groupBoxProxy.TabStop = false;
            // 
            // nup_Port
            // 
            resources.ApplyResources(this.nup_Port, "nup_Port");
            this.nup_Port.Maximum = new decimal(new int[] {
            65535,
            0,
            0,
            0});
            this.nup_Port.Name = "nup_Port";
            // 
            // tb_passwd
            // 
            resources.ApplyResources(this.tb_passwd, "tb_passwd");
            this.tb_passwd.Name = "tb_passwd";
            this.tb_passwd.UseSystemPasswordChar = true;
            // 
            // lb_Passwd
            // 
            resources.ApplyResources(this.lb_Passwd, "lb_Passwd");
            this.lb_Passwd.Name = "lb_Passwd";
            // 
            // lb_Login
            // 
            resources.ApplyResources(this.lb_Login, "lb_Login");
            this.lb_Login.Name = "lb_Login";
            // 
            // cb_Login
            // 
            resources.ApplyResources(this.cb_Login, "cb_Login");
            this.cb_Login.Name = "cb_Login";
            this.cb_Login.UseVisualStyleBackColor = true;
            this.cb_Login.CheckedChanged += new System.EventHandler(this.cb_Login_CheckedChanged);
            // 
            // cb_UseProxy
            // 
            resources.ApplyResources(this.cb_UseProxy, "cb_UseProxy");
            this.cb_UseProxy.Name = "cb_UseProxy";
            this.cb_UseProxy.UseVisualStyleBackColor = true;
            this.cb_UseProxy.CheckedChanged += new System.EventHandler(this.cb_UseProxy_CheckedChanged);
            // 
            // lb_Port
            // 
            resources.ApplyResources(this.lb_Port, "lb_Port");
            this.lb_Port.Name = "lb_Port";
            // 
            // FM_ParamProxy
            // 
            this.AcceptButton = this.BT_Valider;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annule;
            this.Controls.Add(this.groupBoxProxy);
            this.Controls.Add(this.bt_Annule);
            this.Controls.Add(this.BT_Valider);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_ParamProxy";
            this.Load += new System.EventHandler(this.ParamProxy_Load);
            this.groupBoxProxy.ResumeLayout(false);
            this.groupBoxProxy.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nup_Port)).EndInit();
            this.ResumeLayout(false);
        }
		#endregion
	}
}
