/*
 * Manages the price list used by the application. It keeps the pricing company, a sale ratio and a
 * rental ratio, and the path of an encrypted price file in the registry through S_WinReg, and it
 * can rebuild that file from the GAE2 database. init loads the registry values. changerTarifs
 * switches the company and can download prices, turning query rows into an XML document of Piece
 * elements that Crypto encrypts to disk. getStringTarif later decrypts either that file or a
 * default file. Tube prices come from a price per length multiplied by the article length, and
 * Article carries rows between the two passes of the PRMP download.
 */
namespace Noemi.Utilitaires
{
    using System;
    using System.Collections.Generic;
    using System.Data.SqlClient;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Resources;
    using System.Text;
    using System.Windows.Forms;

    /// <summary>
    /// Tarifs et ratios.
    /// </summary>
    public class TarifsGAE2
    {
        /// <summary>
        /// Ressources traductibles pour l'application.
        /// </summary>
        private ResourceManager maRM;

        /// <summary>
        /// Variable socitété agence registre du logiciel.
        /// </summary>
        private S_WinReg winReg;

        /// <summary>
        /// Cryptage des tarifs.
        /// </summary>
        private Crypto cryptoTarifs;

        /// <summary>
        /// Code de la société de tarif.
        /// </summary>
        public string codeSocieteTarif;

        /// <summary>
        /// Société de tarif.
        /// </summary>
        public string nomSocieteTarif;

        /// <summary>
        /// Chemin des tarifs GAE2.
        /// </summary>
        public string cheminTarifGAE2;

        /// <summary>
        /// Date des prix.
        /// </summary>
        public string datePrix;

        /// <summary>
        /// Ratio vente des articles.
        /// </summary>
        private decimal ratioTarifVente;

        /// <summary>
        /// Ratio location des articles.
        /// </summary>
        private decimal ratioTarifLoc;

        /// <summary>
        /// Getter Setter Ratio Tarif Vente.
        /// </summary>
        public decimal RatioTarifVente
        {
            // Returns the cached ratio, which getRatios fills during init; before init the field
            // still holds its default of zero.
            get
            {
                return this.ratioTarifVente;
            }

            // Writes to the registry only when the value really changes, so assigning the same
            // ratio again causes no registry write; the stored text is ToString in the current
            // culture.
            set
            {
                if (value != this.ratioTarifVente)
                {
                    this.ratioTarifVente = value;
                    this.winReg.setParamReg("ratioVente", this.ratioTarifVente.ToString());
                }
            }
        }

        /// <summary>
        /// Getter Setter Ratio Tarif Location.
        /// </summary>
        public decimal RatioTarifLoc
        {
            get
            {
                return this.ratioTarifLoc;
            }

            // Follows the same change-only rule as RatioTarifVente; the value is saved under
            // ratioLoc, the name getRatios reads, so setting 1.2 makes the next init start from
            // 1.2 instead of the default 1.0.
            set
            {
                if (value != this.ratioTarifLoc)
                {
                    this.ratioTarifLoc = value;
                    this.winReg.setParamReg("ratioLoc", this.ratioTarifLoc.ToString());
                }
            }
        }

        /// <summary>
        /// Constructeur de Tarifs.
        /// </summary>
        public TarifsGAE2()
        {
            // Supplies the localized title and text of the message that changerTarifs shows when
            // the server check fails.
            this.maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            this.winReg = S_WinReg.Instance;

            // A single Crypto instance serves both directions: telechargerTarifs encrypts with it
            // and getStringTarif decrypts with it, so both use the same key and vector arguments.
            this.cryptoTarifs = new Crypto("<crypto-key>", "<crypto-iv>");
        }

        /// <summary>
        /// Initialise le chemin des tarifs.
        /// </summary>
        public void init()
        {
            // The constructor loads nothing, so init must run before the public fields or the
            // ratios are read; the three steps read independent registry values, so their order
            // does not matter.
            this.getInfosSociete();
            this.getRatios();
            this.getCheminTarif();
        }

        /// <summary>
        /// Code société code.
        /// </summary>
        public void getInfosSociete()
        {
            // A null result means no company was ever saved, and the default then depends on
            // Constante.societe: EE gives E and any other value gives M.
            this.codeSocieteTarif = this.winReg.getParamReg("societeTarif");
            if (this.codeSocieteTarif == null)
            {
                if (Constante.societe == "EE")
                {
                    this.codeSocieteTarif = "E";
                }
                else
                {
                    this.codeSocieteTarif = "M";
                }
            }

            // Called once the code is settled, so nomSocieteTarif matches it whether the code came
            // from the registry or from the default.
            this.majInfosSociete();
        }

        /// <summary>
        /// Nom de la société de location.
        /// </summary>
        public void majInfosSociete()
        {
            // Maps the one-letter code to its display label, so L gives L - BETA MONTAGE; a code
            // with no case leaves nomSocieteTarif unchanged, which means null if it was never set.
            switch (this.codeSocieteTarif)
            {
                case "E":
                    this.nomSocieteTarif = "E - TELTARIX ECHAFAUDAGES";
                    break;

                case "D":
                    this.nomSocieteTarif = "D - TELTARIX GAMMA ALGERIE";
                    break;

                case "I":
                    this.nomSocieteTarif = "I - EGI";
                    break;

                case "S":
                    this.nomSocieteTarif = "S - EGI (TARIF SPECIAL)";
                    break;

                case "L":
                    this.nomSocieteTarif = "L - BETA MONTAGE";
                    break;

                case "M":
                    this.nomSocieteTarif = "M - GAMMA";
                    break;
            }
        }

        /// <summary>
        /// Récupérer les Ratios.
        /// </summary>
        private void getRatios()
        {
            var ratioLoc = this.winReg.getParamReg("ratioLoc");
            var ratioVente = this.winReg.getParamReg("ratiovente");

            // A missing value and the text 0 both fall back to 1.0, so a stored 1.15 gives 1.15
            // while 0 gives 1.0; any other text goes to decimal.Parse in the current culture and
            // throws if it is not a number.
            if (ratioLoc != null && ratioLoc != "0")
            {
                this.ratioTarifLoc = decimal.Parse(ratioLoc);
            }
            else
            {
                this.ratioTarifLoc = 1.0M;
            }

            if (ratioVente != null && ratioVente != "0")
            {
                this.ratioTarifVente = decimal.Parse(ratioVente);
            }
            else
            {
                this.ratioTarifVente = 1.0M;
            }
        }

        /// <summary>
        /// Retrouver le chemin des Tarifs.
        /// </summary>
        private void getCheminTarif()
        {
            // This is null when changerTarifs has never saved a path, and tarifGAE2Exists then
            // returns false.
            this.cheminTarifGAE2 = this.winReg.getParamReg("cheminTarifCrypte");
        }

        /// <summary>
        /// Change les tarifs.
        /// </summary>
        /// <param name="choixSocieteTarif"> Société de tarif choisie.</param>
        /// <param name="telechargerTarif"> Indique s'il faut télécharger les tarifs.</param>
        public void changerTarifs(string choixSocieteTarif, bool telechargerTarif)
        {
            // Outside that domain the call fails with an exception rather than a message, so
            // callers must expect UnauthorizedAccessException.
            if (!ToolBox.isELMERODomain())
            {
                throw new UnauthorizedAccessException();
            }

            // When the check fails, the method returns after the message and changes neither the
            // company, the path nor the registry.
            if (!ToolBox.pingAlaska())
            {
                MessageBox.Show(this.maRM.GetString("InfoConnexionSCAFF"), this.maRM.GetString("ConnexionGAE2"), MessageBoxButtons.OK, MessageBoxIcon.Information);

                return;
            }

            // Only the first character of the chosen label is kept, so M - GAMMA gives M; an empty
            // string would make Substring throw.
            this.codeSocieteTarif = choixSocieteTarif.Substring(0, 1);

            this.majInfosSociete();

            // The path is built from the code, so code E gives communAppDataPath followed by
            // DATA\E\Tarif.xml; when no download is asked for, this path is saved even if no file
            // exists there yet.
            this.cheminTarifGAE2 = Constante.communAppDataPath + "DATA\\" + this.codeSocieteTarif + "\\Tarif.xml";

            if (telechargerTarif)
            {
                // On ne met pas à jour les prix s'il n'y a pas de connection au domain
                this.telechargerTarifs();
            }

            // The registry is written last, so if the download throws, the saved company and path
            // stay as they were, even though codeSocieteTarif, nomSocieteTarif and cheminTarifGAE2
            // in memory already hold the new values.
            this.winReg.setParamReg("societeTarif", this.codeSocieteTarif);
            this.winReg.setParamReg("cheminTarifCrypte", this.cheminTarifGAE2);
        }

        /// <summary>
        /// Télécharger les tarifs.
        /// </summary>
        private void telechargerTarifs()
        {
            string pieces;

            // Code S takes its prices from the PRMP query over companies E and M; every other code
            // uses its own TARIF_VENTE and TARIF_LOC_30J values.
            if (this.codeSocieteTarif == "S")
            {
                pieces = this.telechargerTarifsPrpm();
            }
            else
            {
                pieces = this.telechargerTarifsSoc(this.codeSocieteTarif);
            }

            // On crée le dossier du fichier tarif s'il n'existe pas.
            string directory = Path.GetDirectoryName(this.cheminTarifGAE2);

            // This step is needed because the path points into a per-company DATA folder that may
            // not exist yet at the first download.
            if (!Directory.Exists(directory))
            {
                Directory.CreateDirectory(directory);
            }

            // Only the encrypted form of the XML reaches disk; getStringTarif decrypts it with the
            // same Crypto instance.
            this.cryptoTarifs.CryptFile(pieces, this.cheminTarifGAE2);
        }

        /// <summary>
        /// Télécharger les tarifs par societé.
        /// </summary>
        /// <param name="societe">Société de tarif.</param>
        /// <returns>Le contenu XML des tarifs.</returns>
        private string telechargerTarifsSoc(string societe)
        {
            string pieceTarifs = string.Empty;
            // Each SqlManagerGAE2 opens its own connection and transaction, and the using block
            // disposes both; this query only reads.
            using (SqlManagerGAE2 maRecherche = new SqlManagerGAE2())
            {
                // The columns by index are: 0 the article code joined by a dash to a computed key,
                // 1 the weight, 2 the family code, 3 the subfamily code, 4 the French label, 5 the
                // latest 30-day rental price, 6 the latest sale price, 7 the length. Only 0, 2, 5,
                // 6 and 7 are used below. The left joins keep articles that have no price, and
                // their price columns read back as empty strings.
                using (SqlDataReader lecture = maRecherche.select(
                    @"select concat(Art.Art_Cod, '-' ,dbo.FC_Art_Calcul_Cle('app_db_user', 'FR', @societe, '', Art.Art_Cod, '')), Art.Art_Poids, Fam.Fam_Cod, Sfa.Sfa_Cod, LibArt.Lib_Lib, TLArt.Valeur_Mt, TVArt.Valeur_Mt, Art.Art_Longueur from Art
                        left join(
                                select Lib_Cod, Lib_Lib 
                                from Lib 
                                where Lib.Lng_Cod = 'FR' 
                                ) As LibArt on LibArt.Lib_Cod = Art.Art_Lib_Lib_Cod
                        left join(select Art_Soc_Valeur.Art_ID, Art_Soc_Valeur.Valeur_Mt 
                                from Art_Soc_Valeur 
                                inner join(Select Art_ID, Max(Valeur_Dat)As MaxDat 
                                        From Art_Soc_Valeur
 	                                    Where Soc_Cod = @societe And Valeur_Cod = 'TARIF_LOC_30J' 
 	                                    Group By Art_ID 
                                        ) As DTArt on DTArt.Art_ID = Art_Soc_Valeur.Art_ID and DTArt.MaxDat = Art_Soc_Valeur.Valeur_Dat
 	                            where Soc_Cod = @societe And Valeur_Cod = 'TARIF_LOC_30J' 
                                ) As TLArt on TLArt.Art_ID = Art.Art_ID
                        left join(
                                select Art_Soc_Valeur.Art_ID, Art_Soc_Valeur.Valeur_Mt 
                                from Art_Soc_Valeur 
                                 inner join(Select Art_ID, Max(Valeur_Dat) As MaxDat 
                                    From Art_Soc_Valeur 
                                    Where Soc_Cod = @societe 
                                    And Valeur_Cod = 'TARIF_VENTE' 
                                    Group By Art_ID 
                                    ) As DTArt on DTArt.Art_ID = Art_Soc_Valeur.Art_ID and DTArt.MaxDat = Art_Soc_Valeur.Valeur_Dat
                                where Soc_Cod = @societe 
                                And Valeur_Cod = 'TARIF_VENTE' 
                                ) As TVArt on TVArt.Art_ID = Art.Art_ID
                        inner join Art_Soc on Art_Soc.Art_ID = Art.Art_ID
						inner Join Sfa On  Sfa.Sfa_ID = Art_Soc.Sfa_ID
						inner Join Fam On Fam.Fam_ID = Sfa.Fam_ID		
 						where Art_Soc.Soc_Cod = @societe
                        And(Art_Soc.ArtSoc_Top_Location = 'O'
                        Or Art_Soc.ArtSoc_Top_Vente = 'O')
                        order by Art_Cod",
                    new SqlParameter("@societe", societe)
                ))
                {
                    StringBuilder xmlTarifs = new StringBuilder();
                    // The header date holds only the month and year: month 3 gives 03, then a
                    // slash, then the four-digit year.
                    string date = DateTime.Today.ToString("MM/yyyy");
                    _ = xmlTarifs.AppendLine(@"<?xml version=""1.0"" encoding=""UTF-8""?>");
                    _ = xmlTarifs.AppendLine(@"<PIECE Date=""" + date + @""">");

                    while (lecture.Read())
                    {
                        // The reference keeps the first eight characters of the joined code, the
                        // same form the PRMP download compares with 000040-6; a shorter value
                        // would make Substring throw.
                        string cle = lecture[0].ToString().Substring(0, 8);
                        var famille = lecture[2].ToString();
                        string tarifV;
                        var tarifL = lecture[5].ToString();
                        tarifV = lecture[6].ToString();
                        string longueur = lecture[7].ToString();

                        // A missing price is written as 0, so the Parse calls below and the XML
                        // always receive a number.
                        if (tarifL == string.Empty)
                        {
                            tarifL = "0";
                        }

                        if (tarifV == string.Empty)
                        {
                            tarifV = "0";
                        }

                        // For tubes, the stored price is taken as a price per unit of length, so
                        // both prices are multiplied by the article length: a sale price of 1.50
                        // with a length of 3 gives 4.50.
                        if (famille == "TUBES")
                        {
                            decimal valtarifV = decimal.Parse(tarifV);
                            decimal valtarifL = decimal.Parse(tarifL);
                            decimal valLongueur = decimal.Parse(longueur);

                            valtarifV = valtarifV * valLongueur;
                            valtarifL = valtarifL * valLongueur;

                            // decimal.Round with two places uses banker's rounding, so 2.125
                            // becomes 2.12 and 2.135 becomes 2.14.
                            valtarifV = decimal.Round(valtarifV, 2);
                            valtarifL = decimal.Round(valtarifL, 2);

                            tarifV = valtarifV.ToString();
                            tarifL = valtarifL.ToString();
                        }

                        // Values go into the attributes as they are; recomputed tube prices are
                        // formatted in the current culture.
                        _ = xmlTarifs.AppendLine(@"<Piece Reference=""" + cle + @""" PrixVenteHT=""" + tarifV + @""" PrixLocHT=""" + tarifL + @"""/>");
                    }

                    _ = xmlTarifs.AppendLine(@"</PIECE>");

                    pieceTarifs = xmlTarifs.ToString();
                }
            }

            return pieceTarifs;
        }

        /// <summary>
        /// Télécharger les tarifs Prpm.
        /// </summary>
        /// <returns>Le contenu XML des tarifs.</returns>
        private string telechargerTarifsPrpm()
        {
            // This stays 0 if the reference tube 000040-6 is not among the rows, and every other
            // tube then gets 0.00.
            decimal tarifTube = 0;
            var allArt = new List<Article>();

            using (SqlManagerGAE2 maRecherche = new SqlManagerGAE2())
            {
                using (SqlDataReader lecture = maRecherche.select(
                    @"select concat(Art.Art_Cod, '-' ,dbo.FC_Art_Calcul_Cle('app_db_user', 'FR', 'I', '', Art.Art_Cod, '')), Art.Art_Poids, Fam.Fam_Cod, Sfa.Sfa_Cod, LibArt.Lib_Lib, TEArt.Valeur_Mt, TEArt.Valeur_Mt, Art.Art_Longueur from Art
                            left join(select Lib_Cod, Lib_Lib
                                    from Lib
                                    where Lib.Lng_Cod = 'FR'
                                    ) As LibArt on LibArt.Lib_Cod = Art.Art_Lib_Lib_Cod
                            left join(select Art_Soc_Valeur.Art_ID, Art_Soc_Valeur.Valeur_Mt
                                    from Art_Soc_Valeur
                                    inner join(
                                            Select Art_ID, Max(Valeur_Dat)As MaxDat
                                            From Art_Soc_Valeur
 	                                        Where Soc_Cod = 'E' And Valeur_Cod = 'PRMP'
 	                                        Group By Art_ID
                                            ) As DTArt on DTArt.Art_ID = Art_Soc_Valeur.Art_ID and DTArt.MaxDat = Art_Soc_Valeur.Valeur_Dat
 	                                where Soc_Cod = 'E' And Valeur_Cod = 'PRMP'
                                    ) As TEArt on TEArt.Art_ID = Art.Art_ID


                            inner join Art_Soc on Art_Soc.Art_ID = Art.Art_ID
						    inner Join Sfa On  Sfa.Sfa_ID = Art_Soc.Sfa_ID
						    inner Join Fam On Fam.Fam_ID = Sfa.Fam_ID
 						    where Art.Soc_Cod = 'E' and Art_Soc.Soc_Cod = 'I'
                            And(Art_Soc.ArtSoc_Top_Location = 'O'
                            Or Art_Soc.ArtSoc_Top_Vente = 'O')
                            union 
                            select concat(Art.Art_Cod, '-', dbo.FC_Art_Calcul_Cle('app_db_user', 'FR', 'I', '', Art.Art_Cod, '')), Art.Art_Poids, Fam.Fam_Cod, Sfa.Sfa_Cod, LibArt.Lib_Lib, TMArt.Valeur_Mt, TMArt.Valeur_Mt, Art.Art_Longueur from Art
                            left join(select Lib_Cod, Lib_Lib
                                    from Lib
                                    where Lib.Lng_Cod = 'FR'
                                    ) As LibArt on LibArt.Lib_Cod = Art.Art_Lib_Lib_Cod
                            left join(select Art_Soc_Valeur.Art_ID, Art_Soc_Valeur.Valeur_Mt
                                    from Art_Soc_Valeur
                                    inner join(
                                            Select Art_ID, Max(Valeur_Dat) As MaxDat
                                            From Art_Soc_Valeur
 	                                        Where Soc_Cod = 'M' And Valeur_Cod = 'PRMP'
 	                                        Group By Art_ID
                                            ) As DTArt on DTArt.Art_ID = Art_Soc_Valeur.Art_ID and DTArt.MaxDat = Art_Soc_Valeur.Valeur_Dat
 	                                where Soc_Cod = 'M' And Valeur_Cod = 'PRMP'
                                    ) As TMArt on TMArt.Art_ID = Art.Art_ID

                            inner join Art_Soc on Art_Soc.Art_ID = Art.Art_ID
						    inner Join Sfa On  Sfa.Sfa_ID = Art_Soc.Sfa_ID
						    inner Join Fam On Fam.Fam_ID = Sfa.Fam_ID
 						    where Art.Soc_Cod = 'M' and Art_Soc.Soc_Cod = 'I'
                            And(Art_Soc.ArtSoc_Top_Location = 'O'
                            Or Art_Soc.ArtSoc_Top_Vente = 'O')"
                ))
                {
                    StringBuilder xmlTarifs = new StringBuilder();
                    string date = DateTime.Today.ToString("MM/yyyy");
                    _ = xmlTarifs.AppendLine(@"<?xml version=""1.0"" encoding=""UTF-8""?>");
                    _ = xmlTarifs.AppendLine(@"<PIECE Date=""" + date + @""">");

                    while (lecture.Read())
                    {
                        string cle = lecture[0].ToString().Substring(0, 8);
                        string tarif;
                        var famille = lecture[2].ToString();
                        var longueur = lecture[7].ToString();

                        // Non-tube rows and the reference tube take their price now; other tubes
                        // get an empty price that the second pass fills once tarifTube is known.
                        if (famille != "TUBES" || cle == "000040-6")
                        {
                            // Le '000040-6' sert de prix de base pour les tubes.
                            tarif = lecture[5].ToString();

                            if (tarif == string.Empty)
                            {
                                tarif = "0";
                            }

                            if (cle == "000040-6")
                            {
                                // Parsed here so that every tube can be priced from it after all
                                // rows have been read.
                                tarifTube = decimal.Parse(tarif);
                            }
                        }
                        else
                        {
                            tarif = string.Empty;
                        }

                        allArt.Add(new Article(cle, tarif, famille, longueur));
                    }

                    // This second pass over the buffered rows runs after the reader loop because
                    // only then is tarifTube final.
                    foreach (var article in allArt)
                    {
                        this.setTarifTube(article, tarifTube);

                        // The single PRMP amount is written as both the sale price and the rental
                        // price.
                        _ = xmlTarifs.AppendLine(@"<Piece Reference=""" + article.code + @""" PrixVenteHT=""" + article.tarif + @""" PrixLocHT=""" + article.tarif + @"""/>");
                    }

                    _ = xmlTarifs.AppendLine(@"</PIECE>");

                    return xmlTarifs.ToString();
                }
            }
        }

        /// <summary>
        /// Met à jour les prix des tubes.
        /// </summary>
        /// <param name="art">L'article à mettre à jour.</param>
        /// <param name="tarifTube">Prix de base du tube.</param>
        private void setTarifTube(Article art, decimal tarifTube)
        {
            // Non-tubes and the reference tube are left as they are; other tubes get the base
            // price times their length, so 2.40 and 1.5 give 3.60, rounded to two places.
            if (art.famille == "TUBES" && art.code != "000040-6")
            {
                // The length text goes through decimal.Parse in the current culture, so an empty
                // length throws.
                decimal longueur = decimal.Parse(art.longueur);

                var valtarif = tarifTube * longueur;

                valtarif = decimal.Round(valtarif, 2);

                art.tarif = valtarif.ToString();
            }
        }

        /// <summary>
        /// Vérifier si le tarif GAE2 existe.
        /// </summary>
        /// <returns>True si le fichier tarif GAE2 existe.</returns>
        public bool tarifGAE2Exists()
        {
            // Returns false for a null or empty path as well as for a path with no file, so
            // callers need no separate null check.
            return !string.IsNullOrEmpty(this.cheminTarifGAE2) && File.Exists(this.cheminTarifGAE2);
        }

        /// <summary>
        /// Retourne le string à partir du tarif crypté GAE2.
        /// </summary>
        /// <param name="cheminTarifDef">Chemin du tarif par défaut.</param>
        /// <returns>Le contenu décrypté du tarif.</returns>
        public string getStringTarif(string cheminTarifDef)
        {
            string resultat = null;

            // The downloaded file is used only when it exists and ToolBox.isEMI() is true;
            // otherwise the default file passed by the caller is tried.
            if (this.tarifGAE2Exists() && ToolBox.isEMI())
            {
                // Si un tarif GAE2 existe on utilise son extraction cryptée du fichier Tarif indiqué dans le registre.
                resultat = this.cryptoTarifs.DecryptFile(this.cheminTarifGAE2);
            }
            else
            {
                // Si aucun tarif GAE2 n'est déjà présent on prend le tarif défaut crypté de l'application.
                if (File.Exists(cheminTarifDef))
                {
                    // Reading the default resets the company code from Constante.societe, as
                    // getInfosSociete does, and points cheminTarifGAE2 at that company's standard
                    // path; neither value is written to the registry, and nomSocieteTarif keeps
                    // its old value.
                    resultat = this.cryptoTarifs.DecryptFile(cheminTarifDef);
                    if (Constante.societe == "EE")
                    {
                        this.codeSocieteTarif = "E";
                    }
                    else
                    {
                        this.codeSocieteTarif = "M";
                    }

                    this.cheminTarifGAE2 = Constante.communAppDataPath + "DATA\\" + this.codeSocieteTarif + "\\Tarif.xml";
                }
            }

            // Returns null when neither file is found, so callers must handle a missing price
            // list.
            return resultat;
        }
    }

    /// <summary>
    /// Article.
    /// </summary>
    internal class Article
    {
        /// <summary>
        /// Code de l'article.
        /// </summary>
        public string code;

        /// <summary>
        /// Tarif de l'article.
        /// </summary>
        public string tarif;

        /// <summary>
        /// Famille de l'article.
        /// </summary>
        public string famille;

        /// <summary>
        /// Longueur de l'article.
        /// </summary>
        public string longueur;

        /// <summary>
        /// Initialise une nouvelle instance article.
        /// </summary>
        /// <param name="_code"> Code de l'article.</param>
        /// <param name="_tarif"> Tarif de l'article.</param>
        /// <param name="_famille"> Famille de l'article.</param>
        /// <param name="_longueur"> Longueur de l'article.</param>
        public Article(string _code, string _tarif, string _famille, string _longueur)
        {
            // A plain holder for one PRMP row: all values stay text, and tarif is the only field
            // changed after construction, by setTarifTube.
            this.code = _code;
            this.tarif = _tarif;
            this.famille = _famille;
            this.longueur = _longueur;
        }
    }
}
