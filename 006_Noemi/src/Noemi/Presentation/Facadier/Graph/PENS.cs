/*
 * Holds static pens shared by the drawing parts, such as the default pen of Niveau, and disposes
 * them through a helper that skips nulls.
 */
using System.Drawing;

namespace Noemi.Presentation.Facadier.Graph
{
	public static class PENS
	{
		public static Pen pMaille;
		public static Pen pPlancher;
		public static Pen pPlancherDepart;
		public static Pen pManeton;

		public static void DisposePens()
		{
			DisposePen(pMaille);
			DisposePen(pPlancher);
			DisposePen(pManeton);
		}

		private static void DisposePen(Pen p)
		{
			if (p != null)
			{
				p.Dispose();
			}
		}
	}
}
