/*
 * Bare Telerik form laid out by its designer half, holding a caller-set User_ID.
 */
using Telerik.WinControls.UI;

namespace MerchantBLLWinForm
{
    public partial class ListadoDevoluciones : RadForm
    {
        public int User_ID { get; set; }
        public ListadoDevoluciones()
        {
            InitializeComponent();
        }
    }
}
