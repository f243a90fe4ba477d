/*
 * Builds a LAYOUT object for the OBJECTS section. An AcDbPlotSettings part describes an A4 plot
 * with fixed printer and plot-style names. It is followed by an AcDbLayout part carrying the
 * layout name, onglet under code 71 and IDEspPapier under code 330. The portrait flag decides the
 * order of the paper sizes in codes 44/45 and the value of code 73.
 */
using System.Collections.Generic;
using Noemi.Utilitaires;

namespace Noemi.DXF
{
    public class Layout : Element
    {
        public Layout(string Nom, bool portrait, int onglet, string IDEspPapier)
        {
            dataAcceptanceList.AddRange(new int[] { 2, 4, 44, 45, 46, 47, 142, 143, 70, 72, 74, 7, 76, 77, 1,330});
            AddData(new Data(0, "LAYOUT"));
            AddData(new Data(5, ToolBox.getCode5()));
            AddData(new Data(100, "AcDbPlotSettings"));
            AddData(1, "");
            AddData(2, "Default Windows System Printer.pc3");
            AddData(4, "A4");
            // Portrait stores 44=210, 45=297; portrait=false swaps them to 44=297, 45=210.
            if (portrait)
            {
                AddData(44, 210.0);
                AddData(45, 297.0);
            }
            else
            {
                AddData(44, 297.0);
                AddData(45, 210.0);
            }
                
            AddData(46, 6.825);
            AddData(47, 6.825);
            AddData(142, 1.0);
            AddData(143, .1);
            AddData(70, 676);
            AddData(72, 1.0);
            // Code 73 is 0 for portrait and 1 for landscape.
            if (portrait)
            {
                AddData(new Data(73, 0));
            }
            else
            {
                AddData(new Data(73, 1));
            }
            AddData(74, 1);
            AddData(7, "monochrome.ctb");
            AddData(76, 0);
            AddData(77, 2);

            // Values from here belong to the AcDbLayout subclass, so codes 1 and 76 appear again
            // under this marker.
            AddData(new Data(100, "AcDbLayout"));
            AddData(1, Nom);
            AddData(new Data(71, onglet));
            AddData(new Data(11, 12.00));
            AddData(new Data(21, 9.0));

            AddData(new Data(15, 19));
            AddData(new Data(25, 27.7));

            AddData(new Data(16, 1.0));
            AddData(new Data(26, 0));

            AddData(new Data(76, 0));

            AddData(330, IDEspPapier);
        }
    }
}
