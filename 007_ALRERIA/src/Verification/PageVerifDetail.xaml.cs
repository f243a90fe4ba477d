/*
 * Keeps dessinPoutrelle in step with the ICEP's P_Sel. It subscribes to PropertyChanged in the
 * constructor, and on each P_Sel change it either draws the new value or clears the drawing.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;


namespace ALRERIA.Verification
{
    /// <summary>
    /// Logique d'interaction pour PageVerifDetail.xaml
    /// </summary>
    public partial class PageVerifDetail : Page
    {
        ICEP cep;

        public PageVerifDetail(ICEP cep)
        {
            InitializeComponent();
            this.cep = cep;
            this.cep.PropertyChanged += CepPropertyChanged;
            DataContext = cep;
        }

        public void CepPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if(e.PropertyName == "P_Sel")
            {
                // Drawing happens only when P_Sel is non-null and its CalculValid is true. A null
                // selection or an invalid calculation clears the previous drawing instead of
                // leaving it on screen.
                if(cep.P_Sel != null && cep.P_Sel.CalculValid)
                {
                    dessinPoutrelle.Poutrelle = cep.P_Sel;
                    dessinPoutrelle.dessiner();
                }
                else
                {
                    dessinPoutrelle.Clear();
                }
            }
        }

    }
}
