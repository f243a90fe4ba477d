/*
 * Keeps the options last chosen for the FonctionK insertion and starts that insertion. insererElem
 * stores the options in the public fields, passes them as strings to a new InsertFonctionKObject
 * on the shared insertion handler, and raises the external event so that Revit runs the insertion
 * later in its API context. Because the fields are stored, the FonctionK command can repeat the
 * insertion with the same options.
 */
using Autodesk.Revit.UI;
using System;

namespace VALRATIA.Bibliotheque
{
    public class FonctionK : ALRERIA.Interfaces.Bibliotheque.IFonctionK
    {
        UIApplication application;
        public SCU scu;
        public string optionMoise;
        public bool is25df;
        public bool isOption3metres;
        public bool ise27;

        public FonctionK(UIApplication application, SCU currentSCU)
        {
            this.application = application;
            this.scu = currentSCU;
            this.optionMoise = "GCMDS";
        }
        /// <summary>
        /// Sends Escape to Revit so that any pick still in progress ends before a new one starts.
        /// </summary>
        public void cancelOperation() { KeyboardHelper.SendEscapeKey(application); }
        public void insererElem(string optionMoise, bool IsChecked25df, bool IsCheckedOption3Metres, bool IsCheckede27)
        {
            this.optionMoise = optionMoise;
            is25df = IsChecked25df;
            isOption3metres = IsCheckedOption3Metres;
            ise27 = IsCheckede27;
            try
            {
                Application.thisApp.insertionExternalEventHandler.insertObject = new InsertFonctionKObject(Application.thisApp.insertionExternalEventHandler, this);
                Application.thisApp.insertionExternalEventHandler.insertObject.optionInsert["optionMoise"] = optionMoise;
                // bool.ToString writes True or False, so the handler receives those strings under
                // these three keys.
                Application.thisApp.insertionExternalEventHandler.insertObject.optionInsert["Is25df"] = IsChecked25df.ToString();
                Application.thisApp.insertionExternalEventHandler.insertObject.optionInsert["IsOption3m"] = IsCheckedOption3Metres.ToString();
                Application.thisApp.insertionExternalEventHandler.insertObject.optionInsert["Ise27"] = IsCheckede27.ToString();
                Application.thisApp.insertionExternalEvent.Raise();
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException ex)
            {
                Console.WriteLine("Erreur : " + ex.Message);
            }
            catch (Exception ex)
            {
                System.Windows.MessageBox.Show(ex.Message);
            }
        }


    }
}
