using System.IO;
using System.Windows;
using System.Net;
using System.Windows.Interop;
using Microsoft.Win32;

namespace Noemi.Utilitaires
{
    /// <summary>
    /// Resolves Constante.logoPath from the stored registry path, the domain and the network
    /// address, falling back to Constante.societe_logo.
    /// </summary>
    public class Logo
    {
        // Référence globale aux registres
        private S_WinReg winReg;
        private string logoFilePath;

        public Logo()
        {
            winReg = S_WinReg.Instance;
        }

        /// <summary>
        /// Initialise le chemin du logo selon la présence physique
        /// </summary>
        public void initLogo(bool isUserLogo)
        {
            // A null read means the value is absent, so it is created empty; logoFilePath stays
            // null and File.Exists then returns false.
            logoFilePath = winReg.getParamReg("LogoPath");
            if (logoFilePath == null)
            {
                winReg.setParamReg("LogoPath", "");
            }

            // Controle de la présence physique du logo
            if (File.Exists(logoFilePath))
            {
                // Cas de la société ELMERO
                if (ToolBox.isELMERODomain())
                {
                    // On the Elmero domain an existing stored logo is kept whatever isUserLogo
                    // says.
                    Constante.logoPath = logoFilePath;
                    return;
                }
                else
                {
                    // Logo utilisateur
                    if (isUserLogo)
                    {
                        Constante.logoPath = logoFilePath;
                        return;
                    }
                    // Logo par défaut
                    else
                    {
                        // Without a user logo the stored path is cleared, so the next call goes on
                        // to the fallback branches.
                        Constante.logoPath = Constante.societe_logo;
                        winReg.setParamReg("LogoPath", "");
                        return;
                    }
                }
            }

            // Test tout de même pour le domaine Elmero
            if (ToolBox.isELMERODomain())
            {
                // On regarde si on est en IP Elmero
                IPAddress myIp = ToolBox.getElmeroIP();

                if (myIp != null)
                {

                    byte[] bIp = myIp.GetAddressBytes();
                    // On positionne le bon logo
                    if (bIp[2] == 232)
                    {
                        Constante.logoPath = Constante.CheminResource + "\\ELMERO\\logo_EMA.gif";
                        winReg.setParamReg("LogoPath", Constante.logoPath);
                    }
                    else if (bIp[2] == 203)
                    {
                        Constante.logoPath = Constante.CheminResource + "\\ELMERO\\logo_LEP.gif";
                        winReg.setParamReg("LogoPath", Constante.logoPath);
                    }
                    else
                    {
                        // Unknown subnets keep the registry untouched, unlike the two matches,
                        // which store their path.
                        Constante.logoPath = Constante.societe_logo;
                    }
                }
                else
                {
                    Constante.logoPath = Constante.societe_logo;
                }
            }
            else
            {
                Constante.logoPath = Constante.societe_logo;
            }
        }
    }
}
