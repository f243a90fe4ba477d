/*
 * A modal picker that offers phase codes in a drop-down and returns the one chosen through the
 * public value field. The caller fills the list with initValues, shows the dialog, and reads value
 * only when ShowDialog returns OK. Cancel or Escape close the form without touching value, so on a
 * fresh form it stays null.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace VALRATIA.ViewFilters
{
    /// <summary>Choice of the phase (a view filter's code) to write in the NOEMI parameter.</summary>
    public class FM_SelectPhase : Form
    {
        /// <summary>The phase chosen, once the dialog is closed with OK.</summary>
        public string value;

        private readonly ComboBox cb_phase;

        public FM_SelectPhase()
        {
            Text = "Phase NOEMI";
            ClientSize = new Size(300, 100);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            MaximizeBox = false;
            MinimizeBox = false;

            Label label = new Label { Text = "Phase :", Location = new Point(12, 15), AutoSize = true };
            // DropDownList forbids typing, so SelectedItem can only be one of the strings passed
            // to initValues.
            cb_phase = new ComboBox { Name = "cb_phase", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(70, 12), Size = new Size(218, 21) };
            // OK has no DialogResult of its own. Its handler sets one only after a phase is
            // picked, and that is what closes the form.
            Button ok = new Button { Name = "bt_ok", Text = "OK", Location = new Point(132, 60) };
            Button cancel = new Button { Name = "bt_annuler", Text = "Annuler", Location = new Point(213, 60), DialogResult = DialogResult.Cancel };
            ok.Click += (s, e) =>
            {
                // Nothing chosen: the dialog stays open.
                if (cb_phase.SelectedItem == null) return;
                value = (string)cb_phase.SelectedItem;
                DialogResult = DialogResult.OK;
            };
            Controls.Add(label);
            Controls.Add(cb_phase);
            Controls.Add(ok);
            Controls.Add(cancel);
            AcceptButton = ok;
            CancelButton = cancel;
        }

        /// <summary>
        /// This clears any earlier items and preselects the first one, so with a non-empty list OK
        /// works at once. An empty list leaves nothing selected, and OK then does nothing.
        /// </summary>
        public void initValues(List<string> values)
        {
            cb_phase.Items.Clear();
            foreach (string v in values)
            {
                cb_phase.Items.Add(v);
            }
            if (cb_phase.Items.Count > 0)
            {
                cb_phase.SelectedIndex = 0;
            }
        }
    }
}
