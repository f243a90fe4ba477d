/*
 * Persists one form's window state and size in the registry through S_WinReg, under the name given
 * to the constructor. The constructor reads the stored value at once: either "Maximized" or
 * "width;height", with anything unreadable falling back to maximized. paramWin applies the values
 * to a form, saveWin captures them from a form, and writeFmSize stores them. The expected order is
 * to construct, call paramWin before Show, then call saveWin and writeFmSize when the form closes.
 */
using System;
using System.Windows.Forms;
using System.Drawing;


namespace Noemi.Presentation
{
    public class SaveFmSize
    {

        /// <summary>
        /// All reads and writes go through this shared S_WinReg instance.
        /// </summary>
        Noemi.Utilitaires.S_WinReg winReg;

        String regName = null;

        FormWindowState state;
        Size size;


        public FormWindowState State
        {
            get { return this.state; }
            set { this.state = value;}
        }
        public Size Size
        {
            get { return this.size; }
            set { this.size = value; }
        }

        public SaveFmSize ( String fmName )
        {
            this.winReg = Noemi.Utilitaires.S_WinReg.Instance;
            this.regName = fmName;
            this.readFmSize();
        }

        public void paramWin(Form fm)
        {

            if (this.state == FormWindowState.Maximized)
            {
                fm.WindowState = FormWindowState.Maximized;
            }
            else
            {
                // The Normal state only comes from a parsed "width;height" value, so a size is
                // always present in this branch.
                fm.Size = this.size;
            }
        }

        public void saveWin(Form fm)
        {
            // A minimized form is stored as Normal with its RestoreBounds size, so the next
            // opening is neither minimized nor shrunk to the minimized bounds.
            this.state = fm.WindowState == FormWindowState.Minimized ? FormWindowState.Normal : fm.WindowState;
            this.size = fm.WindowState == FormWindowState.Minimized ? fm.RestoreBounds.Size : fm.Size;
        }

        private void readFmSize()
        {
            try
            {
                String sizeString = this.winReg.getParamReg(this.regName);
                // A null value makes Split throw, and the catch then defaults to maximized. For
                // "800;600", index 0 becomes the width and index 1 the height, giving Normal with
                // Size(800, 600).
                if (sizeString == FormWindowState.Maximized.ToString())
                {
                    this.state = FormWindowState.Maximized;
                }
                else
                {
                    this.state = FormWindowState.Normal;
                    String[] hauteurLargeur = sizeString.Split(';');
                    this.size = new Size(Convert.ToInt32(hauteurLargeur[0]), Convert.ToInt32(hauteurLargeur[1]));

                }
            }
            catch
            {
                this.state = FormWindowState.Maximized;
            }
        }

        public void writeFmSize()
        {
            try
            {
                String sizeString;
                // A maximized form stores only the word "Maximized", so the size captured from it
                // is not kept.
                if (this.state == FormWindowState.Maximized)
                {
                    sizeString = FormWindowState.Maximized.ToString();
                }
                else
                {
                    // For example, 1024 by 768 is written as "1024;768", the format readFmSize
                    // parses.
                    sizeString = this.size.Width.ToString() + ";" + this.size.Height.ToString();

                }
                // Write failures are ignored, so closing a form never fails because of the
                // registry.
                this.winReg.setParamReg(this.regName, sizeString);
            }
            catch { }
        }
    }
}
