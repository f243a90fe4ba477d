// Stand-in for the GAE2 ERP database (SQL Server): its stored procedures and its function,
// written as C# over the rows of the data file. Each reads the parameters the main program
// passes (@p_Soc_Cod, @p_Ag_Cod, dates as dd/MM/yyyy, ...) and answers with the columns its
// callers read. Quantities come back as numeric with two decimals (the callers cut the last
// three characters, ",00", before parsing). A search with no match answers one row whose date
// is 01/01/1900 and whose Adr_Tout holds the message, as the callers expect.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace GAE2
{
    internal class Procedures
    {
        private readonly Db db;

        public Procedures(Db db) { this.db = db; }

        /// <summary>Rows of a table as name -> value maps (names ignore case).</summary>
        private List<Dictionary<string, object>> Rows(string table)
        {
            Table t = db.Get(table);
            return t.Rows.Select(r =>
            {
                var d = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                for (int i = 0; i < t.Columns.Count; i++) d[t.Columns[i]] = r[i];
                return d;
            }).ToList();
        }

        private static string S(Dictionary<string, object> row, string col)
        {
            return row == null || row[col] == null ? "" : Sql.ToText(row[col]);
        }

        private static string Arg(Dictionary<string, string> a, string name)
        {
            return a.TryGetValue("@" + name, out string v) && v != null ? v.Trim() : "";
        }

        private static DateTime? DateArg(Dictionary<string, string> a, string name)
        {
            string v = Arg(a, name);
            if (v == "") return null;
            try { return Sql.ParseDate(v); }
            catch (FormatException) { throw new SqlError(241, "Conversion failed when converting date and/or time from character string."); }
        }

        private static bool Has(string value, string part)
        {
            return part == "" || (value ?? "").IndexOf(part, StringComparison.OrdinalIgnoreCase) >= 0;
        }

        private static bool Same(string a, string b)
        {
            return string.Equals((a ?? "").Trim(), (b ?? "").Trim(), StringComparison.OrdinalIgnoreCase);
        }

        private static string Day(object d) { return d is DateTime t ? t.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) : ""; }

        private static decimal Qty(object v) { return decimal.Round(v == null ? 0m : Sql.Num(v), 2) + 0.00m; }

        private static Result Make(params string[] columns)
        {
            var r = new Result();
            r.Columns.AddRange(columns);
            return r;
        }

        public Result Call(string name, Dictionary<string, string> a)
        {
            switch (name.ToLowerInvariant())
            {
                case "psu_affaires_recherche": return AffairesRecherche(a);
                case "psu_bp_liste": return BPListe(a);
                case "psu_bp_unitaire": return BPUnitaire(a);
                case "psu_stock_par_agence": return StockParAgence(a);
                case "psu_afisl": return Afisl(a);
            }
            throw new SqlError(2812, "Could not find stored procedure '" + name + "'.");
        }

        /// <summary>dbo.FC_Art_Calcul_Cle(user, language, company, '', article code, ''): the check key of an article code.</summary>
        public object Function(string name, List<object> args)
        {
            if (string.Equals(name, "FC_Art_Calcul_Cle", StringComparison.OrdinalIgnoreCase))
                return args.Count > 4 && args[4] != null ? Cle(Sql.ToText(args[4])) : null;
            throw new SqlError(195, "'" + name + "' is not a recognized built-in function name.");
        }

        /// <summary>
        /// Key digit of an article code (Luhn): from the right, every other digit doubled (digits of
        /// the product added), the key completes the sum to a multiple of ten. "000040" gives "6",
        /// "002540" gives "3", as in the references the program holds.
        /// </summary>
        public static string Cle(string code)
        {
            int sum = 0;
            bool twice = true;
            for (int i = code.Length - 1; i >= 0; i--)
            {
                if (!char.IsDigit(code[i])) continue;
                int d = code[i] - '0';
                if (twice) { d *= 2; if (d > 9) d -= 9; }
                sum += d;
                twice = !twice;
            }
            return ((10 - sum % 10) % 10).ToString(CultureInfo.InvariantCulture);
        }

        // ---- shared joins ----

        private Dictionary<string, object> Ag(object agId)
        {
            return Rows("Ag").FirstOrDefault(g => Sql.Compare(g["Ag_ID"], agId) == 0);
        }

        private string Libelle(Dictionary<string, object> art, string lng)
        {
            var lib = Rows("Lib").FirstOrDefault(l => Same(S(l, "Lib_Cod"), S(art, "Art_Lib_Lib_Cod")) && Same(S(l, "Lng_Cod"), lng == "" ? "FR" : lng));
            return S(lib, "Lib_Lib");
        }

        private static string AdrTout(Dictionary<string, object> af)
        {
            return string.Join(" ", new[] { S(af, "Adr_Ligne_1"), S(af, "Adr_Ligne_2"), S(af, "Adr_Ligne_6") }.Where(x => x != ""));
        }

        /// <summary>Jobs of a company, with their agency row.</summary>
        private IEnumerable<KeyValuePair<Dictionary<string, object>, Dictionary<string, object>>> Affaires(string soc)
        {
            return Rows("Af").Where(af => Same(S(af, "Soc_Cod"), soc))
                .Select(af => new KeyValuePair<Dictionary<string, object>, Dictionary<string, object>>(af, Ag(af["Ag_ID"])));
        }

        /// <summary>Quantities delivered (prep orders dated up to the day) per article for the jobs given.</summary>
        private Dictionary<object, decimal> Livre(IEnumerable<object> afIds, DateTime? jusquAu)
        {
            var ids = afIds.ToList();
            var bps = Rows("BP_Tet").Where(bp => ids.Any(id => Sql.Compare(bp["Af_ID"], id) == 0)
                                             && (jusquAu == null || (bp["BP_Dat_Liv"] is DateTime d && d.Date <= jusquAu.Value.Date)))
                                    .Select(bp => S(bp, "BP_Num")).ToList();
            var total = new Dictionary<object, decimal>();
            foreach (var l in Rows("BP_Lig").Where(l => bps.Any(n => Same(n, S(l, "BP_Num")))))
            {
                object art = l["Art_ID"];
                total.TryGetValue(art, out decimal q);
                total[art] = q + Sql.Num(l["BP_Qte"]);
            }
            return total;
        }

        private Dictionary<string, object> Article(object artId)
        {
            return Rows("Art").FirstOrDefault(x => Sql.Compare(x["Art_ID"], artId) == 0);
        }

        // ---- procedures ----

        /// <summary>Jobs of a company and agency matching the criteria given (empty criteria match all).</summary>
        private Result AffairesRecherche(Dictionary<string, string> a)
        {
            var r = Make("Soc_Cod", "Ag_Cod", "Do_Num", "Af_Num", "Adr_Ligne_1", "Adr_Ligne_2", "Adr_Ligne_3", "Adr_Ligne_4", "Adr_Ligne_5",
                         "Adr_Ligne_6", "Adr_Tout", "Tie_Cod", "Tie_Nom", "Na_Cod", "Na_Lib", "Af_Dat_Cre");
            DateTime? mini = DateArg(a, "p_Af_Dat_Cre_Mini");
            foreach (var kv in Affaires(Arg(a, "p_Soc_Cod")).OrderBy(x => S(x.Key, "Af_Num")))
            {
                var af = kv.Key;
                if (!Same(S(kv.Value, "Ag_Cod"), Arg(a, "p_Ag_Cod"))) continue;
                if (!Has(S(af, "Do_Num"), Arg(a, "p_Do_Num")) || !Has(S(af, "Af_Num"), Arg(a, "p_Af_Num"))) continue;
                if (!Has(AdrTout(af), Arg(a, "p_Adr"))) continue;
                if (Arg(a, "p_Tie_Cod") != "" && !Same(S(af, "Tie_Cod"), Arg(a, "p_Tie_Cod"))) continue;
                if (mini != null && af["Af_Dat_Cre"] is DateTime cre && cre.Date < mini.Value.Date) continue;
                r.Rows.Add(new object[] { S(af, "Soc_Cod"), S(kv.Value, "Ag_Cod"), S(af, "Do_Num"), S(af, "Af_Num"), S(af, "Adr_Ligne_1"), S(af, "Adr_Ligne_2"),
                    "", "", "", S(af, "Adr_Ligne_6"), AdrTout(af), S(af, "Tie_Cod"), S(af, "Tie_Nom"), S(af, "Na_Cod"), S(af, "Na_Lib"), Day(af["Af_Dat_Cre"]) });
            }
            if (r.Rows.Count == 0)
                r.Rows.Add(new object[] { "", "", "", "", "", "", "", "", "", "", "Aucune affaire ne correspond aux critères de recherche.", "", "", "", "", "01/01/1900" });
            return r;
        }

        /// <summary>Prep orders of a company and agency: job, address, client, delivery window, creation date.</summary>
        private Result BPListe(Dictionary<string, string> a)
        {
            var r = Make("BP_Num", "Af_Num", "Af_Adresse", "Tie_Cod", "Tie_Nom", "Na_Cod", "Bp_Dat_Cre", "Bp_Dat_Liv", "Adr_Tout");
            DateTime? livMini = DateArg(a, "p_BP_Dat_Liv_Mini"), livMaxi = DateArg(a, "p_BP_Dat_Liv_Maxi"), creMini = DateArg(a, "p_BP_Dat_Cre_Mini");
            var affaires = Affaires(Arg(a, "p_Soc_Cod")).Where(kv => Same(S(kv.Value, "Ag_Cod"), Arg(a, "p_Ag_Cod"))).ToList();
            foreach (var bp in Rows("BP_Tet").OrderBy(x => S(x, "BP_Num")))
            {
                var af = affaires.Select(kv => kv.Key).FirstOrDefault(x => Sql.Compare(x["Af_ID"], bp["Af_ID"]) == 0);
                if (af == null) continue;
                if (!Has(S(af, "Af_Num"), Arg(a, "p_Af_Num")) || !Has(AdrTout(af), Arg(a, "p_Adresse"))) continue;
                if (Arg(a, "p_Tie_Cod") != "" && !Same(S(af, "Tie_Cod"), Arg(a, "p_Tie_Cod"))) continue;
                if (!Has(S(af, "Tie_Nom"), Arg(a, "p_Tie_Lib"))) continue;
                DateTime liv = (DateTime)bp["BP_Dat_Liv"], cre = (DateTime)bp["BP_Dat_Cre"];
                if ((livMini != null && liv.Date < livMini.Value.Date) || (livMaxi != null && liv.Date > livMaxi.Value.Date)) continue;
                if (creMini != null && cre.Date < creMini.Value.Date) continue;
                r.Rows.Add(new object[] { S(bp, "BP_Num"), S(af, "Af_Num"), S(af, "Adr_Ligne_1") + " " + S(af, "Adr_Ligne_6"), S(af, "Tie_Cod"), S(af, "Tie_Nom"),
                    S(af, "Na_Cod"), Day(cre), Day(liv), AdrTout(af) });
            }
            if (r.Rows.Count == 0)
                r.Rows.Add(new object[] { "", "", "", "", "", "", "01/01/1900", "", "Aucun bon de préparation ne correspond aux critères de recherche." });
            return r;
        }

        /// <summary>Lines of one prep order of the company.</summary>
        private Result BPUnitaire(Dictionary<string, string> a)
        {
            var r = Make("BP_Num", "Art_Cod", "Art_Cle", "Art_Lib", "BP_Qte", "Art_Poids");
            var bp = Rows("BP_Tet").FirstOrDefault(x => Same(S(x, "BP_Num"), Arg(a, "p_BP_Num")));
            var af = bp == null ? null : Rows("Af").FirstOrDefault(x => Sql.Compare(x["Af_ID"], bp["Af_ID"]) == 0);
            if (af == null || !Same(S(af, "Soc_Cod"), Arg(a, "p_Soc_Cod"))) return r;
            foreach (var l in Rows("BP_Lig").Where(l => Same(S(l, "BP_Num"), S(bp, "BP_Num"))))
            {
                var art = Article(l["Art_ID"]);
                r.Rows.Add(new object[] { S(bp, "BP_Num"), S(art, "Art_Cod"), Cle(S(art, "Art_Cod")), Libelle(art, Arg(a, "p_Lng_Cod")), Qty(l["BP_Qte"]), art["Art_Poids"] });
            }
            return r;
        }

        /// <summary>
        /// Stock of one depot for the articles listed (codes separated by commas): rental, sale,
        /// out-of-service and repair quantities of the depot, and the agency's quantity on its
        /// sites (delivered to its jobs up to the stock date).
        /// </summary>
        private Result StockParAgence(Dictionary<string, string> a)
        {
            var r = Make("Art_Cod", "Art_Cle", "Art_Lib", "Mag_L_Stock", "Mag_V_Stock", "Mag_L_HS", "Mag_L_Reparation", "Ag_L_Qte_Chantier");
            var ag = Rows("Ag").FirstOrDefault(g => Same(S(g, "Ag_Cod"), Arg(a, "p_Ag_Cod")) && Same(S(g, "Soc_Cod"), Arg(a, "p_Soc_Cod")));
            var mag = ag == null ? null : Rows("Mag").FirstOrDefault(m => Same(S(m, "Mag_Cod"), Arg(a, "p_Mag_Cod")) && Sql.Compare(m["Ag_ID"], ag["Ag_ID"]) == 0);
            if (mag == null) return r;
            var jobs = Rows("Af").Where(af => Sql.Compare(af["Ag_ID"], ag["Ag_ID"]) == 0).Select(af => af["Af_ID"]);
            var chantier = Livre(jobs, DateArg(a, "p_Date_Stock") ?? DateTime.Today);
            var stock = Rows("Stock_Mag").Where(s => Sql.Compare(s["Mag_ID"], mag["Mag_ID"]) == 0).ToList();
            foreach (string code in Arg(a, "p_Art_Cod").Split(',').Select(c => c.Trim()).Where(c => c != "").Distinct())
            {
                var art = Rows("Art").FirstOrDefault(x => Same(S(x, "Art_Cod"), code));
                if (art == null) continue;
                var s = stock.FirstOrDefault(x => Sql.Compare(x["Art_ID"], art["Art_ID"]) == 0);
                chantier.TryGetValue(art["Art_ID"], out decimal surSite);
                r.Rows.Add(new object[] { S(art, "Art_Cod"), Cle(S(art, "Art_Cod")), Libelle(art, Arg(a, "p_Lng_Cod")),
                    Qty(s?["Mag_L_Stock"]), Qty(s?["Mag_V_Stock"]), Qty(s?["Mag_L_HS"]), Qty(s?["Mag_L_Reparation"]), Qty(surSite) });
            }
            return r;
        }

        /// <summary>
        /// Site balance (AFISL): for one job (or every job of a client) of the company, the
        /// quantities delivered to the site by the prep orders dated up to the day given.
        /// </summary>
        private Result Afisl(Dictionary<string, string> a)
        {
            var r = Make("Soc_Lib", "Af_Num", "Adr_Tout", "Tie_Cod", "Tie_Nom", "Art_Cod", "Art_Cle", "Art_Lib", "Art_Solde", "Art_Poids");
            string soc = Arg(a, "p_Soc_Cod"), num = Arg(a, "p_Af_Num"), tie = Arg(a, "p_Tie_Cod");
            var socRow = Rows("Soc").FirstOrDefault(s => Same(S(s, "Soc_Cod"), soc));
            var jobs = Affaires(soc).Select(kv => kv.Key)
                .Where(af => num != "" ? Same(S(af, "Af_Num"), num) : tie != "" && Same(S(af, "Tie_Cod"), tie))
                .OrderBy(af => S(af, "Af_Num")).ToList();
            if (jobs.Count == 0)
            {
                r.Rows.Add(new object[] { "PAS DE RESULTAT", num, "", tie, "", "", "", "", 0.00m, 0.00m });
                return r;
            }
            DateTime? jour = DateArg(a, "p_A_La_Date_Du");
            foreach (var af in jobs)
            {
                var solde = Livre(new[] { af["Af_ID"] }, jour).Where(kv => kv.Value != 0).ToList();
                if (solde.Count == 0)
                    r.Rows.Add(new object[] { S(socRow, "Soc_Lib"), S(af, "Af_Num"), AdrTout(af), S(af, "Tie_Cod"), S(af, "Tie_Nom"), "", "", "PAS DE SOLDE POUR CETTE AFFAIRE", 0.00m, 0.00m });
                foreach (var kv in solde.OrderBy(kv => S(Article(kv.Key), "Art_Cod")))
                {
                    var art = Article(kv.Key);
                    r.Rows.Add(new object[] { S(socRow, "Soc_Lib"), S(af, "Af_Num"), AdrTout(af), S(af, "Tie_Cod"), S(af, "Tie_Nom"),
                        S(art, "Art_Cod"), Cle(S(art, "Art_Cod")), Libelle(art, Arg(a, "p_Lng_Cod")), Qty(kv.Value), art["Art_Poids"] });
                }
            }
            return r;
        }
    }
}
