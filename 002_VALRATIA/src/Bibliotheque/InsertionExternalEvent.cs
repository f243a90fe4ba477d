/*
 * Relays a Revit external event to whichever InsertObject is stored in insertObject. It also
 * offers two picking helpers: a free point pick, and a face pick snapped through SnapUtils to one
 * given snap type.
 */
using System.Collections.Generic;
using System.Windows;
using Autodesk.Revit.UI;
using Autodesk.Revit.UI.Selection;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using VALRATIA.Bibliotheque;
using VALRATIA.Snap;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB.Electrical;
using Autodesk.Revit.DB.Mechanical;
using Autodesk.Revit.DB.Plumbing;
using System.Windows.Media.Media3D;
using VALRATIA.Insertion;
using Noemi.Utilitaires.DAO;

namespace VALRATIA.Bibliotheque
{
	[Transaction(TransactionMode.Manual)]
	[Regeneration(RegenerationOption.Manual)]
	public class InsertionExternalEvent : IExternalEventHandler
	{
		
		/// <summary>
		/// Must be assigned before the event is raised, since Execute calls it with no null check.
		/// </summary>
		public InsertObject insertObject ;
	
		public virtual void Execute(UIApplication app)
		{
			insertObject.Execute(app);		

		}


		public XYZ AskForLocation(string msg, UIApplication app)
		{
	
			return app.ActiveUIDocument.Selection.PickPoint(msg);
		}

		public XYZ AskForLocationAccroche(string msg, string type, UIApplication app)
		{
			SnapUtils snapUtils = new SnapUtils(app.ActiveUIDocument.Document);

			ElementVerouillerFilterSelection elementVerouillerFilterSelection = new ElementVerouillerFilterSelection();
			Reference r1 = app.ActiveUIDocument.Selection.PickObject(ObjectType.Face, elementVerouillerFilterSelection, msg);
			List<string> typeSnappes = new List<string> { type };

			return snapUtils.getSnap(r1, ref typeSnappes);
		}



		public virtual string GetName()
		{
			return "FiltreExternalEvent";

		}

	}
}
