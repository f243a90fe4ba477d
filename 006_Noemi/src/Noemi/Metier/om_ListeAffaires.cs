/*
 * Runs a case search through the PSU_Affaires_Recherche stored procedure, using filter values
 * captured by the constructor, and collects the matching rows as string arrays. Call
 * setListeAffaires to fill listeAffaires before getListeAffaires returns anything; each call
 * clears and refills the same list. Filter values are embedded as quoted literals with apostrophes
 * doubled. Problems are reported to the user through message boxes rather than thrown.
 */
using System;
using System.Data.SqlClient;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;
using Noemi.Utilitaires;

namespace Noemi.Metier
{
    class om_ListeAffaires
    {
        //tableau sous forme : [N°Affaire, Adresse1, Adresse2, par_code 0, Code Tié 1, Nom Tié 2, Code Nature 3, LibNature 4 date de création 5]
        public System.Collections.Generic.List<string[]> listeAffaires = new System.Collections.Generic.List<string[]>();

        private string utilisateur;
        private string soc;
        private string agence;
        private string numeroDossier;
        private string numeroAffaire;
        private string adresse;
        private string codeClient;
        private string dateCreation;
        private string natureLib;
        private bool rechercheUtilisateur;

        /// <summary>
        /// Reads localized texts from the Noemi.MesTraductions resources of the executing assembly;
        /// these supply the not-found message.
        /// </summary>
        private ResourceManager maRM;

        public om_ListeAffaires(string _utilisateur, string _soc, string _agence, string _numeroDossier, string _numeroAffaire, string _adresse, string _codeClient, string _dateCreation, bool _rechercheUtilisateur)
        {
            this.utilisateur = _utilisateur;
            this.soc = _soc;
            this.agence = _agence;
            this.numeroDossier = _numeroDossier;
            this.numeroAffaire = _numeroAffaire;
            this.adresse = _adresse;
            this.codeClient = _codeClient;
            this.dateCreation = _dateCreation;
            this.rechercheUtilisateur = _rechercheUtilisateur;

            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

        }

        //double les apostrophes pour les valeurs placées entre quotes dans la requête
        private static string echapperSql(string valeur)
        {
            // Doubling apostrophes keeps a value such as L'Isle inside its quotes as L''Isle. A
            // null stays null, and because concatenating null yields an empty string, that
            // parameter is sent as ''.
            return valeur == null ? null : valeur.Replace("'", "''");
        }

        public void setListeAffaires()
        {
            listeAffaires.Clear();
            try
            {
                // The nested using statements dispose the reader before the SQL manager, including
                // when an exception is thrown.
                using (var sqlManager = new SqlManagerGAE2())
                using (var reader = sqlManager.select("Execute [dbo].[PSU_Affaires_Recherche] @p_Uti_Cod = '" + echapperSql(this.utilisateur) +
                                                       "' , @p_Lng_Cod = 'FR' , @p_Soc_Cod = '" + echapperSql(this.soc) + "' , @p_Ag_Cod = '" + echapperSql(this.agence) +
                                                       "' , @p_Do_Num = '" + echapperSql(this.numeroDossier) + "' , @p_Af_Num = '" + echapperSql(this.numeroAffaire) +
                                                       "' , @p_Adr = '" + echapperSql(this.adresse)  + "' , @p_Tie_Cod = '" + echapperSql(this.codeClient) + 
                                                       "' , @p_Af_Dat_Cre_Mini = '" + echapperSql(this.dateCreation) + "' , @p_Parametres = '';"))
                {
                    while (reader.Read())
                    {
                        // Rows whose column 15 begins with 01/01/1900 are treated as the no-result
                        // marker; every other row is a candidate case.
                        if (reader[15].ToString().Substring(0,10) != "01/01/1900")
                        {
                            // With rechercheUtilisateur true, every candidate row is kept;
                            // otherwise only rows whose Af_Num exactly equals numeroAffaire are
                            // kept.
                            if (rechercheUtilisateur || (this.rechercheUtilisateur == false && this.numeroAffaire == reader["Af_Num"].ToString()))
                            {
                                // The third element joins Adr_Ligne_2 and Adr_Ligne_6 with a
                                // space, so it holds a single space when both are empty.
                                string[] iListeAffaire = new string[] {reader["Af_Num"].ToString(), reader["Adr_Ligne_1"].ToString(),
                            reader["Adr_Ligne_2"].ToString() + " " + reader["Adr_Ligne_6"].ToString(),
                            reader["Tie_Cod"].ToString(), reader["Tie_Nom"].ToString(), reader["Na_Cod"].ToString(),reader["Na_Lib"].ToString(),reader["Af_Dat_Cre"].ToString()};

                                listeAffaires.Add(iListeAffaire);
                            }
                        }
                        else
                        {
                            //aucune affaire trouvée
                            if (rechercheUtilisateur)
                            {
                                // A user search shows the procedure's own Adr_Tout text, and a
                                // lookup by number shows the localized message. Reading continues
                                // after the box, so each marker row shows its own box.
                                MessageBox.Show(reader["Adr_Tout"].ToString(), "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                            else
                            {
                                MessageBox.Show(maRM.GetString("affaireIntrouvable"), maRM.GetString("titreAffaireIntrouvable"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                        }
                    }

                }

            }
            catch (Exception ex)
            {
                // Any failure in the query or in reading only shows its message; rows added before
                // the failure stay in listeAffaires.
                MessageBox.Show(ex.Message);
            }
        }	//fin setListeAffaires

        public System.Collections.Generic.List<string[]> getListeAffaires()
        {
            return listeAffaires;
        }	//fin getListeAffaires
    }
}
