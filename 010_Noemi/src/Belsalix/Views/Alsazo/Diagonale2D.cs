/*
 * Draws one dark blue diagonal line across a box longueur wide and hauteur tall whose bottom-left
 * corner is (Xinit, Yinit), and keeps it in listeShape for retourListeShape. paramSkinDiag hooks
 * its mouse events, which come back out through the class's own MouseUp, MouseEnter and MouseLeave
 * with the Diagonale2D as sender. DiagonalePassagePieton2D derives from it and reuses listeShape,
 * isInverse and paramSkinDiag.
 */
using System;
using System.Windows;
using System.Windows.Media;
using System.Windows.Shapes;
using System.Drawing;
using MigraDoc.DocumentObjectModel;
using System.Windows.Input;
using System.Collections.Generic;
using Belsalix.GestionMetre.Manager;
using APIGestionCloud.Metier;

namespace Belsalix.Views.Alsazo
{
    public class Diagonale2D : IGestionShape
    {
        public List<System.Windows.Shapes.Shape> listeShape;
        /// <summary>
        /// Read again by the derived class when it rebuilds its lines.
        /// </summary>
        public Boolean isInverse;

        public Diagonale2D(float Xinit, float Yinit, float longueur, float hauteur, Boolean isInverse)
        {
            listeShape = new List<System.Windows.Shapes.Shape>();
            this.isInverse = isInverse;

            System.Windows.Shapes.Line diag = new System.Windows.Shapes.Line();

            // The normal direction climbs from bottom-left to top-right, since a smaller y is
            // higher in WPF, while inverse runs from top-left down to bottom-right. With Xinit 0,
            // Yinit 50, longueur 80 and hauteur 50, the line runs (0, 50)→(80, 0), or (0, 0)→(80,
            // 50) when inverse.
            if (this.isInverse)
            {
                diag.X1 = Xinit;
                diag.Y1 = Yinit - hauteur;
                diag.X2 = Xinit + longueur;
                diag.Y2 = Yinit;
            }
            else
            {
                diag.X1 = Xinit;
                diag.Y1 = Yinit;
                diag.X2 = Xinit + longueur;
                diag.Y2 = Yinit - hauteur;
            }
            paramSkinDiag(diag);
            listeShape.Add(diag);
        }

        public event MouseButtonEventHandler MouseUp;
        protected virtual void OnMouseUpChanged(object sender, MouseButtonEventArgs e)
        {
            if (MouseUp != null)
            {
                MouseUp(this, e);
            }
        }

        public event MouseEventHandler MouseLeave;
        protected virtual void OnMouseLeave(object sender, MouseEventArgs e)
        {
            if (MouseLeave != null)
            {
                MouseLeave(this, e);
            }
        }
        public event MouseEventHandler MouseEnter;
        protected virtual void OnMouseEnter(object sender, MouseEventArgs e)
        {
            if (MouseEnter != null)
            {
                MouseEnter(this, e);
            }
        }

        public List<Shape> retourListeShape()
        {
            return listeShape;
        }

        /// <summary>
        /// Each shape styled here forwards its mouse events to this object, and a second call on
        /// the same line would subscribe twice.
        /// </summary>
        public void paramSkinDiag(Shape diag)
        {
            diag.Stroke = System.Windows.Media.Brushes.DarkBlue;
            diag.StrokeThickness = 3;
            diag.MouseUp += new MouseButtonEventHandler(click);
            diag.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            diag.MouseLeave += new MouseEventHandler(niveauRetourNormale);
        }

        private void click(object sender, MouseButtonEventArgs e)
        {
            this.OnMouseUpChanged(sender, e);
        }
        private void niveauSurbrillance(object sender, MouseEventArgs e)
        {
            this.OnMouseEnter(sender, e);
        }
        private void niveauRetourNormale(object sender, MouseEventArgs e)
        {
            this.OnMouseLeave(sender, e);
        }
    }
}
