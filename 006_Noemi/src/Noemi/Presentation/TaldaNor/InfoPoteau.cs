/*
 * Manages one post on a graph control. majGraph records the screen position and a square size
 * scaled from 30 by the display ratio. addPoteau or addPoteauConsole then builds a Poteau with the
 * chosen pen around that position, which draw and isClick use. Poteau receives the rectangle's
 * numbers as copies when created, so majGraph must come first. A later majGraph moves the hit area
 * but not an already built Poteau.
 */
using System;
using System.Linq;
using System.Drawing;
using Noemi.Presentation.TaldaNor;
using Noemi.Presentation.TaldaNor.Graph;

namespace Noemi.Presentation.TaldaNor
{
    /// <summary>
    /// Info Poteau Classique
    /// </summary>
    public class InfoPoteau : IGraphControl
    {
        private Poteau _gPoteau;
        
        /// <summary>
        /// Zone du poteau à l'écran
        /// </summary>
        private Rectangle _Rectangle;

        public int decalage;
        private bool _isPoteauSimple;
        public bool isRep;

        public bool IsPoteauSimple
        {
            get { return _isPoteauSimple; }
        }

        public InfoPoteau(int _decalage = 0)
        {
            decalage = _decalage;
        }
        public void addPoteau(bool isPoteauSimple)
        {
            addPoteau(isPoteauSimple, PENS.pMaille);
        }
        public void addPoteauConsole(bool isPoteauSimple)
        {
            addPoteau(isPoteauSimple, PENS.pConsole);
        }
        private void addPoteau(bool isPoteauSimple, Pen pen)
        {
            // The stored X and Y are the centre, so half the size is subtracted to get the
            // top-left corner.
            Poteau g = new Poteau(
              _Rectangle.X - _Rectangle.Width / 2, _Rectangle.Y - _Rectangle.Height / 2,
              _Rectangle.Width, _Rectangle.Height, pen);
            _isPoteauSimple = isPoteauSimple;
            g.IsPoteauSimple = isPoteauSimple;
            _gPoteau = g;
        }

        public void rmPoteau()
        {
            _gPoteau = null;
        }

        public void majGraph(int x, int y, decimal ratio)
        {
            // A ratio of 2 gives a 15 by 15 square; the decimal result is truncated.
            int gl = (int)(new decimal(30) / ratio);
            int gd = (int)(new decimal(30) / ratio);
            _Rectangle = new System.Drawing.Rectangle(x, y, gl, gd);
        }

        #region IGraphControl Members

        public void draw(System.Drawing.Graphics graph)
        {
            // Nothing is drawn before addPoteau or after rmPoteau.
            if (_gPoteau != null)
            {
                _gPoteau.draw(graph);
            }
        }
        /// <summary>
        /// Hit test uses the rectangle centred on its corner, matching the drawn
        /// post.
        /// </summary>
        public bool isClick(int x, int y)
        {
            return new Rectangle(
              _Rectangle.X - _Rectangle.Width / 2, _Rectangle.Y - _Rectangle.Height / 2,
              _Rectangle.Width, _Rectangle.Height).Contains(x, y);
        }
        #endregion
    }
}
