/*
 * Static helpers shared across the application: column letters, form theming by company, regional
 * and date formatting, network and domain checks, opening files, images and cursors, registry
 * lookups and small string conversions. Most methods stand alone. On failure they either return
 * false, null or a default, or report through NoemiError's ShowError and then PushError without
 * rethrowing.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Management;
using System.Net;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Forms;

namespace Noemi.Utilitaires
{
    public static class ToolBox
    {
        /// <summary>
        /// Turns a 1-based index into column letters: 1 gives A, 26 gives Z and 27 gives AA. For
        /// 52, A = 2 and B = 0, so B becomes 26 and A becomes 1, giving "A" + "Z" = "AZ"; a
        /// remainder of 0 is the case that needs this borrow, and an index of 0 gives "Z".
        /// </summary>
        public static string incrementLetter(int index)
        {
            string retour = "";
            int A = index / 26;
            int B = index % 26;
            if (B == 0)
            {
                B = 26;
                A += -1;
            }

            if (A >= 1)
            {
                retour += incrementLetter(A);
            }

            char c = (Char)(64 + B);
            retour += c.ToString();
            return retour;
        }

        public static void initSocieteForm(Form myForm)
        {
            if (Noemi.Constante.societe == "EE")
            {
                myForm.BackColor = Color.FromArgb(220, 230, 250);
                myForm.Icon = Noemi.Properties.Resources.ico_noemi_EE;
            }
            else
            {
                myForm.BackColor = Color.FromArgb(232, 233, 235);
                myForm.Icon = Noemi.Properties.Resources.ico_noemi_MI;
            }
        }

        /// <summary>
        /// Writes a comma as the decimal separator into the current user's regional settings, which
        /// outlast the process, and then into the cultures of this process.
        /// </summary>
        public static void initDecimalSeparator()
        {
            // Any failure, such as a missing key or a read-only culture, is swallowed, and the
            // remaining assignments are skipped.
            try
            {
                using (var key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\\International\\", true))
                {
                    key.SetValue("sDecimal", ",");
                    key.SetValue("sMonDecimalSep", ",");
                }

                CultureInfo.CurrentUICulture.NumberFormat.CurrencyDecimalSeparator = ",";
                CultureInfo.CurrentUICulture.NumberFormat.NumberDecimalSeparator = ",";
                CultureInfo.CurrentUICulture.NumberFormat.PercentDecimalSeparator = ",";

                CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = ",";
                CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = ",";
                CultureInfo.CurrentCulture.NumberFormat.PercentDecimalSeparator = ",";
            }
            catch { }
        }

        public static int getOSArchitecture()
        {
            // Returns 64 only when PROCESSOR_ARCHITEW6432 is set and non-empty, which Windows does
            // for a 32-bit process on a 64-bit system; every other case gives 32.
            return (String.IsNullOrEmpty(System.Environment.GetEnvironmentVariable("PROCESSOR_ARCHITEW6432"))) ? 32 : 64;
        }

        public static bool isConnected()
        {
            int desc;
            // The connection flags written to desc are discarded, and only the boolean result is
            // returned.
            return NativeMethods.InternetGetConnectedState(out desc, 0);
        }

        /// <summary>
        /// Downloads version.txt from Constante.Maj2PathWeb synchronously, blocking the caller
        /// until it finishes or fails; only a non-empty reply gives true, and any exception gives
        /// false.
        /// </summary>
        public static bool isWeb()
        {
            bool isWeb = false;
            try
            {
                string textVersion = null;

                using (WebClient webClient = new WebClient())
                {
                    textVersion = webClient.DownloadString(Constante.Maj2PathWeb + @"version.txt");

                    //Si le webservice n'a pas généré d'exception la connexion au lien est ok
                    isWeb = !string.IsNullOrEmpty(textVersion);
                }

            }
            catch 
            {
                isWeb = false; //Pas d'accès internet ou changement du lien de téléchargement
            }
            return isWeb;
        }

        public static bool isELMERODomain()
        {
            try
            {
                return Environment.UserDomainName.ToUpper().Equals("ELMERO");
            }
            catch { return false; }
        }

        public static bool isSOLTADEXDomain()
        {
            List<string> emailSoltadex = new List<string>()
            {
                "@group.example",
                "@group-ch.example",
                "@partner-ch.example",
                "@group-pt.example",
                "@group-africa.example"
            };

            try
            {
                bool retour = false;
                // A missing mail value gives null, the first EndsWith then throws
                // NullReferenceException, and the catch turns that into false.
                string email = S_WinReg.Instance.getNoemiReg("mail");

                foreach(string alphDomain in emailSoltadex)
                {
                    // |= records a match from any suffix; EndsWith is case-sensitive, so an
                    // address with different letter case does not match.
                    retour |= email.EndsWith(alphDomain);
                }

                return retour;
            }
            catch { return false; }
        }


        public static bool pingAlaska()
        {
            try
            {
                Ping pingSender = new Ping();
                // Sends one echo request with the default timeout; a name that cannot be resolved
                // throws PingException, which gives false.
                PingReply reply = pingSender.Send("intranet-server.example");

                return (reply != null && reply.Status == IPStatus.Success);
            }
            catch { return false; }
        }

        public static IPAddress getElmeroIP()
        {
            IPAddress retourIP = null;

            if (isELMERODomain())
            {
                IPAddress[] localIPs = Dns.GetHostAddresses(Dns.GetHostName());

                foreach (IPAddress item in localIPs)
                {
                    if (item.AddressFamily == AddressFamily.InterNetwork)
                    {
                        byte[] ipBytes = item.GetAddressBytes();

                        if (ipBytes[0] == 10 && ipBytes[1] == 33)
                        {
                            retourIP = item;
                        }
                    }
                }
            }

            return retourIP;
        }

        public static void openNoemiPdf(string fileName, Form form)
        {
            try
            {
                Presentation.FM_PdfViewer sovPdf = new Presentation.FM_PdfViewer(fileName, form);
                // The viewer is built before the form is hidden, so a failing constructor leaves
                // the calling form visible; Show is modeless and returns at once.
                form.Hide();
                sovPdf.Show();
            }
            catch (Exception E)
            {
                NoemiError monError = new NoemiError(E, "\nNoemi.ToolBox.openNoemiPdf()");
                monError.ShowError();
                monError.PushError();
            }
        }
        
        /// <summary>
        /// The COM class registered under a ProgID, or null; where COM is not to be had (Mono), the
        /// class of a referenced assembly that carries that ProgId (a stand-in).
        /// </summary>
        public static Type typeFromProgID(string progID)
        {
            try { return Type.GetTypeFromProgID(progID); }
            catch (NotImplementedException)
            {
                // Loads and searches only the referenced assemblies whose names start with the
                // interop prefix; the first exported type whose ProgId equals progID exactly is
                // returned.
                foreach (System.Reflection.AssemblyName a in System.Reflection.Assembly.GetExecutingAssembly().GetReferencedAssemblies())
                    if (a.Name.StartsWith("Microsoft.Office.Interop."))
                    foreach (Type t in System.Reflection.Assembly.Load(a).GetExportedTypes())
                        foreach (System.Runtime.InteropServices.ProgIdAttribute p in t.GetCustomAttributes(typeof(System.Runtime.InteropServices.ProgIdAttribute), false))
                            if (p.Value == progID) return t;
                return null;
            }
        }

        public static void openFile(string fileName)
        {
            try
            {
                Process processPDF = new Process();

                // On Windows the document path itself is started, so the program associated with
                // the document opens it.
                processPDF.StartInfo.FileName = fileName;
                if (Environment.OSVersion.Platform == PlatformID.Unix)
                {
                    // Mono looks up the system's opener (xdg-open) for a document but never starts
                    // it: the opener is started here with the file.
                    processPDF.StartInfo.FileName = "xdg-open";
                    // Backslashes become slashes, and the path is quoted so that spaces stay
                    // inside one argument; with UseShellExecute false, the opener is run directly.
                    processPDF.StartInfo.Arguments = "\"" + fileName.Replace('\\', '/') + "\"";
                    processPDF.StartInfo.UseShellExecute = false;
                }
                processPDF.Start();
            }
            catch (Exception E)
            {
                NoemiError monError = new NoemiError(E, "\nNoemi.ToolBox.openFile()");
                monError.ShowError();
                monError.PushError();
            }
        }

        /// <summary>
        /// Reads a picture through System.IO, which takes the program's backslash paths on every
        /// platform (System.Drawing's Image.FromFile hands the path to GDI+ as it is).
        /// </summary>
        public static Image imageFromFile(string imagePath)
        {
            // The MemoryStream is left open because an Image read by FromStream needs its stream
            // for as long as the image lives; reading all the bytes first also leaves the file
            // unlocked.
            return Image.FromStream(new System.IO.MemoryStream(System.IO.File.ReadAllBytes(imagePath)));
        }

        public static void loadPictureBox(PictureBox pictureBox, string imagePath)
        {
            try
            {
                pictureBox.Image = imageFromFile(imagePath);
            }
            catch(Exception E)
            {
                NoemiError monError = new NoemiError(E, "\nNoemi.loadPictureBox()");
                monError.ShowError();
                monError.PushError();

                // On failure the control shows its ErrorImage centred instead of the picture.
                pictureBox.SizeMode = PictureBoxSizeMode.CenterImage;
                pictureBox.Image = pictureBox.ErrorImage;
            }
        }

        public static Cursor loadCursor(string cursorPath)
        {
            try
            {
                return new Cursor(cursorPath);
            }
            catch (Exception E)
            {
                NoemiError monError = new NoemiError(E, "\nNoemi.loadCursor()");
                monError.ShowError();
                monError.PushError();

                // A cursor file that cannot be loaded is reported and replaced by the default
                // cursor, so callers get a usable cursor instead of an exception.
                return Cursors.Default;
            }
        }

        /// <summary>
        /// Removes a fixed set of characters and maps lowercase accented letters to plain ones, so
        /// "Pièce #3" becomes "Piece 3"; uppercase accented letters and all other characters pass
        /// through unchanged.
        /// </summary>
        public static string remplaceCaractSpe(string text)
        {
            // remplacer les caractères spéciaux non compatible avec les noms de fichier
            text = text.Replace("#", "");
            text = text.Replace("{", "");
            text = text.Replace("[", "");
            text = text.Replace("|", "");
            text = text.Replace("\\", "");
            text = text.Replace("@", "");
            text = text.Replace("]", "");
            text = text.Replace("}", "");
            text = text.Replace("°", "");

            // remplacer les caractères français oubliés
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
            // Formats the shared counter as at least four uppercase hex digits and then increments
            // it, so 255 gives "00FF" and leaves the counter at 256; from 65536 on, the result has
            // five or more digits.
            string retour = Noemi.Constante.LastCodeDXF.ToString("X4");
            Constante.LastCodeDXF += 1;
            return retour;
        }

        public static int getVersionExcel()
        {
            string version = "";
            int XL_VER = 0;

            // Reads the default value of the CurVer key under HKEY_CLASSES_ROOT and keeps the
            // number after its last dot, so a value ending in ".16" gives 16. A missing key, an
            // empty value or a non-numeric suffix gives 0.
            var key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(@"Excel.Application\CurVer", false);

            if (key != null)
                version = key.GetValue(string.Empty).ToString();

            if (!string.IsNullOrEmpty(version))
            {
                try
                {
                    version = version.Substring(version.LastIndexOf('.') + 1);
                    XL_VER = Convert.ToInt32(version);
                }
                catch { }
            }
            if (key != null) key.Close();
            return XL_VER;
        }

        public static string getUserName()
        {
            return Environment.UserName.ToUpper();
        }

        /// <summary>
        /// Uses a fixed day/month/year format with a two-digit day and month, whatever the user's
        /// culture; stringToDate accepts only this exact shape and throws FormatException
        /// otherwise.
        /// </summary>
        public static string dateToString(DateTime date)
        {
           return date.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture);
        }

        public static DateTime stringToDate(String sDate)
        {
            return DateTime.ParseExact(sDate, "dd/MM/yyyy", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Same shape plus 24-hour time to the second; stringToDateTime parses only this exact
        /// shape.
        /// </summary>
        public static string dateTimeToString(DateTime dateTime)
        {
            return dateTime.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture);
        }

        public static DateTime stringToDateTime(String sDateTime)
        {
            return DateTime.ParseExact(sDateTime, "dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture);
        }

        public static double Pow(this double x, double y)
        {
            return Math.Pow(x, y);
        }

        public static Color getReadableForeColor(Color c)
        {
            // Takes the integer mean of the three channels: (200, 200, 200) gives 200 and black
            // text, while (128, 128, 129) gives 385 / 3 = 128, which is not above 128, so white.
            if ((c.R + c.B + c.G) / 3 > 128)
            {
                return Color.Black;
            }
            else
            {
                return Color.White;
            }
        }

        public static bool CodeGAEValide(string code)
        {
            // Accepts exactly three anchored shapes: six digits, a dash and one digit
            // ("123456-7"); NS, four digits, a dash and one digit ("NS1234-5"); or NC and four
            // digits ("NC1234"). A null code throws ArgumentNullException.
            Regex accessRefPattern1 = new Regex("(^[0-9]{6}-[0-9]{1}$)|(^NS[0-9]{4}-[0-9]{1}$)|(^NC[0-9]{4}$)");
            return accessRefPattern1.IsMatch(code);
        }

        public static bool isEMI()
        {

            // Compares the upper-cased user name with a single fixed name.
            if (getUserName() == "JDOE")
                return true;


            return false;
        }

        public static string getIndice(string nb)
        {
            string retour = "";
            for (int i=0;i<nb.Length;i++)
            {
                // Adds each digit's value to code point 8320, so "12" becomes the characters at
                // 8321 and 8322; a non-digit character makes Convert.ToInt32 throw
                // FormatException.
                char c = (char)(8320 + Convert.ToInt32(nb.Substring(i, 1)));
                retour += c.ToString();
            }
            return retour;
        }
    }
}
