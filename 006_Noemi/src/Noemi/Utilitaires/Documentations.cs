/*
 * Builds the path of a product's PDF notice under the Notices folder of Constante.CheminBase and
 * passes it to ToolBox.openFile. Each public method fixes one product name and goes through
 * ouvrireDoc. The class keeps no state, so the methods can be called in any order.
 */
namespace Noemi.Utilitaires
{
    /// <summary>
    /// Opens the technical notices (PDF) shipped in the company's base folder, under
    /// Notices\NT_&lt;product&gt;.pdf, with the system's PDF viewer.
    /// </summary>
    public static class Documentations
    {
        /// <summary>
        /// The path is built by plain concatenation, so produit must match the file name exactly;
        /// "Multi" gives CheminBase\Notices\NT_Multi.pdf.
        /// </summary>
        private static void ouvrireDoc(string produit)
        {
            // Nothing checks here that the file exists; a missing notice is left to
            // ToolBox.openFile.
            ToolBox.openFile(Constante.CheminBase + "\\Notices\\NT_" + produit + ".pdf");
        }

        public static void ouvrireDocMulti() { ouvrireDoc("Multi"); }
        public static void ouvrireDocHelicrab() { ouvrireDoc("Helicrab"); }
        public static void ouvrireDocCirculaire() { ouvrireDoc("Circulaire"); }
        public static void ouvrireDocFacadier() { ouvrireDoc("Facadier"); }
        public static void ouvrireDocToecEE() { ouvrireDoc("Toec_EE"); }
        public static void ouvrireDocToecMI() { ouvrireDoc("Toec_MI"); }
        public static void ouvrireDocCrabetai() { ouvrireDoc("Crabetai"); }
        public static void ouvrireDocCrabtour() { ouvrireDoc("Crabtour"); }
        public static void ouvrireDocBelrirel() { ouvrireDoc("Belrirel"); }
        public static void ouvrireDocMillsTour() { ouvrireDoc("MillsTour"); }
        public static void ouvrireDocTourechelle() { ouvrireDoc("Tourechelle"); }
        public static void ouvrireDocTouretai() { ouvrireDoc("Touretai"); }
        public static void ouvrireDocMillsPlato() { ouvrireDoc("MillsPlato"); }
        public static void ouvrireDocTiroir() { ouvrireDoc("Tiroir"); }
        public static void ouvrireDocMillsCoffrage() { ouvrireDoc("MillsCoffrage"); }
        public static void ouvrireDocTalsavikMDS() { ouvrireDoc("TalsavikMDS"); }
        /// <summary>
        /// The file name spells out "Escalier", unlike the method name.
        /// </summary>
        public static void ouvrireDocEscalChantier() { ouvrireDoc("EscalierChantier"); }
        public static void ouvrireDocEscalPublic() { ouvrireDoc("EscalierPublic"); }
        public static void ouvrireDocEscalierChantier10p() { ouvrireDoc("EscalierChantier10p"); }
        public static void ouvrireDocEscalierChantier4pAlu() { ouvrireDoc("EscalierChantier4pAlu"); }
        public static void ouvrireDocPylone() { ouvrireDoc("Pylone"); }

        /// <summary>
        /// The tutorial file has no NT_ prefix, so its path is built here rather than through
        /// ouvrireDoc.
        /// </summary>
        public static void ouvrireTutoMI()
        {
            ToolBox.openFile(Constante.CheminBase + "\\Notices\\Tuto_MI.pdf");
        }
    }
}
