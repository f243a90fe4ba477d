using System.Windows;
using System.Windows.Media;

namespace VALRATIA.Utils
{
	public static class VisualUtils
	{
        /// <summary>
        /// Finds the closest match to a given type and name walking up the visual tree.
        /// </summary>
        /// <typeparam name="T">The type of the control to find.</typeparam>
        /// <param name="child">The element to start the search at.</param>
        /// <param name="name">The name of the control to look for or null for any instance of Type T.</param>
        /// <returns></returns>
        public static T FindVisualParent<T>(DependencyObject child, string name = null) where T : DependencyObject
        {
            // walk up the visual tree until its top is reached
            for (var parentObject = VisualTreeHelper.GetParent(child); parentObject != null; parentObject = VisualTreeHelper.GetParent(parentObject))
            {
                // The search starts at the parent, so child itself is never returned.
                var parent = parentObject as T;
                if (parent == null) continue;

                // if a name was provided, check for a match
                if (!string.IsNullOrEmpty(name))
                {
                    // When a name is given, a T that is not a FrameworkElement can never match and
                    // is passed over.
                    var element = parentObject as FrameworkElement;
                    if (element == null || element.Name != name) continue;
                }
                return parent;
            }
            // the top of the visual tree was reached without a match
            return null;
        }
    }
}
