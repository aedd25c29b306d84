/*
 * Bare Telerik form; its designer half only sets title, size and theme.
 */
using Telerik.WinControls.UI;

namespace MerchantBLLWinForm
{
    public partial class ConciliacionFacturacion : RadForm
    {
        public ConciliacionFacturacion()
        {
            InitializeComponent();
        }
    }
}
