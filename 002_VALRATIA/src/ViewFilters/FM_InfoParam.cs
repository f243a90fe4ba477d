/*
 * A fixed-size dialog, centred on screen, that tells the user the NOEMI project parameter is
 * missing and names the categories it must be added to before the command is run again. It holds
 * only a label and an OK button, and closing it does nothing else.
 */
using System.Drawing;
using System.Windows.Forms;

namespace VALRATIA.ViewFilters
{
    /// <summary>
    /// Tells the user that the project has no NOEMI parameter, which the view filters and the
    /// phase commands test.
    /// </summary>
    public class FM_InfoParam : Form
    {
        public FM_InfoParam()
        {
            Text = "Paramètre NOEMI";
            ClientSize = new Size(420, 130);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            MaximizeBox = false;
            MinimizeBox = false;

            Label message = new Label
            {
                Name = "lb_message",
                Text = "Le paramètre de projet NOEMI n'existe pas dans ce projet.\n\n"
                     + "Ajoutez le paramètre partagé NOEMI (texte) aux catégories Equipement spécialisé, "
                     + "Modèle générique, Ossature et Poteaux porteurs, puis relancez la commande.",
                Location = new Point(12, 12),
                Size = new Size(396, 75)
            };
            // DialogResult OK closes the form by itself when it is shown with ShowDialog. The
            // Click handler's Close also dismisses it when it is shown with Show.
            Button ok = new Button { Name = "bt_ok", Text = "OK", Location = new Point(333, 95), DialogResult = DialogResult.OK };
            ok.Click += (s, e) => Close();
            Controls.Add(message);
            Controls.Add(ok);
            // AcceptButton lets the Enter key press OK.
            AcceptButton = ok;
        }
    }
}
