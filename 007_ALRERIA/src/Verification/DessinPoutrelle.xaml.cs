namespace ALRERIA.Verification
{
    public partial class DessinPoutrelle
    {
    }
}
