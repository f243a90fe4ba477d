/*
 * Edits an om_Pylone's height, count and type ("S" or "B"), derives from the height a
 * configuration, a min/max height and an admissible load taken from fixed tables, and writes them
 * back when OK is pressed. The constructor copies the object into the controls and working fields
 * through chargementStructure. Each height edit or type switch reruns isHauteurCorrecte, which
 * refills those shared fields and error flags; majLabels then renders them, and bt_Ok is enabled
 * only when a table band matched. bt_Ok_Click copies the fields back through
 * enregistrementStructure, so majLabels must always run after isHauteurCorrecte to show current
 * values.
 */
using Noemi.Metier;
using Noemi.Utilitaires;
using System;
using System.Resources;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public partial class FM_Pylone : Form
    {
        /// <summary>
        /// Looks up localized strings by key from the "Noemi.MesTraductions" resources in this
        /// assembly. It supplies the error title and the two height-error messages with their "Et"
        /// joining word.
        /// </summary>
        private ResourceManager maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", global::System.Reflection.Assembly.GetExecutingAssembly());

        /// <summary>
        /// Object being edited. It is read once in the constructor and written only by
        /// enregistrementStructure, so Cancel or a failed save leaves it as chargementStructure
        /// found it.
        /// </summary>
        private om_Pylone omPylone;

        /// <summary>
        /// Working copies shared between isHauteurCorrecte, which writes them, majLabels, which
        /// shows them, and enregistrementStructure, which saves them. An empty configuration means
        /// the current height matched no band.
        /// </summary>
        private string configuration;
        private string configurationComplete;
        private string typePylone;

        /// <summary>
        /// Height limits in metres and load in tonnes for the matched band; they are set back to 0
        /// when no band matches.
        /// </summary>
        private float chargeAdmissible;
        private float hauteurMin;
        private float hauteurMax;
        /// <summary>
        /// Bounds in metres quoted in the error label; only meaningful while one of the two error
        /// flags below is set.
        /// </summary>
        private float valeurValideBasse;
        private float valeurValideHaute;

        /// <summary>
        /// Set by isHauteurCorrecte: Extreme for a height outside the whole table, Fourchette for a
        /// type B height in a gap between two windows. majLabels checks Extreme first.
        /// </summary>
        private bool isErreurExtreme;
        private bool isErreurFourchette;


        /// <summary>
        /// The order matters: controls must exist before any handler or label update, and
        /// NbStructures is clamped before chargementStructure assigns it to num_NbPylone.
        /// </summary>
        public FM_Pylone(om_Pylone MaStructure)
        {
            InitializeComponent();

            ToolBox.initSocieteForm(this);

            omPylone = MaStructure;

            // The designer leaves both radio buttons unchecked, so this sets typePylone to "S" and
            // shows the S limit label until chargementStructure loads the real type.
            majLabelLimiteHauteur();

            // num_NbPylone only accepts -1000 to 1000, so assigning an out-of-range count to its
            // Value would throw; such counts are replaced by 1 on the object itself.
            if (MaStructure.NbStructures > 1000 || MaStructure.NbStructures < -1000) { MaStructure.NbStructures = 1; }

            chargementStructure();
        }

        /// <summary>
        /// bt_Ok has no DialogResult of its own, so the result is set here; assigning it closes a
        /// modally shown form.
        /// </summary>
        private void bt_Ok_Click(object sender, EventArgs e)
        {
            try
            {
                // Parsing the height text can throw; the result becomes OK only if every field was
                // copied without error.
                enregistrementStructure();
                this.DialogResult = DialogResult.OK;
            }
            catch (Exception ex)
            {
                // On failure the user sees the error, it is also pushed through PushError, and the
                // caller receives Abort instead of OK.
                NoemiError err = new NoemiError(maRM.GetString("Erreur3D"), "\nNoemi.Présentation.Pylone.bt_Ok_Click()", ex.Message);
                err.ShowError();
                err.PushError();
                this.DialogResult = DialogResult.Abort;
            }
        }

        /// <summary>
        /// Sets Abort, the same result a failed save gives, so callers see Abort for both.
        /// </summary>
        private void bt_Annule_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Abort;
        }

        /// <summary>
        /// Copies the working fields and the controls into omPylone. It relies on isHauteurCorrecte
        /// having already matched the current text, which holds because bt_Ok is disabled
        /// otherwise.
        /// </summary>
        private void enregistrementStructure()
        {
            // Both '.' and ',' are turned into the current culture's decimal separator, so "2.5"
            // and "2,5" parse alike under any culture; the height is then rounded to two decimals,
            // for example 2.347 becomes 2.35.
            string s = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

            omPylone.hauteur = (float)Math.Round(float.Parse(this.tbHauteur.Text.Replace(".", s).Replace(",", s)), 2);
            omPylone.NbStructures = this.num_NbPylone.Value;
            omPylone.typePylone = typePylone;
            omPylone.configuration = configuration;
            // Built the same way as the configuration text shown by majLabels, for example "S
            // 1+0".
            omPylone.configurationComplete = typePylone + " " + configuration;
            omPylone.HauteurMin = hauteurMin;
            omPylone.HauteurMax = hauteurMax;
            omPylone.chargeAdmissible = chargeAdmissible;
        }

        /// <summary>
        /// typePylone is copied before the height text is set, because setting the text raises
        /// TextChanged, whose isHauteurCorrecte call reads typePylone.
        /// </summary>
        private void chargementStructure()
        {
            typePylone = omPylone.typePylone;
            this.tbHauteur.Text = omPylone.hauteur.ToString();
            this.num_NbPylone.Value = omPylone.NbStructures;
            // configuration and the height limits are taken from the object after that TextChanged
            // run, so these stored values overwrite the ones it computed; chargeAdmissible is not
            // loaded here and keeps the computed value.
            configuration = omPylone.configuration;
            hauteurMin = omPylone.HauteurMin;
            hauteurMax = omPylone.HauteurMax;

            // Checking B raises radioButtonTypeB_CheckedChanged, which recomputes all fields for
            // type B; checking S while B was unchecked raises nothing.
            majTypePylone();
            majLabels();
        }

        /// <summary>
        /// Reads the radio buttons into typePylone: only a checked B gives "B", and any other
        /// state, including neither checked, gives "S". It also shows the matching height limit
        /// label.
        /// </summary>
        private void majLabelLimiteHauteur()
        {
            if (radioButtonTypeB.Checked)
            {
                typePylone = "B";
                labelLimiteHauteurTypeB.Visible = true;
                labelLimiteHauteurTypeS.Visible = false;
            }
            else
            {
                typePylone = "S";
                labelLimiteHauteurTypeB.Visible = false;
                labelLimiteHauteurTypeS.Visible = true;
            }
            return;
        }

        /// <summary>
        /// The reverse of majLabelLimiteHauteur: "S" checks S, and any other value, including null
        /// or "B", checks B. Both buttons sit in groupBoxType, so checking one unchecks the other.
        /// </summary>
        private void majTypePylone()
        {
            if(typePylone == "S")
            {
                radioButtonTypeS.Checked = true;
            }
            else
            {
                radioButtonTypeB.Checked = true;
            }
        }

        /// <summary>
        /// Renders the shared fields only; it computes nothing, so callers run isHauteurCorrecte
        /// first.
        /// </summary>
        private void majLabels()
        {
            // An empty configuration clears all four info labels instead of showing "0 m" values.
            if (configuration != "")
            {
                labelConfigValue.Text = typePylone + " " + configuration;
                labelHauteurMinValeur.Text = hauteurMin.ToString() + " m";
                labelHauteurMaxValeur.Text = hauteurMax.ToString() + " m";
                labelChargeAdmissibleValeur.Text = chargeAdmissible.ToString() + " t";
            }
            else
            {
                labelConfigValue.Text = "";
                labelHauteurMinValeur.Text = "";
                labelHauteurMaxValeur.Text = "";
                labelChargeAdmissibleValeur.Text = "";
            }
            // Extreme is checked first, so if both flags were set only the out-of-range message
            // would appear; isHauteurCorrecte sets at most one per call.
            if (isErreurExtreme == true)
            {
                labelErreur.Visible = true;
                // Example for type S with 12 m: the message ends with "1.35 m", the joining word
                // and "11.75 m." (numbers formatted in the current culture).
                labelErreur.Text = maRM.GetString("ErreurPyloneValeursExtremes") + " " + valeurValideBasse.ToString() + " m " + maRM.GetString("Et") + " " + valeurValideHaute.ToString() + " m.";
            }
            else if (isErreurFourchette == true)
            {
                labelErreur.Visible = true;
                // Example for type B with 1.30 m: the gap message quotes 1.24 m and 1.44 m, the
                // edges of the two windows around it.
                labelErreur.Text = maRM.GetString("ErreurPyloneValeursProches") + " " + valeurValideBasse.ToString() + " m " + maRM.GetString("Et") + " " + valeurValideHaute.ToString() + " m.";
            }
            else
            {
                labelErreur.Visible = false;
            }
        }

        /// <summary>
        /// Runs on every text change, including the assignment in chargementStructure. Empty text
        /// skips the parse check; isHauteurCorrecte then fails on it and disables OK.
        /// </summary>
        private void tb_Hauteur_TextChanged(object sender, EventArgs e)
        {
            if (this.tbHauteur.Text != "")
            {
                System.Globalization.CultureInfo ci = System.Globalization.CultureInfo.CurrentCulture;
                string s = ci.NumberFormat.NumberDecimalSeparator;

                try
                {
                    // The parsed value is unused; the parse only decides whether the text is a
                    // number. Text that did not come through KeyPress, such as a set value, can
                    // still be unparsable.
                    decimal hauteur = decimal.Parse(this.tbHauteur.Text.Replace(".", s).Replace(",", s));
                }
                catch (Exception)
                {
                    // On unparsable text the OK button is disabled and the info fields are cleared
                    // before the general check below runs.
                    bt_Ok.Enabled = false;

                    configuration = "";
                    hauteurMin = 0;
                    hauteurMax = 0;
                    chargeAdmissible = 0;
                    majLabels();
                }
            }

            // isHauteurCorrecte both decides the result and refills the shared fields and flags
            // that majLabels displays next.
            if (isHauteurCorrecte())
            {
                this.bt_Ok.Enabled = true;
            }
            else
            {
                this.bt_Ok.Enabled = false;
            }

            majLabels();
        }

        /// <summary>
        /// CheckedChanged fires when B is checked and when it is unchecked, so this one handler
        /// also covers switching to S, which has no handler of its own.
        /// </summary>
        private void radioButtonTypeB_CheckedChanged(object sender, EventArgs e)
        {
            // typePylone must be updated before the check, because the S and B tables differ: 1.30
            // m is valid for S but falls in a B gap.
            majLabelLimiteHauteur();

            if (isHauteurCorrecte())
            {
                this.bt_Ok.Enabled = true;
            }
            else
            {
                this.bt_Ok.Enabled = false;
            }

            majLabels();
        }

        /// <summary>
        /// Filters typed characters: control keys such as Backspace always pass; digits pass; '.'
        /// or ',' pass only if the text holds no separator yet and is not empty.
        /// </summary>
        private void tbHauteur_KeyPress(object sender, KeyPressEventArgs e)
        {
            // S'il n'y a pas encore de chiffre dans la TextBox.
            if (string.IsNullOrEmpty(tbHauteur.Text) && (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar)))
            {
                // Pas d'action
                e.Handled = true;
                // Returning here keeps an empty box from starting with a separator or any other
                // non-digit.
                return;
            }
            // Rejects letters and other symbols; separators fall through to the duplicate check
            // below.
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '.' && e.KeyChar != ',')
            {
                 e.Handled = true;
            }
            // The whole current text is scanned for a separator regardless of caret or selection,
            // so a second '.' or ',' is refused even when it would replace a selected one.
            if (e.KeyChar == '.' || e.KeyChar == ',')
            {
                string s = this.tbHauteur.Text;

                for(int i = 0; i< s.Length; i++)
                {
                    char c = s[i];
                    if(c == '.' || c == ',')
                    {
                        e.Handled = true;
                    }
                }
            }
        }

        /// <summary>
        /// Returns whether the height text matches a band of the current type and, as side effects,
        /// sets configuration, the height limits, the load and the error flags. Both flags are
        /// cleared first so a previous error never lingers into a new result.
        /// </summary>
        private bool isHauteurCorrecte()
        {
            isErreurExtreme = false;
            isErreurFourchette = false;

            float hauteur;
            string s = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

            // Unparsable or empty text returns false here, before any shared field is changed.
            if (!float.TryParse(this.tbHauteur.Text.Replace(".", s).Replace(",", s), out hauteur))
            {
                return false;
            }

            // Works in whole centimetres: 1.72 m becomes 172. Comparisons below are on this
            // rounded integer value.
            hauteur = (float)Math.Round((hauteur * 100));

            // Type S bands are contiguous, from 135 to 170 cm, then every 50 cm (for example 171
            // to 220), up to a last band of 1121 to 1175 cm, so only values outside 135 to 1175
            // fail. Each band's stored min/max overlaps its neighbours: 172 cm picks "0+1" with
            // limits 1.65 to 2.25 m.
            if (typePylone == "S")
            {
                //Hauteur entre 135 et 170 cm
                if (hauteur >= 135 && hauteur <= 170)
                {
                    configuration = "0+0";
                    hauteurMin = 1.35f;
                    hauteurMax = 1.75f;
                    chargeAdmissible = 27.5f;
                    return true;
                }//Hauteur entre 171 et 220 cm
                else if (hauteur > 170 && hauteur <= 220)
                {
                    configuration = "0+1";
                    hauteurMin = 1.65f;
                    hauteurMax = 2.25f;
                    chargeAdmissible = 27.5f;
                    return true;
                }//Hauteur entre 221 et 270 cm
                else if (hauteur > 220 && hauteur <= 270)
                {
                    configuration = "1+0";
                    hauteurMin = 2.15f;
                    hauteurMax = 2.75f;
                    chargeAdmissible = 27.5f;
                    return true;
                }//Hauteur entre 271 et 320 cm
                else if (hauteur > 270 && hauteur <= 320)
                {
                    configuration = "1+1";
                    hauteurMin = 2.65f;
                    hauteurMax = 3.25f;
                    // From "1+1" upward the admissible load drops from 27.5 t in steps, down to
                    // 17.5 t for "10+0".
                    chargeAdmissible = 26.5f;
                    return true;
                }//Hauteur entre 321 et 370 cm
                else if (hauteur > 320 && hauteur <= 370)
                {
                    configuration = "2+0";
                    hauteurMin = 3.15f;
                    hauteurMax = 3.75f;
                    chargeAdmissible = 26.5f;
                    return true;
                }//Hauteur entre 371 et 420 cm
                else if (hauteur > 370 && hauteur <= 420)
                {
                    configuration = "2+1";
                    hauteurMin = 3.65f;
                    hauteurMax = 4.25f;
                    chargeAdmissible = 26.5f;
                    return true;
                }//Hauteur entre 421 et 470 cm
                else if (hauteur > 420 && hauteur <= 470)
                {
                    configuration = "3+0";
                    hauteurMin = 4.15f;
                    hauteurMax = 4.75f;
                    chargeAdmissible = 26.5f;
                    return true;
                }//Hauteur entre 471 et 520 cm
                else if (hauteur > 470 && hauteur <= 520)
                {
                    configuration = "3+1";
                    hauteurMin = 4.65f;
                    hauteurMax = 5.25f;
                    chargeAdmissible = 26.5f;
                    return true;
                }//Hauteur entre 521 et 570 cm
                else if (hauteur > 520 && hauteur <= 570)
                {
                    configuration = "4+0";
                    hauteurMin = 5.15f;
                    hauteurMax = 5.75f;
                    chargeAdmissible = 26.5f;
                    return true;
                }//Hauteur entre 571 et 620 cm
                else if (hauteur > 570 && hauteur <= 620)
                {
                    configuration = "4+1";
                    hauteurMin = 5.65f;
                    hauteurMax = 6.25f;
                    chargeAdmissible = 26.0f;
                    return true;
                }//Hauteur entre 621 et 670 cm
                else if (hauteur > 620 && hauteur <= 670)
                {
                    configuration = "5+0";
                    hauteurMin = 6.15f;
                    hauteurMax = 6.75f;
                    chargeAdmissible = 25.5f;
                    return true;
                }//Hauteur entre 671 et 720 cm
                else if (hauteur > 670 && hauteur <= 720)
                {
                    configuration = "5+1";
                    hauteurMin = 6.65f;
                    hauteurMax = 7.25f;
                    chargeAdmissible = 25.0f;
                    return true;
                }//Hauteur entre 721 et 770 cm
                else if (hauteur > 720 && hauteur <= 770)
                {
                    configuration = "6+0";
                    hauteurMin = 7.15f;
                    hauteurMax = 7.75f;
                    chargeAdmissible = 24.5f;
                    return true;
                }//Hauteur entre 771 et 820 cm
                else if (hauteur > 770 && hauteur <= 820)
                {
                    configuration = "6+1";
                    hauteurMin = 7.65f;
                    hauteurMax = 8.25f;
                    chargeAdmissible = 24.0f;
                    return true;
                }//Hauteur entre 821 et 870 cm
                else if (hauteur > 820 && hauteur <= 870)
                {
                    configuration = "7+0";
                    hauteurMin = 8.15f;
                    hauteurMax = 8.75f;
                    chargeAdmissible = 23.5f;
                    return true;
                }//Hauteur entre 871 et 920 cm
                else if (hauteur > 870 && hauteur <= 920)
                {
                    configuration = "7+1";
                    hauteurMin = 8.65f;
                    hauteurMax = 9.25f;
                    chargeAdmissible = 22.5f;
                    return true;
                }//Hauteur entre 921 et 970 cm
                else if (hauteur > 920 && hauteur <= 970)
                {
                    configuration = "8+0";
                    hauteurMin = 9.15f;
                    hauteurMax = 9.75f;
                    chargeAdmissible = 21.5f;
                    return true;
                }//Hauteur entre 971 et 1020 cm
                else if (hauteur > 970 && hauteur <= 1020)
                {
                    configuration = "8+1";
                    hauteurMin = 9.65f;
                    hauteurMax = 10.25f;
                    chargeAdmissible = 20.5f;
                    return true;
                }//Hauteur entre 1021 et 1070 cm
                else if (hauteur > 1020 && hauteur <= 1070)
                {
                    configuration = "9+0";
                    hauteurMin = 10.15f;
                    hauteurMax = 10.75f;
                    chargeAdmissible = 19.5f;
                    return true;
                }//Hauteur entre 1071 et 1120 cm
                else if (hauteur > 1070 && hauteur <= 1120)
                {
                    configuration = "9+1";
                    hauteurMin = 10.65f;
                    hauteurMax = 11.25f;
                    chargeAdmissible = 18.5f;
                    return true;
                }//Hauteur entre 1121 et 1175 cm
                else if (hauteur > 1120 && hauteur <= 1175)
                {
                    configuration = "10+0";
                    hauteurMin = 11.15f;
                    hauteurMax = 11.75f;
                    chargeAdmissible = 17.5f;
                    return true;
                }
                else
                {
                    // Any S height outside the table clears the info fields and reports the full
                    // valid range, 1.35 to 11.75 m.
                    configuration = "";
                    hauteurMin = 0;
                    hauteurMax = 0;
                    chargeAdmissible = 0;
                    valeurValideBasse = 1.35f;
                    valeurValideHaute = 11.75f;
                    isErreurExtreme = true;
                    return false;
                }
            }
            else
            {
                // Type B accepts 30 cm windows starting every 50 cm, 94 to 124, 144 to 174 and so
                // on up to 1094 to 1124. The stored min/max equal the window bounds, and the
                // configuration names and loads follow the same sequence as for S.
                if (hauteur >= 94 && hauteur <= 124)
                {
                    configuration = "0+0";
                    hauteurMin = 0.94f;
                    hauteurMax = 1.24f;
                    chargeAdmissible = 27.5f;
                    return true;
                }
                else if (hauteur >= 144 && hauteur <= 174)
                {
                    configuration = "0+1";
                    hauteurMin = 1.44f;
                    hauteurMax = 1.74f;
                    chargeAdmissible = 27.5f;
                    return true;
                }
                else if (hauteur >= 194 && hauteur <= 224)
                {
                    configuration = "1+0";
                    hauteurMin = 1.94f;
                    hauteurMax = 2.24f;
                    chargeAdmissible = 27.5f;
                    return true;
                }
                else if (hauteur >= 244 && hauteur <= 274)
                {
                    configuration = "1+1";
                    hauteurMin = 2.44f;
                    hauteurMax = 2.74f;
                    chargeAdmissible = 26.5f;
                    return true;
                }
                else if (hauteur >= 294 && hauteur <= 324)
                {
                    configuration = "2+0";
                    hauteurMin = 2.94f;
                    hauteurMax = 3.24f;
                    chargeAdmissible = 26.5f;
                    return true;
                }
                else if (hauteur >= 344 && hauteur <= 374)
                {
                    configuration = "2+1";
                    hauteurMin = 3.44f;
                    hauteurMax = 3.74f;
                    chargeAdmissible = 26.5f;
                    return true;
                }
                else if (hauteur >= 394 && hauteur <= 424)
                {
                    configuration = "3+0";
                    hauteurMin = 3.94f;
                    hauteurMax = 4.24f;
                    chargeAdmissible = 26.5f;
                    return true;
                }
                else if (hauteur >= 444 && hauteur <= 474)
                {
                    configuration = "3+1";
                    hauteurMin = 4.44f;
                    hauteurMax = 4.74f;
                    chargeAdmissible = 26.5f;
                    return true;
                }
                else if (hauteur >= 494 && hauteur <= 524)
                {
                    configuration = "4+0";
                    hauteurMin = 4.94f;
                    hauteurMax = 5.24f;
                    chargeAdmissible = 26.5f;
                    return true;
                }
                else if (hauteur >= 544 && hauteur <= 574)
                {
                    configuration = "4+1";
                    hauteurMin = 5.44f;
                    hauteurMax = 5.74f;
                    chargeAdmissible = 26.0f;
                    return true;
                }
                else if (hauteur >= 594 && hauteur <= 624)
                {
                    configuration = "5+0";
                    hauteurMin = 5.94f;
                    hauteurMax = 6.24f;
                    chargeAdmissible = 25.5f;
                    return true;
                }
                else if (hauteur >= 644 && hauteur <= 674)
                {
                    configuration = "5+1";
                    hauteurMin = 6.44f;
                    hauteurMax = 6.74f;
                    chargeAdmissible = 25.0f;
                    return true;
                }
                else if (hauteur >= 694 && hauteur <= 724)
                {
                    configuration = "6+0";
                    hauteurMin = 6.94f;
                    hauteurMax = 7.24f;
                    chargeAdmissible = 24.5f;
                    return true;
                }
                else if (hauteur >= 744 && hauteur <= 774)
                {
                    configuration = "6+1";
                    hauteurMin = 7.44f;
                    hauteurMax = 7.74f;
                    chargeAdmissible = 24.0f;
                    return true;
                }
                else if (hauteur >= 794 && hauteur <= 824)
                {
                    configuration = "7+0";
                    hauteurMin = 7.94f;
                    hauteurMax = 8.24f;
                    chargeAdmissible = 23.5f;
                    return true;
                }
                else if (hauteur >= 844 && hauteur <= 874)
                {
                    configuration = "7+1";
                    hauteurMin = 8.44f;
                    hauteurMax = 8.74f;
                    chargeAdmissible = 22.5f;
                    return true;
                }
                else if (hauteur >= 894 && hauteur <= 924)
                {
                    configuration = "8+0";
                    hauteurMin = 8.94f;
                    hauteurMax = 9.24f;
                    chargeAdmissible = 21.5f;
                    return true;
                }
                else if (hauteur >= 944 && hauteur <= 974)
                {
                    configuration = "8+1";
                    hauteurMin = 9.44f;
                    hauteurMax = 9.74f;
                    chargeAdmissible = 20.5f;
                    return true;
                }
                else if (hauteur >= 994 && hauteur <= 1024)
                {
                    configuration = "9+0";
                    hauteurMin = 9.94f;
                    hauteurMax = 10.24f;
                    chargeAdmissible = 19.5f;
                    return true;
                }
                else if (hauteur >= 1044 && hauteur <= 1074)
                {
                    configuration = "9+1";
                    hauteurMin = 10.44f;
                    hauteurMax = 10.74f;
                    chargeAdmissible = 18.5f;
                    return true;
                }
                else if (hauteur >= 1094 && hauteur <= 1124)
                {
                    configuration = "10+0";
                    hauteurMin = 10.94f;
                    hauteurMax = 11.24f;
                    chargeAdmissible = 17.5f;
                    return true;
                }
                else
                {
                    // Outside 94 to 1124 cm the whole range is reported; inside it the height lies
                    // in one of the 20 cm gaps between windows.
                    if (hauteur < 94 || hauteur > 1124)
                    {
                        valeurValideBasse = 0.94f;
                        valeurValideHaute = 11.24f;
                        isErreurExtreme = true;
                    }
                    else
                    {
                        // Because the height is a whole number of centimetres, every value from 94
                        // to 1124 that missed a window falls in exactly one of these gaps; for
                        // example 130 sets the gap flag with bounds 1.24 and 1.44 m.
                        if (hauteur > 124 && hauteur < 144)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 1.24f;
                            valeurValideHaute = 1.44f;
                        }
                        else if (hauteur > 174 && hauteur < 194)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 1.74f;
                            valeurValideHaute = 1.94f;
                        }
                        else if (hauteur > 224 && hauteur < 244)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 2.24f;
                            valeurValideHaute = 2.44f;
                        }
                        else if (hauteur > 274 && hauteur < 294)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 2.74f;
                            valeurValideHaute = 2.94f;
                        }
                        else if (hauteur > 324 && hauteur < 344)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 3.24f;
                            valeurValideHaute = 3.44f;
                        }
                        else if (hauteur > 374 && hauteur < 394)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 3.74f;
                            valeurValideHaute = 3.94f;
                        }
                        else if (hauteur > 424 && hauteur < 444)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 4.24f;
                            valeurValideHaute = 4.44f;
                        }
                        else if (hauteur > 474 && hauteur < 494)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 4.74f;
                            valeurValideHaute = 4.94f;
                        }
                        else if (hauteur > 524 && hauteur < 544)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 5.24f;
                            valeurValideHaute = 5.44f;
                        }
                        else if (hauteur > 574 && hauteur < 594)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 5.74f;
                            valeurValideHaute = 5.94f;
                        }
                        else if (hauteur > 624 && hauteur < 644)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 6.24f;
                            valeurValideHaute = 6.44f;
                        }
                        else if (hauteur > 674 && hauteur < 694)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 6.74f;
                            valeurValideHaute = 6.94f;
                        }
                        else if (hauteur > 724 && hauteur < 744)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 7.24f;
                            valeurValideHaute = 7.44f;
                        }
                        else if (hauteur > 774 && hauteur < 794)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 7.74f;
                            valeurValideHaute = 7.94f;
                        }
                        else if (hauteur > 824 && hauteur < 844)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 8.24f;
                            valeurValideHaute = 8.44f;
                        }
                        else if (hauteur > 874 && hauteur < 894)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 8.74f;
                            valeurValideHaute = 8.94f;
                        }
                        else if (hauteur > 924 && hauteur < 944)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 9.24f;
                            valeurValideHaute = 9.44f;
                        }
                        else if (hauteur > 974 && hauteur < 994)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 9.74f;
                            valeurValideHaute = 9.94f;
                        }
                        else if (hauteur > 1024 && hauteur < 1044)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 10.24f;
                            valeurValideHaute = 10.44f;
                        }
                        else if (hauteur > 1074 && hauteur < 1094)
                        {
                            isErreurFourchette = true;
                            valeurValideBasse = 10.74f;
                            valeurValideHaute = 10.94f;
                        }
                    }

                    // For type B only configuration and the height limits are cleared here;
                    // chargeAdmissible keeps its last value, and majLabels hides it anyway because
                    // configuration is empty.
                    configuration = "";
                    hauteurMin = 0;
                    hauteurMax = 0;
                    return false;
                }
            }
        }
    }
}
