/*
 * Static helpers shared across the application: spreadsheet-style column letters, company-specific
 * form styling, forcing a comma decimal separator, and network and domain checks. Others open
 * files or load images and cursors, showing and logging failures through NoemiError. The rest
 * cover text clean-up, a running DXF code counter, the Excel version lookup, fixed-format date
 * conversion, colour contrast, code validation and subscript digits. isWeb, the two domain checks
 * and pingAlaska catch their own exceptions and answer false.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Net;
using System.Net.NetworkInformation;
using System.Windows.Forms;
using Microsoft.Win32;

using Noemi.Utilitaires;
using Noemi.Views.Composants;
using System.Text.RegularExpressions;

namespace Noemi.Utilitaires
{
    public static class ToolBox
    {
        /// <summary>
        /// Cette méthode permet de générer la lettre d'une colonne.
        /// Exemple: A...Z, AA...AZ, BA...BZ.
        /// </summary>
        /// <param name="index">Numéro de la colonne</param>
        public static string incrementLetter(int index)
        {
            // Works as base 26 with no zero digit and expects a 1-based index: 1 gives A, 26 gives
            // Z and 28 gives AB.
            string lettre = "";

            int tailler = index / 26;
            int rem = index % 26;

            // A remainder of 0 stands for Z and borrows one from the prefix: 52 gives prefix 1 and
            // Z, that is AZ, while 26 gives no prefix and Z.
            if (rem == 0)
            {
                rem = 26;
                tailler -= 1;
            }

            if (tailler >= 1)
            {
                lettre += incrementLetter(tailler);
            }

            lettre += (char)(64 + rem);

            return lettre;
        }

        //Initialisation du fon noir ou bleu ET de l'icon en fonction de la société séléction lors de l'instalation(Noemi milles ou teltarix)
        public static void initSocieteForm(Form myForm)
        {
            // EE gets its own colour and icon; every other value gets the second style.
            if (Constante.societe == "EE")
            {
                myForm.BackColor = Color.FromArgb(220, 230, 250);
                myForm.Icon = Properties.Resources.ico_noemi_EE;
            }
            else
            {
                myForm.BackColor = Color.FromArgb(232, 233, 235);
                myForm.Icon = Properties.Resources.ico_noemi_MI;
            }
        }

        //Modifie la virgule dans les paramètres régionaux
        public static void initDecimalSeparator()
        {
            // Writes the comma to the user's regional settings in the registry, which outlasts
            // this process, then to the number formats of the current cultures. Any exception,
            // such as a missing key, skips the remaining steps and is ignored.
            try
            {
                RegistryKey regKey = Registry.CurrentUser.OpenSubKey("Control Panel\\International\\", true);

                regKey.SetValue("sDecimal", ",");
                regKey.SetValue("sMonDecimalSep", ",");

                CultureInfo.CurrentUICulture.NumberFormat.CurrencyDecimalSeparator = ",";
                CultureInfo.CurrentUICulture.NumberFormat.NumberDecimalSeparator = ",";
                CultureInfo.CurrentUICulture.NumberFormat.PercentDecimalSeparator = ",";

                CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = ",";
                CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = ",";
                CultureInfo.CurrentCulture.NumberFormat.PercentDecimalSeparator = ",";
            }
            catch
            {
                ;
            }

        }

        //Vérification de la CX internet
        public static bool isWeb()
        {
            // Returns true only when version3D.txt downloads from Constante.societe_MajPathWeb as
            // non-empty text; any network or HTTP error gives false.
            bool isWeb = false;

            string urlWeb = Constante.societe_MajPathWeb;

            try
            {
                string htmlStr = null;
                using (WebClient wc = new WebClient())
                {
                    htmlStr = wc.DownloadString(Constante.societe_MajPathWeb + "version3D.txt");
                }
                isWeb = (htmlStr != null && htmlStr != "");
            }
            catch
            {
                isWeb = false;
            }

            return isWeb;
        }

        //Vérification des domaines active directory
        public static bool isELMERODomain()
        {
            try
            {

                // Compares after upper-casing, so any casing of the domain name matches; an error
                // while reading the domain gives false.
                return Environment.UserDomainName.ToUpper().Equals("ELMERO");
            }
            catch
            {
                return false;
            }
        }

        public static bool isSOLTADEXDomain()
        {
            // Returns true if the mail stored under the NOEMI root ends with any listed suffix.
            // With no stored mail, EndsWith is called on null and throws, and the catch answers
            // false.
            List<string> listAlias = new List<string>()
            { "@societe-a.example", "@societe-b.example", "@societe-c.example", "@societe-d.example", "@societe-e.example" };

            try
            {
                bool b = false;
                String mail = S_WinReg.Instance.getNoemiReg("mail");
                foreach (string alias in listAlias)
                {
                    b |= (mail.EndsWith(alias));
                }
                return b;
            }
            catch
            {
                return false;
            }
        }

        //Vérification des CX au serveur elmero
        public static bool pingAlaska()
        {
            try
            {
                Ping pingSender = new Ping();
                // Sends one ping with the default timeout; only a Success status counts, and a
                // name resolution failure lands in the catch.
                PingReply PingReply = pingSender.Send("srv-interne.example");

                return (PingReply != null && PingReply.Status == IPStatus.Success);
            }
            catch
            {
                return false;
            }
        }

        //Cette méthode récupére l'adresse Ip lorsque l'on est sur le réseau elmero
        public static IPAddress getElmeroIP()
        {
            // Stays null off the ELMERO domain. Otherwise every IPv4 address of this host is
            // tested against the two-byte prefix below, and the last match is returned.
            IPAddress elmeroIP = null;
            if (ToolBox.isELMERODomain())
            {
                IPAddress[] iPAddresses = Dns.GetHostAddresses(Dns.GetHostName());

                foreach (var ipAddr in iPAddresses)
                {
                    if (ipAddr.AddressFamily == System.Net.Sockets.AddressFamily.InterNetwork)
                    {
                        byte[] w = ipAddr.GetAddressBytes();

                        if (w[0] == 10 && w[1] == 33)
                        {
                            elmeroIP = ipAddr;
                        }

                    }
                }
            }


            return elmeroIP;


        }

        public static void openFile(String fileName)
        {
            try
            {
                // UseShellExecute lets the operating system open the file with its associated
                // program; failures are shown and logged rather than thrown.
                System.Diagnostics.Process.Start( new System.Diagnostics.ProcessStartInfo { FileName = fileName, UseShellExecute = true }  );

            }
            catch (Exception e)
            {
                NoemiError dError = new NoemiError(e, "\nNoemi.ToolBox.openFile()");
                dError.ShowError();
                dError.PushError();
            }

        }
        public static void loadPictureBox(PictureBox pictureBox, String imagePath)
        {
            try
            {
                // Image.FromFile keeps the file locked while the image is alive. On failure, the
                // box shows its ErrorImage, centred.
                pictureBox.Image = Image.FromFile(imagePath);
            }
            catch (Exception e)
            {
                NoemiError dError = new NoemiError(e, "\nNoemi.loadPictureBox()");
                dError.ShowError();
                dError.PushError();

                pictureBox.SizeMode = PictureBoxSizeMode.CenterImage;
                pictureBox.Image = pictureBox.ErrorImage;
            }
        }

        public static Cursor loadCursor(String cursorPath)
        {
            try
            {
                return new Cursor(cursorPath);
            }
            catch (Exception e)
            {
                NoemiError dError = new NoemiError(e, "\nNoemi.loadCursor()");
                dError.ShowError();
                dError.PushError();

                // Falls back to the default cursor, so callers always receive a usable Cursor.
                return Cursors.Default;
            }

        }

        //Cette méthode remplace les caract spéciaux par les caract normaux (AUTOCAD ne supporte pas les mots accenté)
        public static string remplaceCaractSpe(string text)
        {
            // Only lower-case accented letters are mapped; for example "Côté #1" becomes "Cote 1".
            // The replacements run in turn, so a null text throws NullReferenceException.
            text = text.Replace("#", "");
            text = text.Replace("{", "");
            text = text.Replace("[", "");
            text = text.Replace("|", "");
            text = text.Replace(@"\", "");
            text = text.Replace("@", "");
            text = text.Replace("]", "");
            text = text.Replace("}", "");
            text = text.Replace("°", "");

            text = text.Replace("é", "e");
            text = text.Replace("è", "e");
            text = text.Replace("ê", "e");
            text = text.Replace("à", "a");
            text = text.Replace("â", "a");
            text = text.Replace("î", "i");
            text = text.Replace("ô", "o");
            text = text.Replace("ù", "u");
            text = text.Replace("û", "u");
            text = text.Replace("ç", "c");

            return text;


        }

        public static string getCode5()
        {
            // Returns the current counter as at least four upper-case hex digits, then increments
            // it: 255 gives "00FF" and leaves 256 for the next call.
            string code = Constante.LastCodeDXF.ToString("X4");
            Constante.LastCodeDXF++;
            return code;
        }

        //récupére la version de excel grace au registre
        public static int getVersionExcel()
        {
            string version = "";
            int versionM = 0;

            // The default value of CurVer names the current Excel ProgID, and the digits after its
            // last dot are the major version, so "Excel.Application.16" gives 16. A missing key or
            // a non-numeric suffix leaves 0.
            RegistryKey key = Registry.ClassesRoot.OpenSubKey(@"Excel.Application\CurVer", false);
            if (key != null)
            {
                version = key.GetValue(string.Empty).ToString();
            }

            if (!(string.IsNullOrEmpty(version)))
            {
                try
                {
                    version = version.Substring(version.LastIndexOf('.') + 1);
                    versionM = Convert.ToInt32(version);
                }
                catch
                {
                    ;
                }
            }

            if (key != null) key.Close();


            return versionM;
        }

        public static string getUserName()
        {
            return Environment.UserName.ToUpper();
        }

        public static string dateToString(DateTime date)
        {
            // The invariant culture keeps the text format the same whatever the thread culture,
            // which initCulture and initDecimalSeparator may change.
            return date.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture);

        }

        public static DateTime stringToDate(string sDate)
        {
            // The input must match the pattern exactly; otherwise ParseExact throws
            // FormatException.
            return DateTime.ParseExact(sDate, "dd/MM/yyyy", CultureInfo.InvariantCulture);

        }

        public static string dateTimeToString(DateTime dateTime)
        {
            return dateTime.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture);

        }

        public static DateTime stringToDateTime(string sDateTime)
        {
            return DateTime.ParseExact(sDateTime, "dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture);

        }

        /// <summary>
        /// Extension method, so x.Pow(y) reads as Math.Pow(x, y).
        /// </summary>
        public static double Pow(this double x, double y)
        {
            return Math.Pow(x, y);
        }

        public static Color getReadableForeColor(Color c)
        {
            // The integer average of the three channels decides. (200, 50, 50) averages 100, so
            // the text is white; an average of 129 or more gives black.
            if ((int)((c.R + c.B + c.G) / 3) <= 128)
            {
                return Color.White;
            }
            else
            {
                return Color.Black;
            }


        }

        public static bool CodeGAEValide(string code)
        {
            // Accepts three whole-string forms: six digits, a dash and one digit (123456-7); NS,
            // four digits, a dash and one digit; or NC and four digits. A null code throws
            // ArgumentNullException.
            Regex reg =  new Regex( @"(^[0-9]{6}-[0-9]{1}$)|(^NS[0-9]{4}-[0-9]{1}$)|(^NC[0-9]{4}$)");
            return reg.IsMatch(code);
        }

        public static bool isEMI()
        {
            return getUserName() == "TESTEURDEV";
        }

        public static string getIndice(string nb)
        {
            string indice = "";
            for (int i = 0; i < nb.Length; i++)
            {
                // Shifts each digit to its Unicode subscript form at U+2080 plus the digit, so
                // "12" gives subscript one then subscript two; a non-digit character throws
                // FormatException.
                indice += (char)( (0x2080 + Convert.ToInt32(nb.Substring(i, 1)) ));

            }

            return indice;
        }

    }

}
