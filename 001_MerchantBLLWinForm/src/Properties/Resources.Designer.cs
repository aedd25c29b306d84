namespace MerchantBLLWinForm.Properties
{
    /// <summary>The project's resources (Properties/Resources.resx).</summary>
    internal class Resources
    {
        private static System.Resources.ResourceManager resourceMan;

        internal static System.Resources.ResourceManager ResourceManager =>
            resourceMan ?? (resourceMan = new System.Resources.ResourceManager("MerchantBLLWinForm.Properties.Resources", typeof(Resources).Assembly));

        internal static System.IO.UnmanagedMemoryStream SmokeAlarm => ResourceManager.GetStream("SmokeAlarm");
    }
}
