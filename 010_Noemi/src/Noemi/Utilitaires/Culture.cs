/*
 * Picks the thread culture from the stored "Langage" parameter. When nothing is stored, it falls
 * back to the current UI culture and saves that. It then applies the result to both CurrentCulture
 * and CurrentUICulture. A pt-BR result is replaced by fr-FR unless the user is on the ELMERO
 * domain or the caller passes isBR. Static helpers test the current UI culture name.
 */
using System;
using System.Linq;
using System.Globalization;
using System.Threading;
using System.Windows;

namespace Noemi.Utilitaires
{
    public class Culture
    {
        S_WinReg winReg;
        string langage;

        public Culture()
        {
            winReg = S_WinReg.Instance;
        }

        public void initCulture( bool isBR )
        {
            langage = winReg.getParamReg("Langage");

            if (langage == null)
            {
                langage = System.Threading.Thread.CurrentThread.CurrentUICulture.ToString();
                winReg.setParamReg("Langage", langage);
            }

            // An unknown culture name throws here. The exception is ignored, leaving the thread
            // cultures as they were while the registry keeps the stored name.
            try
            {

                System.Threading.Thread.CurrentThread.CurrentCulture = new CultureInfo(langage);
                System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo(langage);

            }
            catch
            {
                ;
            }

            // The single | evaluates isELMERODomain even when isBR is true. The forced fr-FR is
            // also written back, so later starts begin in French.
            if ( CurrentIsBR() && !( ToolBox.isELMERODomain() | isBR ) )
            {
                try
                {

                    winReg.setParamReg("Langage", "fr-FR");
                    System.Threading.Thread.CurrentThread.CurrentCulture = new CultureInfo("fr-FR");
                    System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo("fr-FR");
                }
                catch
                {
                    ;
                }
            }


            
        }

        public static bool CurrentIsBR()
        {
            // This is an exact match on "pt-BR", whereas the other helpers only test for a
            // substring, so "en-US" and "en-GB" both count as English.
            return System.Threading.Thread.CurrentThread.CurrentUICulture.ToString() == "pt-BR";
        }

        public static bool CurrentIsEN()
        {
            return System.Threading.Thread.CurrentThread.CurrentUICulture.ToString().Contains("en");
        }

        public static bool CurrentIsFR()
        {
            return System.Threading.Thread.CurrentThread.CurrentUICulture.ToString().Contains("fr");
        }

        public static bool CurrentIsNL()
        {
            return System.Threading.Thread.CurrentThread.CurrentUICulture.ToString().Contains("nl");
        }

    }

}
