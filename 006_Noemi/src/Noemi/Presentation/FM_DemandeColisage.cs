/*
 * Shows a translated Yes/No question about colisage, whose buttons close it with DialogResult.Yes
 * or No, and centres the question text and its icon together in the white top panel.
 */
using Noemi.Utilitaires;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public partial class FM_DemandeColisage : Form
    {
        ResourceManager maRM;

        public FM_DemandeColisage()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            this.Text = maRM.GetString("Colisage");
            this.labelDemande.Text = maRM.GetString("InfoNewColisage");
            this.buttonOui.Text = maRM.GetString("Oui");
            this.buttonNon.Text = maRM.GetString("Non");
            // Computed after the translated text is set, from the label's size. The label is
            // shifted right by half the icon width and the icon sits just left of it: panel 297,
            // label 100 and icon 35 give label X 98 + 17 = 115 and icon X 80, with integer
            // division.
            int labelDemandePoslocationX = (panelLabel.Size.Width - labelDemande.Size.Width) / 2 + pictureBoxInterrogation.Width / 2;
            int labelDemandePoslocationY = (panelLabel.Size.Height - labelDemande.Size.Height) / 2;
            int imagePosX = labelDemandePoslocationX - pictureBoxInterrogation.Width;
            int imagePosY = (panelLabel.Size.Height - pictureBoxInterrogation.Size.Height) / 2;
            this.labelDemande.Location = new Point(labelDemandePoslocationX, labelDemandePoslocationY);
            this.pictureBoxInterrogation.Location = new Point(imagePosX, imagePosY);
        }
    }
}
