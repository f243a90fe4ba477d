/*
 * A checked member that also supplies its drawing data through IDessinPoutrelle. Results come as
 * display strings in groups of value, percentage and color (Med with Mrd, Ved with Vrd, F, Red
 * with Rrd), with PrcMax also given as a double and supports listed in ListAppuis.
 */
using System.Collections.Generic;

namespace ALRERIA.Verification
{
    public interface IVerifPoutrelles : IDessinPoutrelle
    {
        long Id { get; }
        float Longueur { get; }
        float Largeur { get; }
        string Nom { get; }
        bool NdC { get; }
        bool Verif { get; }

        bool CalculValid { get; }

        string StrQ { get; }

        double PrcMax { get; }
        string StrPrcMax { get; }
        string MaxColor { get; }

        string StrMed { get; }
        string StrPrcMrd { get; }
        string MrdColor { get; }

        string StrVed { get; }
        string StrPrcVrd { get; }
        string VrdColor { get; }

        string StrF { get; }
        string StrPrcF { get; }
        string FColor { get; }

        string StrRed { get; }
        string StrPrcRrd { get; }
        string RrdColor { get; }

        List<IAppuiPoutrelleUi> ListAppuis { get; }
    }
}
