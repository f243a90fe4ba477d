namespace Noemi.Utilitaires
{
    using System;
    using System.Collections.Generic;
    using System.Data.SqlClient;
    using System.ServiceModel.Dispatcher;
    using System.Windows.Forms;

    /// <summary>
    /// Gestionnaire de connexion à la base GAE2.
    /// </summary>
    public class SqlManagerGAE2 : IDisposable
    {
        /// <summary>
        /// Pour le debug.
        /// </summary>
        private const bool isDeveloppeur = true;

        /// <summary>
        /// Hôte du serveur SQL.
        /// </summary>
        private string sql_host = "gae2-sql.example";

        /// <summary>
        /// Variable Libelle Base.
        /// </summary>
        private string sql_base = "GAE2";

        /// <summary>
        /// One connection and one transaction belong to each instance. Every command of the
        /// instance runs inside that transaction.
        /// </summary>
        private SqlConnection connection;
        private SqlTransaction transaction;

        /// <summary>
        /// Instancie une nouvelle connexion.
        /// name = Chaine de connection à la base de donnée.
        /// cn = Connexion.
        /// transaction = Transaction en cours.
        /// </summary>
        public SqlManagerGAE2()
        {
            // The connection string is built from the host and base fields with fixed SQL Server
            // credentials.
            string name = S_WinReg.Instance.getNoemiReg("ConnexionGAE2") ?? "Data Source=" + sql_host + ";Initial Catalog=" + sql_base + ";User Id=app_db_user;Password=<password>;Asynchronous Processing=True";
            this.connection = new SqlConnection(name);
            // The connection opens and a transaction begins in the constructor, so creating an
            // instance needs the server to be reachable and throws otherwise.
            this.connection.Open();
            // Anything not committed is rolled back when the transaction is disposed. Read-only
            // callers that never call Commit therefore leave no changes.
            this.transaction = this.connection.BeginTransaction("NOEMITransaction");
        }

        /// <summary>
        /// Confirme la transaction.
        /// </summary>
        public void Commit()
        {
            // If Commit fails, the transaction is rolled back and the exception is rethrown to the
            // caller.
            try
            {
                this.transaction.Commit();
            }
            catch (Exception ex)
            {
                Rollback();
                throw ex;
            }
        }

        /// <summary>
        /// Annule la transaction.
        /// </summary>
        public void Rollback()
        {
            try
            {
                // Errors from Rollback are shown in a message box rather than thrown, so a caller
                // of Commit still receives the original exception.
                this.transaction.Rollback();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Rollback Exception Type: " + ex.GetType() + "\n  Message: {0}", ex.Message);
            }
        }

        /// <summary>
        /// Libère les ressources non managées utilisées par SqlManagerGAE2 et supprime éventuellement les ressources managées.
        /// transaction : Annule la transaction.
        /// connection : Ferme la connection.
        /// </summary>
        public void Dispose()
        {
            // The transaction is disposed before the connection, which rolls back any uncommitted
            // work while the connection is still open.
            if (transaction != null)
            {
                this.transaction.Dispose();
            }

            if (connection != null)
            {
                this.connection.Dispose();
            }
        }

        /// <summary>
        /// Insert des colonnes dans une table de la base de donnée.
        /// </summary>
        /// <param name="table"> Nom de la table.</param>
        /// <param name="columns"> Colonnes à renseigner.</param>
        /// <param name="values"> Entrées à mettre dans les colonnes.</param>
        /// <returns>Le nombre de lignes insérées, ou -1.</returns>
        public int insert(string table, List<string> columns, List<string> values)
        {
            // Every argument error and every SQL error rolls back the whole transaction before
            // rethrowing, so earlier inserts on this instance are lost too.
            try
            {
                if (string.IsNullOrEmpty(table))
                {
                    throw new ArgumentException("Invalid argument : \"table\"");
                }

                if (columns == null || columns.Count < 1)
                {
                    throw new ArgumentException("Invalid argument : \"columns\"");
                }

                if (values == null || values.Count < 1)
                {
                    throw new ArgumentException("Invalid argument : \"values\"");
                }

                if (columns.Count != values.Count)
                {
                    throw new ArgumentException("Invalid argument : columns.Count != values.Count");
                }

                if (columns != null && columns.Count > 0)
                {
                    if (columns.Count.Equals(values.Count))
                    {
                        // The table and column names are inserted into the text as given, and only
                        // the values are parameters. Example: table T with columns A, B, C gives
                        // "INSERT INTO T (A, B, C) VALUES (@value0, @value1, @value2);".
                        string sql_insert = string.Format("INSERT INTO {0} ({1}", table, columns[0]);

                        for (int i = 1; i < columns.Count; i++)
                        {
                            sql_insert += string.Format(", {0}", columns[i]);
                        }

                        sql_insert += string.Format(") VALUES (@value{0}", 0);

                        for (int i = 1; i < values.Count; i++)
                        {
                            sql_insert += string.Format(", @value{0}", i);
                        }

                        sql_insert += ");";
                        // The parameter names @valueN must match the indexes used in
                        // prepare_exec_insert.
                        return this.prepare_exec_insert(sql_insert, values);
                    }
                }

                return -1;
            }
            catch (Exception ex)
            {
                Rollback();
                throw ex;
            }
        }

        /// <summary>
        /// Prépare et exécute une requête d'insertion.
        /// </summary>
        /// <param name="req"> Requête d'insertion.</param>
        /// <param name="parameters"> Valeurs des paramètres.</param>
        /// <returns>Le nombre de lignes insérées.</returns>
        private int prepare_exec_insert(string req, List<string> parameters)
        {
            // The command joins the current transaction. SqlCommand requires this once the
            // connection has a pending transaction.
            using (SqlCommand cmd = new SqlCommand(req, this.connection, this.transaction))
            {
                using (SqlDataAdapter dAdap = new SqlDataAdapter(cmd))
                {
                    try
                    {
                        for (int i = 0; i < parameters.Count; i++)
                        {
                            // The adapter's SelectCommand is cmd itself, so these parameters are
                            // added to the command that runs below. All values are sent as
                            // strings.
                            dAdap.SelectCommand.Parameters.AddWithValue("@value" + i.ToString(), parameters[i]);
                        }

                        return cmd.ExecuteNonQuery();
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }
                }
            }
        }

        /// <summary>
        /// Sélectionne une requête.
        /// </summary>
        /// <param name="req"> Request de selection de la BDD.</param>
        /// <returns>Lecture des informations de la requête.</returns>
        public SqlDataReader select(string req)
        {
            // The reader is returned after its command is disposed, and it stays usable. The
            // caller must close it before running another command on this connection, and before
            // disposing the manager.
            using (SqlCommand command = new SqlCommand(req, this.connection, this.transaction))
            {
                try
                {
                    return command.ExecuteReader();
                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }
        }

        /// <summary>
        /// Sélectionne une requête paramétrée.
        /// </summary>
        /// <param name="req"> Request de selection de la BDD.</param>
        /// <param name="parameters"> Paramètres de la requête.</param>
        /// <returns>Lecture des informations de la requête.</returns>
        public SqlDataReader select(string req, params SqlParameter[] parameters)
        {
            using (SqlCommand command = new SqlCommand(req, this.connection, this.transaction))
            {
                // This is the parameterized form used where a value comes from outside, as in the
                // per-company price query.
                command.Parameters.AddRange(parameters);
                return command.ExecuteReader();
            }
        }
    }
}
