// Stand-in for the WPF form MerchantBLLWPF.Formas.Reembolsos: WPF doesn't run here, and the
// program only creates an instance of it (MDIParent1) without showing or using it.
namespace MerchantBLLWPF.Formas
{
    public class Reembolsos { }
}
