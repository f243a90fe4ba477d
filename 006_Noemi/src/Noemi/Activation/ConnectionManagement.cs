using Noemi.Utilitaires;
using System;

namespace Noemi.Activation
{
    /// <summary>
    /// Gestion du controle de la connexion au serveur NOEMI
    /// </summary>
    public class ConnectionManagement
    {
        private Crypto cryptLastConnection;
        public string lastConnection { get; set; }
        public int nbJourConnection { get; set; }

        public ConnectionManagement(Crypto cryptLastConnection, string lastConnection, int nbJourConnection)
        {
            this.cryptLastConnection = cryptLastConnection;
            this.lastConnection = lastConnection;
            this.nbJourConnection = nbJourConnection;
        }

        /// <summary>
        /// Renvoi True si une connection avec le serveur est nécessaire
        /// </summary>
        public bool isConnection()
        {
            // A missing or unreadable date means a connection is needed.
            bool isConnect = true;
            if (!string.IsNullOrEmpty(lastConnection))
            {
                try
                {
                    DateTime timeConnect = ToolBox.stringToDate(cryptLastConnection.DecryptString(lastConnection));
                    // Example: last check on 1 March with 7 days, so no connection until 8 March
                    // at the same time. With 0 days, any later call needs a connection.
                    if (timeConnect.AddDays(nbJourConnection) >= DateTime.Now)
                        isConnect = false;
                }
                catch (Exception e)
                {
                    // A date that cannot be decrypted shows the error and still returns true.
                    NoemiError noemiError = new NoemiError(e, "\nNoemi.ConnectionManagement.isConnection()");
                    noemiError.ShowError();
                    noemiError.PushError();
                }
            }
            return isConnect;
        }

        /// <summary>
        /// Modifier la date de derniere connexion avec la nouvelle date fourni
        /// </summary>
        public void modifLastConnection(DateTime dt)
        {
            // This changes only the value in memory; the caller must write lastConnection to the
            // registry.
            lastConnection = cryptLastConnection.EncryptString(ToolBox.dateToString(dt));
        }

    }
}
