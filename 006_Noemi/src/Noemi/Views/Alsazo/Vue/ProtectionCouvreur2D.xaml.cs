using System.Collections.Generic;
using System.Windows;
using System.Windows.Input;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo.Vue
{
#pragma warning restore CS1591

    /// <summary>
    /// Classe 2D pour les protections couvreurs
    /// </summary>
    public class ProtectionCouvreur2D :IGestionShape
    {
#pragma warning disable CS1591
        public List<Shape> listeShape;
#pragma warning restore CS1591

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="Xinit"></param>
        /// <param name="Yinit"></param>
        /// <param name="longueur"></param>
        /// <param name="ratio"></param>
        /// <param name="hauteurProtect"></param>
        public ProtectionCouvreur2D(float Xinit, float Yinit, float longueur , float ratio , float hauteurProtect )
        {
            listeShape = new List<Shape>();

            Line poteau1 = new Line();
            Line poteau2 = new Line();
            float plusHaut = 0;

            // Below 0.5 no rail is drawn and plusHaut stays 0, so the posts have zero length.
            if( hauteurProtect >= 0.5f  )
            {
                Line moi1 = new Line();

                moi1.X1 = Xinit;
                moi1.Y1 = Yinit - hauteurProtect * ratio;
                moi1.X2 = Xinit + longueur;
                moi1.Y2 = Yinit - hauteurProtect * ratio;
                paramSkinMoise( moi1 );
                listeShape.Add( moi1 );
                // The posts reach the top rail. Only the top rail sets plusHaut, not the middle
                // one.
                plusHaut = hauteurProtect * ratio;

            }
            // From 1 upwards a second rail is added at half the height. Example: hauteurProtect
            // 1.2 with ratio 50 gives rails 60 px and 30 px above Yinit.
            if( hauteurProtect >= 1 )
            {
                Line moi2 = new Line();

                moi2.X1 = Xinit;
                moi2.Y1 = Yinit - hauteurProtect * ratio / 2;
                moi2.X2 = Xinit + longueur;
                moi2.Y2 = Yinit - hauteurProtect * ratio / 2;
                paramSkinMoise( moi2 );
                listeShape.Add( moi2 );

            }

            int nbLine = 2;

            poteau1.X1 = Xinit;
            poteau1.X2 = Xinit;

            poteau1.Y1 = Yinit;
            poteau1.Y2 = Yinit - plusHaut;

            paramSkinPoteau( poteau1 );
            listeShape.Add( poteau1 );

            poteau2.X1 = Xinit + longueur;
            poteau2.X2 = Xinit + longueur;

            poteau2.Y1 = Yinit;
            poteau2.Y2 = Yinit - plusHaut;

            paramSkinPoteau( poteau2 );
            listeShape.Add( poteau2 );

            // The half-width of the marks comes from the unscaled height. Example: 1.2 / 2 / 12 =
            // 0.05.
            float gatX = hauteurProtect / nbLine / 12;


            for( int i = 1; i <= nbLine; i++ )
            {
                Line etoile1 = new Line();

                etoile1.X1 = Xinit - gatX - longueur;
                // The marks sit at plusHaut/4 and plusHaut/2 above Yinit.
                etoile1.Y1 = Yinit - i * ( plusHaut / ( nbLine  * 2 ) ); 
                etoile1.X2 = Xinit + gatX - longueur;
                etoile1.Y2 = Yinit - i * ( plusHaut / ( nbLine * 2 ) );

                paramSkinEtoile( etoile1 );
                listeShape.Add( etoile1 );

                Line etoile2 = new Line();

                etoile2.X1 = Xinit - gatX - longueur;
                etoile2.Y1 = Yinit - i * ( plusHaut / ( nbLine * 2 ) ); 
                etoile2.X2 = Xinit + gatX - longueur;
                etoile2.Y2 = Yinit - i * ( plusHaut / ( nbLine * 2 ) );

                paramSkinEtoile( etoile2 );
                listeShape.Add( etoile2 );

            }
        }

        #region gestionEvent

        /// <summary>
        /// Evenementiel click souris
        /// </summary>
        public event MouseButtonEventHandler MouseUp;

        /// <summary>
        /// Fonction qui lance l'evenements en deliant le plan et l'ihm qui est sensible au premier evenement
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected virtual void OnMouseUpChanged( object sender, MouseButtonEventArgs e )
        {
            // The sender is this object, not the clicked Line, so subscribers cannot tell which
            // part was hit.
            MouseUp?.Invoke(this, e);
        }
        
        /// <summary>
        /// Evenementiel niveau non survolé
        /// </summary>
        public event MouseEventHandler MouseLeave;

        /// <summary>
        /// Fonction qui lance l'evenements en deliant le plan et l'ihm qui est sensible au premier evenement
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected virtual void OnMouseLeave( object sender, MouseEventArgs e )
        {
            MouseLeave?.Invoke(this, e);
        }
        
        /// <summary>
        /// Evenementiel niveau survolé
        /// </summary>
        public event MouseEventHandler MouseEnter;

        /// <summary>
        /// Fonction qui lance l'evenements en deliant le plan et l'ihm qui est sensible au premier evenement
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected virtual void OnMouseEnter( object sender, MouseEventArgs e )
        {
            MouseEnter?.Invoke(this, e);
        }

        #endregion

        #region gestionGraphiqueFenetre

        /// <summary>
        /// Retourne la liste de shape du niveau
        /// </summary>
        /// <returns></returns>
        public List<Shape> retourListeShape()
        {
            return listeShape;
        }

        /// <summary>
        /// paramSkinMoise
        /// </summary>
        /// <param name="moise"></param>
        public void paramSkinMoise( Shape moise )
        {
            // Each skin method also attaches the mouse handlers. Calling one twice on the same
            // shape would raise each event twice.
            moise.Stroke = System.Windows.Media.Brushes.DarkOrange;
            moise.StrokeThickness = 3;
            moise.MouseUp += new MouseButtonEventHandler( click );
            moise.MouseEnter += new MouseEventHandler( niveauSurbrillance );
            moise.MouseLeave += new MouseEventHandler( niveauRetourNormale );
        }

        /// <summary>
        /// paramSkinPoteau
        /// </summary>
        /// <param name="poteau"></param>
        public void paramSkinPoteau( Shape poteau )
        {
            poteau.Stroke = System.Windows.Media.Brushes.GreenYellow;
            poteau.StrokeThickness = 4;
            poteau.MouseUp += new MouseButtonEventHandler( click );
            poteau.MouseEnter += new MouseEventHandler( niveauSurbrillance );
            poteau.MouseLeave += new MouseEventHandler( niveauRetourNormale );
        }

        /// <summary>
        /// paramSkinEtoile
        /// </summary>
        /// <param name="etoile"></param>
        public void paramSkinEtoile( Shape etoile )
        {
            etoile.Stroke = System.Windows.Media.Brushes.HotPink;
            etoile.StrokeThickness = 2;
            etoile.MouseUp += new MouseButtonEventHandler( click );
            etoile.MouseEnter += new MouseEventHandler( niveauSurbrillance );
            etoile.MouseLeave += new MouseEventHandler( niveauRetourNormale );
        }
        #endregion

        #region protectionEvent

        /// <summary>
        /// Transmet l'evenement click souris
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void click( object sender, MouseButtonEventArgs e )
        {
            OnMouseUpChanged( sender, e );
        }

        /// <summary>
        /// Transmet l'evenement mouseEnter
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void niveauSurbrillance( object sender, MouseEventArgs e )
        {
            OnMouseEnter( sender, e );
        }

        /// <summary>
        /// Transmet l'evenement mouseLeave
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void niveauRetourNormale( object sender, MouseEventArgs e )
        {
            OnMouseLeave( sender, e );
        }

        #endregion

    }
}
