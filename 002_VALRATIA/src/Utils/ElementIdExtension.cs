namespace VALRATIA.Utils
{
	public static class ElementIdExtension
	{
        /// <summary>
        /// ElementId.IntegerValue obsolete since Revit 2024
        /// </summary>
        /// <param name="elementId"></param>
        /// <returns></returns>
        public static long GetValue(this Autodesk.Revit.DB.ElementId elementId)
        {
            // Returns the 32-bit IntegerValue widened to long.
            return elementId.IntegerValue;
        }
    }
}
