using System;
using System.Configuration;
using System.Diagnostics;
using System.IO;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// Gives the path on this machine of a path the code writes under C:\MerchantExportCH: that folder
    /// becomes appSettings "ExportFolder" (C:\MerchantExportCH when the key is absent) and "\" the
    /// platform's separator. The folder and its "guias" subfolder exist, as the code expects.
    /// </summary>
    public static class clsRutas
    {
        private const string Origen = @"C:\MerchantExportCH";

        public static string Local(string ruta)
        {
            var carpeta = ConfigurationManager.AppSettings["ExportFolder"] ?? Origen;
            Directory.CreateDirectory(Path.Combine(carpeta, "guias"));
            if (ruta.StartsWith(Origen, StringComparison.OrdinalIgnoreCase))
                ruta = carpeta + ruta.Substring(Origen.Length);
            return ruta.Replace('\\', Path.DirectorySeparatorChar);
        }

        /// <summary>
        /// Opens a file, folder or address (through Local) as the desktop does: the shell on Windows,
        /// xdg-open elsewhere, since Mono's shell execute doesn't hand paths and addresses on to it.
        /// </summary>
        public static void Abre(string ruta)
        {
            ruta = Local(ruta);
            if (Path.DirectorySeparatorChar == '\\')
                Process.Start(ruta);
            else
                Process.Start(new ProcessStartInfo("xdg-open", "\"" + ruta + "\"") { UseShellExecute = false });
        }
    }
}
