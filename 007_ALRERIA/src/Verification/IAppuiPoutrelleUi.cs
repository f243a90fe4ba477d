/*
 * A support row for display: an editable name and two read-only rounded values.
 */
namespace ALRERIA.Verification
{

    public interface IAppuiPoutrelleUi
    {
        string NomApp { get; set; }
        double ChargeArrondie { get; }
        double DistAppArrondie { get; }
    }
}
