/*
 * An InfoDiag records one possible diagonal on one side of a mesh and drives the WinForms control
 * that draws it. The caller creates the control with createControlDiag and positions it with
 * majControlDiag(Rectangle). After that, addDiago and rmDiago change the flags and repaint.
 * rmControlDiag detaches and disposes the control. The control's Tag points back to this object,
 * so a handler on the control can find the diagonal it belongs to.
 */
namespace Noemi.Presentation.Volume
{
    using System.Collections.Generic;
    using System.Windows.Forms;
    using System.Drawing;

    //represente une diagonale possible dans une maille
    public class InfoDiag
    {
        public Control controlDiag;

        public InfoMaille iMaille;
        public DiagPos pos;
        public bool isDiag;     //isDiag = true <=> doit on mettre la diag dans la maille
        public bool isPalee;    //isPalee = true -> palee  isPalee = false ->Firme
        /// <summary>
        /// Starts at zero; nothing in this class reads or changes it.
        /// </summary>
        public float decalageDiag;

        public InfoDiag(InfoMaille iMaille, DiagPos pos)
        {
            this.iMaille = iMaille;
            this.pos = pos;
            this.isDiag = false;
            this.isPalee = true;
            this.decalageDiag = 0;
        }

        /// <summary>
        /// The control has no size or position until majControlDiag(Rectangle) sets them.
        /// </summary>
        public Control createControlDiag()
        {
            Control ctrContainer = new Control();
            ctrContainer.Tag = this;
            this.controlDiag = ctrContainer;
            return ctrContainer;
        }

        /// <summary>
        /// This also clears isDiag, so no diagonal stays marked after its control is gone; isPalee
        /// keeps its value.
        /// </summary>
        public void rmControlDiag()
        {
            if (controlDiag != null)
            {
                Control ctrParent = controlDiag.Parent;
                if (ctrParent != null) ctrParent.Controls.Remove(controlDiag);
                controlDiag.Dispose();
                controlDiag = null;
            }
            isDiag = false;
        }

        /// <summary>
        /// While no control exists this does nothing, although callers may still change isDiag and
        /// isPalee.
        /// </summary>
        public void majControlDiag()
        {
            if (controlDiag != null)
            {
                if (isDiag) // Si diag
                {
                    if (isPalee) //Si diag palee
                    {
                        controlDiag.BackgroundImage = null;
                        controlDiag.BackColor = Color.Black;
                    }
                    else // Si diag firme
                    {
                        controlDiag.BackColor = Color.White;
                        // The width threshold decides which firm pattern is used: a control wider
                        // than 4 px gets dashed, a narrower one gets dashed_h.
                        if(controlDiag.Width > 4)
                        {
                            controlDiag.BackgroundImage = FM_Volume.dashed;
                        }
                        else
                        {
                            controlDiag.BackgroundImage = FM_Volume.dashed_h;
                        }
                        
                    }
                }
                else // Si pas diag
                {
                    controlDiag.BackgroundImage = null;
                    controlDiag.BackColor = Color.White;
                }
            }
        }

        /// <summary>
        /// createControlDiag must have run first, because controlDiag is used here without a null
        /// check. The bounds are copied before the repaint so that the width test in
        /// majControlDiag() sees the new size.
        /// </summary>
        public void majControlDiag(Rectangle r)
        {

            controlDiag.Top = r.Top;
            controlDiag.Left = r.Left;
            controlDiag.Width = r.Width;
            controlDiag.Height = r.Height;
            // A 100 x 4 rectangle gets cursor_w and a 4 x 100 one gets cursor_h; a square goes to
            // cursor_w.
            if (r.Width >= r.Height)
            {
                controlDiag.Cursor = FM_Volume.cursor_w;
            }
            else
            {
                controlDiag.Cursor = FM_Volume.cursor_h;
            }
            majControlDiag();
        }

        public void addDiago(bool isPalee)
        {
            isDiag = true;
            this.isPalee = isPalee;
            majControlDiag();
        }

        /// <summary>
        /// Keeps the current isPalee, so a diagonal removed with rmDiago comes back as palee.
        /// </summary>
        public void addDiago()
        {
            isDiag = true;
            majControlDiag();
        }
        public void rmDiago()
        {
            // Nothing is repainted when there is no diagonal. Removing one resets isPalee to true,
            // the same default the constructor uses.
            if (isDiag)
            {
                isDiag = false;
                isPalee = true;
                majControlDiag();
            }
        }
    }
}
