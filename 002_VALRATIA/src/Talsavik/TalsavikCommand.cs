using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using ALRERIA;

namespace VALRATIA.Talsavik
{
    /// <summary>
    /// Shows the stair tower's settings (FM_Elib); the settings the user validates stay with the
    /// application for the next opening.
    /// </summary>
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    public class TalsavikCommand : IExternalCommand
    {
        protected virtual bool Mini => false;

        public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
        {
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        private Result InternalExecute(ExternalCommandData commandData, ref string message, ElementSet elements)
        {
            Elib elib = Application.thisApp.GetElib(Mini);
            bool? ok = Application.thisApp.ShowElib(elib);
            return ok == true ? Result.Succeeded : Result.Cancelled;
        }
    }

    /// <summary>The same settings for the mini stair tower.</summary>
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    public class TalsavikMiniCommand : TalsavikCommand
    {
        protected override bool Mini => true;
    }
}
