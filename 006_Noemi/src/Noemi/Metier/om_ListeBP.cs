/*
 * Runs the PSU_BP_Liste stored procedure with filter values captured by the constructor, including
 * delivery and creation date bounds and a client label, and collects matching rows as
 * seven-element string arrays in listeBP. setListeBP clears and refills the list, and getListeBP
 * returns that same list object, so it must be called after setListeBP. A missing or marker
 * creation date stops the read with a warning box. The HasColumn extension lets the code check for
 * an optional Adr_Tout column before reading it.
 */
using Noemi.Utilitaires;
using System;
using System.Data.SqlClient;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;

namespace Noemi.Metier
{
    class om_ListeBP
    {
        //tableau sous forme : [N°Affaire, Adresse BP, par_code 0, Code Tié 1, Nom Tié 2, Code Nature 3,Date de création 4]
        public System.Collections.Generic.List<string[]> listeBP = new System.Collections.Generic.List<string[]>();

        private string utilisateur;
        private string soc;
        private string agence;
        private string numeroBP;
        private string adresse;
        private string codeClient;
        private string dateCreation;
        private string dateLivraisonMin;
        private string dateLivraisonMax;
        private string libTie;
        private bool rechercheUtilisateur;

        private ResourceManager maRM;

        public om_ListeBP(string _utilisateur, string _soc, string _agence, string _numeroAffaire, string _adresse, string _codeClient,
            string _dateCreation, string _dateLivraison,string _dateLivraisonMax, string _LibTie, bool _rechercheUtilisateur)
        {
            this.utilisateur = _utilisateur;
            this.soc = _soc;
            this.agence = _agence;
            // The value passed as _numeroAffaire is kept in numeroBP, sent as @p_Af_Num and
            // compared against Af_Num, not BP_Num.
            this.numeroBP = _numeroAffaire;
            this.adresse = _adresse;
            this.codeClient = _codeClient;
            this.dateCreation = _dateCreation;
            // _dateLivraison becomes the lower delivery bound, and _dateLivraisonMax the upper
            // one.
            this.dateLivraisonMin = _dateLivraison;
            this.dateLivraisonMax = _dateLivraisonMax;
            this.libTie = _LibTie;
            this.rechercheUtilisateur = _rechercheUtilisateur;

            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
        }	//Constructeur

        //double les apostrophes pour les valeurs placées entre quotes dans la requête
        private static string echapperSql(string valeur)
        {
            // Each value stays inside its quoted literal because its apostrophes are doubled. Null
            // stays null and is concatenated as an empty string, so '' is sent.
            return valeur == null ? null : valeur.Replace("'", "''");
        }

        public void setListeBP()
        {
            listeBP.Clear();
            try
            {
                using (var sqlManager = new SqlManagerGAE2())
                using (var reader = sqlManager.select("Execute [dbo].[PSU_BP_Liste] @p_Uti_Cod = '" + echapperSql(this.utilisateur) + "', @p_Lng_Cod = 'FR', @p_Soc_Cod = '" + echapperSql(this.soc) + "', "
                    + "@p_Ag_Cod = '" + echapperSql(this.agence) + "', @p_Af_Num = '" + echapperSql(this.numeroBP) + "', @p_Adresse = '" + echapperSql(this.adresse) + "', @p_Tie_Cod = '" + echapperSql(this.codeClient) + "', " 
                    + "@p_Tie_Lib = '"+ echapperSql(this.libTie) + "', @p_BP_Dat_Liv_Mini = '" + echapperSql(this.dateLivraisonMin) + "', @p_BP_Dat_Liv_Maxi = '" + echapperSql(this.dateLivraisonMax) + "', "
                    + "@p_BP_Dat_Cre_Mini = '" + echapperSql(this.dateCreation)+ "', @p_Parametres = '';"))
                {
                    while (reader.Read())
                    {
                        string rawDate = reader["Bp_Dat_Cre"].ToString();
                        // A row is a candidate only if Bp_Dat_Cre has at least ten characters and
                        // does not start with 01/01/1900; an empty or short date is handled like
                        // the no-result marker.
                        if (!string.IsNullOrEmpty(rawDate) && rawDate.Length >= 10 && rawDate.Substring(0, 10) != "01/01/1900")
                        {
                            // A user search keeps every candidate; otherwise only rows whose
                            // Af_Num equals numeroBP are kept.
                            if (rechercheUtilisateur || (!rechercheUtilisateur && (numeroBP == reader["Af_Num"].ToString())))
                            {
                                // Elements are, in order: BP_Num, Af_Num, Af_Adresse, Tie_Cod,
                                // Tie_Nom, Na_Cod and the raw creation date.
                                string[] iListeAffaire = new string[] {reader["BP_Num"].ToString(), reader["Af_Num"].ToString(), reader["Af_Adresse"].ToString(),
                            reader["Tie_Cod"].ToString(), reader["Tie_Nom"].ToString(), reader["Na_Cod"].ToString(),rawDate};
                                listeBP.Add(iListeAffaire);
                            }
                        }
                        else
                        {
                            //aucune affaire trouvée
                            if (rechercheUtilisateur && reader.HasColumn("Adr_Tout"))
                            {
                                MessageBox.Show(reader["Adr_Tout"].ToString(), "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                break;
                            }
                            else
                            {
                                MessageBox.Show("Le BP sélectionné est introuvable", "BP Introuvable", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                break;
                            }
                        }
                    }

                }

            }
            catch (Exception ex)
            {
                // Errors from the query or from reading are only shown; listeBP keeps whatever
                // rows were added before the failure.
                MessageBox.Show(ex.Message);
            }
        }	//fin setListeBP

        public System.Collections.Generic.List<string[]> getListeBP()
        {
            return listeBP;
        }	//fin getListeBP
    

    } 
        /// <summary>
        /// An extension on SqlDataReader, so setListeBP can test for an optional column instead of
        /// indexing a missing name, which throws.
        /// </summary>
        public static class SqlDataReaderExtensions
    {
        public static bool HasColumn(this SqlDataReader reader, string columnName)
        {
            // Scans every field name with an ordinal case-insensitive comparison, so "adr_tout"
            // matches Adr_Tout; a reader with no fields returns false.
            for (int i = 0; i < reader.FieldCount; i++)
            {
                if (reader.GetName(i).Equals(columnName, StringComparison.OrdinalIgnoreCase))
                    return true;
            }
            return false;
        }
    }
}
