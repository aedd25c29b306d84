using System;
using System.Configuration;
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
    }
}
