namespace Noemi.Utilitaires
{
    using System;
    using System.Collections.Generic;
    using System.Data.SqlClient;
    using System.Linq;
    using System.Net;
    using System.Windows.Forms;
    using Noemi.Presentation;

    /// <summary>
    /// Classe pour gérer les informations des sociétés, agences, et magasins de l'application Noemi.
    /// </summary>
    internal class Societe_Agence
    {
        /// <summary>
        /// Adresse IP de l'ordinateur.
        /// </summary>
        public string myIP;

        /// <summary>
        /// Début de l'adresse IP de l'ordinateur.
        /// </summary>
        public string debut_IP;

        /// <summary>
        /// Fin de l'adresse IP de l'ordinateur.
        /// </summary>
        public string fin_IP;

        /// <summary>
        /// Instance de S_WinReg pour les interactions avec le registre.
        /// </summary>
        public S_WinReg winReg;

        /// <summary>
        /// Dictionnaire des sociétés.
        /// </summary>
        private Dictionary<string, InfoSociete> Societes = new Dictionary<string, InfoSociete>();

        /// <summary>
        /// Constructeur de la classe Societe_Agence.
        /// </summary>
        public Societe_Agence()
        {
            // The registry helper is a shared singleton, so every Societe_Agence reads and writes
            // the same registry values.
            winReg = S_WinReg.Instance;

            // Récupération des informations de la base de données
            getSociete();
            // The order matters: agencies attach only to companies already loaded, and depots only
            // to agencies already loaded. Each step finds its parent in the dictionaries filled by
            // the step before.
            getAgence();
            getMagasin();
            // This indexes Societes["M"] and Societes["E"] directly, so it throws
            // KeyNotFoundException if either company is not returned as open.
            SupprimerAgences();
            // This runs last, so only agencies that survived the fixed removal list and still have
            // no open depot are dropped.
            supprimerAgenceSansMagasin();
        }

        /// <summary>
        /// Récupère les informations des sociétés.
        /// </summary>
        private void getSociete()
        {
            // Each load opens its own connection and transaction through SqlManagerGAE2, and the
            // using block disposes it once the reader is read.
            using (SqlManagerGAE2 maListeSoc = new SqlManagerGAE2())
            {
                using (SqlDataReader lectureSC = maListeSoc.select(@"SELECT [Soc_Lib], [Soc_Cod] FROM[GAE2].[dbo].[Soc] WHERE[Soc_Ouvert_Ferme] = 'O';"))
                {
                    // The dictionary is cleared so a reload holds only the companies currently
                    // flagged open ('O').
                    Societes.Clear();

                    while (lectureSC.Read())
                    {
                        // The key is Soc_Cod (column 1). A duplicate company code would make
                        // Dictionary.Add throw ArgumentException.
                        Societes.Add(lectureSC.GetString(1), new InfoSociete(lectureSC.GetString(0), lectureSC.GetString(1)));
                    }
                }
            }
        }

        /// <summary>
        /// Récupère les informations des agences.
        /// </summary>
        private void getAgence()
        {
            using (SqlManagerGAE2 maListeAg = new SqlManagerGAE2())
            {
                using (SqlDataReader lectureAG = maListeAg.select(@"SELECT [Ag_Lib], [Ag_Cod], [Ag_ID], [Soc_Cod] FROM[GAE2].[dbo].[Ag] WHERE[Ag_Ouvert_Ferme] = 'O';"))
                {
                    while (lectureAG.Read())
                    {
                        // An agency whose company is closed, or not loaded, is skipped with no
                        // error.
                        if (Societes.TryGetValue(lectureAG.GetString(3), out InfoSociete socAG))
                        {
                            // Agencies are keyed by Ag_Cod within their company. A duplicate code
                            // in the same company makes Add throw.
                            socAG.Agences.Add(lectureAG[1].ToString(), new InfoAgence(lectureAG[0].ToString(), lectureAG[1].ToString(), lectureAG[2].ToString()));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Récupère les informations des magasins.
        /// </summary>
        private void getMagasin()
        {
            using (SqlManagerGAE2 maListeMag = new SqlManagerGAE2())
            {
                // Mag rows are joined to Ag to get Ag_Cod and Soc_Cod, because depots are placed
                // by agency code and company code. Only the depot's open flag is filtered here.
                using (SqlDataReader lectureMag = maListeMag.select(@"SELECT [Mag_Lib], [Mag_Cod], [Mag_ID], [Ag_Cod], [Mag].[Soc_Cod] FROM[GAE2].[dbo].[Mag] inner join [GAE2].[dbo].[Ag] on [GAE2].[dbo].[Ag].Ag_ID = [GAE2].[dbo].[Mag].Ag_ID WHERE[Mag_Ouvert_Ferme] = 'O';"))
                {
                    while (lectureMag.Read())
                    {
                        if (Societes.TryGetValue(lectureMag.GetString(4), out InfoSociete socMag))
                        {
                            // A depot is dropped when its agency was not loaded, for example
                            // because the agency is closed.
                            if (socMag.Agences.TryGetValue(lectureMag.GetString(3), out InfoAgence agMag))
                            {
                                // Depots are keyed by Mag_Cod within their agency, so a duplicate
                                // code in one agency throws.
                                agMag.Magasins.Add(lectureMag[1].ToString(), new InfoMagasin(lectureMag[0].ToString(), lectureMag[1].ToString(), lectureMag[3].ToString(), socMag.codeSociete, agMag.codeAgence));
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Supprime les agences sans magasins associés.
        /// </summary>
        private void supprimerAgenceSansMagasin()
        {
            // Agencies with no open depot are removed from every company, so later code can assume
            // each agency has at least one depot.
            foreach (InfoSociete s in Societes.Values)
            {
                // Codes are collected first because removing from Agences while enumerating its
                // Values would throw InvalidOperationException.
                List<string> AGsansMag = new List<string>();
                foreach (InfoAgence ag in s.Agences.Values)
                {
                    if (ag.Magasins.Count == 0)
                    {
                        AGsansMag.Add(ag.codeAgence);
                    }
                }

                foreach (string ags in AGsansMag)
                {
                    s.Agences.Remove(ags);
                }
            }
        }

        /// <summary>
        /// Supprime les agences spécifiées des sociétés.
        /// </summary>
        private void SupprimerAgences()
        {
            // This is a fixed list of agency codes that are always hidden. Dictionary.Remove
            // returns false for a code that is not present and does not throw.
            List<string> listeAGSuppM = new List<string> { "M00", "MAH", "MLI", "MQU" };
            foreach (string ag in listeAGSuppM)
            {
                Societes["M"].Agences.Remove(ag);
            }
            List<string> listeAGSuppE = new List<string> { "E00", "E55", "E66", "E6B", "E6F" };
            foreach (string ag in listeAGSuppE)
            {
                Societes["E"].Agences.Remove(ag);
            }
        }

        /// <summary>
        /// Retourne la liste des sociétés.
        /// </summary>
        public List<InfoSociete> ListeSocietes()
        {
            // This returns a new list, so changing the list does not change the dictionary. The
            // InfoSociete objects themselves are shared.
            return Societes.Values.ToList();
        }

        /// <summary>
        /// Obtient la valeur de la société depuis le registre.
        /// </summary>
        /// <returns>La société depuis le registre.</returns>
        public string getSocieteRegistre()
        {
            // This returns whatever S_WinReg gives for the "Societe" key. The same key is written
            // by setSocieteRegistres.
            return winReg.getGAEReg("Societe");
        }

        /// <summary>
        /// Obtient la valeur de l'agence depuis le registre.
        /// </summary>
        /// <returns>L'agence depuis le registre.</returns>
        public string getAgenceRegistre()
        {
            return winReg.getGAEReg("Agence");
        }

        /// <summary>
        /// Obtient la valeur de l'agence des pièces en stock depuis le registre.
        /// </summary>
        /// <returns>L'agence des pièces en stock depuis le registre.</returns>
        public string getAgenceStockRegistre()
        {
            return winReg.getGAEReg("AgenceStock");
        }

        /// <summary>
        /// Définit la valeur de la société dans le registre.
        /// </summary>
        /// <param name="soc">La société à définir.</param>
        public void setSocieteRegistres(string soc)
        {
            winReg.setGAEReg("Societe", soc);
        }

        /// <summary>
        /// Définit la valeur de l'agence dans le registre.
        /// </summary>
        /// <param name="agence">L'agence à définir.</param>
        public void setAgenceRegistres(string agence)
        {
            winReg.setGAEReg("Agence", agence);
        }

        /// <summary>
        /// Définit la valeur de l'agence des pièces en stock dans le registre.
        /// </summary>
        /// <param name="agence">L'agence des pièces en stock à définir.</param>
        public void setAgenceStockRegistres(string agence)
        {
            winReg.setGAEReg("AgenceStock", agence);
        }

        /// <summary>
        /// Définit la liste des magasins sélectionnés dans le registre.
        /// </summary>
        /// <param name="listeMag">La liste des magasins sélectionnés.</param>
        public void setListeMagasinsSelectionnes(string listeMag)
        {
            winReg.setGAEReg("ListeMagasinsSelectionnes", listeMag);
        }

        /// <summary>
        /// Obtient la liste des magasins sélectionnés depuis le registre.
        /// </summary>
        /// <returns>La liste des magasins sélectionnés depuis le registre.</returns>
        public string getListeMagasinsSelectionnes()
        {
            return winReg.getGAEReg("ListeMagasinsSelectionnes");
        }

        /// <summary>
        /// Définit la liste des agences sélectionnées dans le registre.
        /// </summary>
        /// <param name="listeAgences">La liste des agences sélectionnées.</param>
        public void setListeAgencesSelectionnees(string listeAgences)
        {
            winReg.setGAEReg("ListeAgencesSelectionnees", listeAgences);
        }

        /// <summary>
        /// Obtient la liste des agences sélectionnées depuis le registre.
        /// </summary>
        /// <returns>La liste des agences sélectionnées depuis le registre.</returns>
        public string getListeAgencesSelectionneesRegistre()
        {
            return winReg.getGAEReg("ListeAgencesSelectionnees");
        }

        /// <summary>
        /// Obtient la société correspondant à l'adresse IP actuelle.
        /// </summary>
        /// <returns>La société correspondant à l'adresse IP actuelle.</returns>
        public string getSocieteIp()
        {
            // Attention aux doublons!!
            var soc = "";

            // The key is fin_IP, the third octet set by getIp. If getIp has not run or found no
            // match, fin_IP is null and the result is an empty string. The returned labels use the
            // same "code - name" format as affSociete.
            switch (fin_IP)
            {
                // Several octets map to the same company, so this mapping cannot be inverted.
                // Octets not listed fall to default and return "".
                case "200":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "201":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "202":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "203":
                    soc = "L - BETA MONTAGE";
                    break;

                case "204":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "205":
                    soc = "M - GAMMA";
                    break;

                case "206":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "207":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "208":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "209":
                    soc = "M - GAMMA";
                    break;

                case "210":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "211":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "212":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "214":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "215":
                    soc = "M - GAMMA";
                    break;

                case "217":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "219":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "220":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "221":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "222":
                    soc = "M - GAMMA";
                    break;

                case "223":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "225":
                    soc = "M - GAMMA";
                    break;

                case "226":
                    soc = "M - GAMMA";
                    break;

                case "227":
                    soc = "M - GAMMA";
                    break;

                case "228":
                    soc = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "230":
                    soc = "N - TELTARIX GAMMA ANDAMIOS";
                    break;

                case "231":
                    soc = "M - GAMMA";
                    break;

                case "232":
                    soc = "D - EGA-TELTARIX GAMMA ALGERIE";
                    break;

                default:
                    break;
            }

            return soc;
        }

        /// <summary>
        /// Obtient l'agence correspondant à l'adresse IP actuelle.
        /// </summary>
        /// <returns>L'agence correspondant à l'adresse IP actuelle.</returns>
        public string getAgenceIp()
        {
            var ag = "";

            // This uses the same key as getSocieteIp, but the two tables differ. "230" has a
            // company but no agency and returns "", and "208" returns a company label rather than
            // an agency label.
            switch (fin_IP)
            {
                case "200":
                    ag = "E75 - TOULOUSE";
                    break;

                case "201":
                    ag = "E70 - BORDEAUX";
                    break;

                case "202":
                    ag = "E50 - LILLE";
                    break;

                case "203":
                    ag = "L20 - BETA MONTAGE";
                    break;

                case "204":
                    ag = "E10 - AULNAY SOUS BOIS";
                    break;

                case "205":
                    ag = "MPA - LE BOURGET";
                    break;

                case "206":
                    ag = "E69 - LYON";
                    break;

                case "207":
                    ag = "E49 - CLERMONT";
                    break;

                case "208":
                    ag = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "209":
                    ag = "MLY - LYON";
                    break;

                case "210":
                    ag = "E39 - NICE";
                    break;

                case "211":
                    ag = "E80 - ROUEN";
                    break;

                case "212":
                    ag = "E60 - NANTES";
                    break;

                case "214":
                    ag = "E30 - FOS SUR MER";
                    break;

                case "215":
                    ag = "MMA - MARSEILLE";
                    break;

                case "217":
                    ag = "E40 - METZ";
                    break;

                case "219":
                    ag = "E51 - DUNKERQUE";
                    break;

                case "220":
                    ag = "E81 - LA HAGUE";
                    break;

                case "221":
                    ag = "E66 - CIVAUX";
                    break;

                case "222":
                    ag = "MBO - BORDEAUX";
                    break;

                case "223":
                    ag = "E62 - QUIMPER";
                    break;

                case "225":
                    ag = "MDK - LENS";
                    break;

                case "226":
                    ag = "MLL - LILLEBONNE";
                    break;

                case "227":
                    ag = "MSO - NANTES";
                    break;

                case "228":
                    ag = "E01 - VILLENEUVE L'ARCHEVEQUE";
                    break;

                case "231":
                    ag = "MMC - MAGASIN CENTRAL";
                    break;

                case "232":
                    ag = "DDZ - TELTARIX GAMMA ALGERIE";
                    break;

                default:
                    break;
            }

            return ag;
        }

        /// <summary>
        /// Récupère l'adresse IP de l'ordinateur actuel.
        /// </summary>
        public void getIp()
        {
            try
            {
                // This takes every address of the local host, which may include IPv6 addresses.
                // Only addresses matching the prefixes below are kept.
                IPAddress[] localIP = Dns.GetHostEntry(Dns.GetHostName()).AddressList;

                string ip;

                for (int i = 0; i < localIP.Length; i++)
                {
                    ip = localIP[i].ToString();

                    // This is a substring test, not a prefix test. If several addresses match, the
                    // last one in the list wins.
                    if (ip.Contains("10.33.") || ip.Contains("172.2.") || ip.Contains("10.254."))
                    {
                        myIP = localIP[i].ToString();
                    }
                }

                // If no address matched, myIP is null, Split throws, and the empty catch swallows
                // the error. debut_IP and fin_IP then keep their earlier values, which are null on
                // first use.
                string[] splitIP = myIP.Split('.');

                debut_IP = splitIP[0] + "." + splitIP[1];
                fin_IP = splitIP[2];
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Vérifie si le magasin est le magasin principal de l'agence.
        /// </summary>
        /// <param name="ag">L'agence à vérifier.</param>
        /// <param name="mag">Le magasin à vérifier.</param>
        /// <returns>True si c'est le magasin principal, sinon False.</returns>
        public bool isMagasinPrincipal(InfoAgence ag, InfoMagasin mag)
        {
            // The rules are checked in order. A depot whose code equals its agency code, one of
            // the two named depots, or one whose name equals the agency name is always principal.
            if (mag.codeMagasin == mag.codeAg)
            {
                return true;
            }

            if (mag.nomMagasin == "MAGASIN GENERAL" || mag.nomMagasin == "PARIS LE BOURGET")
            {
                return true;
            }

            if (mag.nomMagasin == ag.nomAgence)
            {
                return true;
            }

            // If any other depot meets one of the same rules, that depot takes priority and this
            // one is not principal.
            foreach (InfoMagasin m in ag.Magasins.Values)
            {
                if (m != mag)
                {
                    if (m.codeMagasin == ag.codeAgence)
                    {
                        return false;
                    }

                    if (m.nomMagasin == ag.nomAgence)
                    {
                        return false;
                    }

                    if (m.nomMagasin == "MAGASIN GENERAL" || m.nomMagasin == "PARIS LE BOURGET")
                    {
                        return false;
                    }
                }
            }

            // With no depot meeting a rule, the first depot in dictionary enumeration order is
            // principal. First() would throw on an empty agency, but the constructor removes
            // agencies with no depots.
            if (mag == ag.Magasins.Values.First())
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Obtient le magasin principal de l'agence.
        /// </summary>
        /// <param name="infoAG">L'agence à vérifier.</param>
        /// <returns>Le magasin principal de l'agence.</returns>
        public InfoMagasin getMagasinPrincipal(InfoAgence infoAG)
        {
            // This returns the first depot, in enumeration order, that meets any rule. A named
            // depot is tested before the code match for each depot, so the result can differ from
            // isMagasinPrincipal when two depots each meet a different rule.
            foreach (InfoMagasin mag in infoAG.Magasins.Values)
            {
                if (mag.nomMagasin == "MAGASIN GENERAL" || mag.nomMagasin == "PARIS LE BOURGET")
                {
                    return mag;
                }

                if (mag.codeMagasin == infoAG.codeAgence)
                {
                    return mag;
                }

                if (mag.nomMagasin == infoAG.nomAgence)
                {
                    return mag;
                }
            }

            // This is the fallback when no rule matches. It throws InvalidOperationException if
            // the agency has no depots.
            return infoAG.Magasins.Values.First();
        }
    }
}
