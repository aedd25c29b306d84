// Part of the printing stand-in: where each recorded print job goes.
using System;
using System.Configuration;
using System.IO;
using System.Text;
using System.Threading;

internal static class Spool
{
    private static int jobs;

    /// <summary>
    /// Path, without extension, of a new job file in the folder of appSettings "PrintSpoolFolder"
    /// (default "spool"): time, job number and printer name.
    /// </summary>
    internal static string NewJob(string printer)
    {
        var folder = ConfigurationManager.AppSettings["PrintSpoolFolder"];
        if (string.IsNullOrEmpty(folder)) folder = "spool";
        Directory.CreateDirectory(folder);
        var name = new StringBuilder();
        foreach (char c in printer ?? "") name.Append(char.IsLetterOrDigit(c) || c == '-' || c == '.' ? c : '_');
        return Path.Combine(folder, string.Format("{0:yyyyMMdd_HHmmss_fff}_{1}_{2}", DateTime.Now, Interlocked.Increment(ref jobs), name));
    }
}
