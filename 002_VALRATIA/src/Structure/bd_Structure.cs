using System.Collections.Generic;

namespace VALRATIA.Structure
{
    /// <summary>
	/// Description of bd_Structure.
	/// </summary>
	public class bd_Structure
    {
        /// <summary>
        /// str : ListParamStructure
        /// </summary>
        public Dictionary<string, PointsStr> DicoPointsStr;

        /// <summary>
        /// Starts empty. S_BibStructure fills it with one entry per family name in Structure.csv.
        /// </summary>
        public bd_Structure()
        {
            DicoPointsStr = new Dictionary<string, PointsStr>();
        }
    }
}
