namespace Noemi.Export
{
    /// <summary>
    /// Classe définissant le type d'élément
    /// </summary>
    internal class InsertCSV : ElementCSV
    {
        /// <summary>
        /// Defines no columns of its own; each subclass builds its row with initLine in its
        /// constructor.
        /// </summary>
        public InsertCSV() : base()
        {
        }
    }
}
