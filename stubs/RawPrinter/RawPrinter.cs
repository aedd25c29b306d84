// Stand-in for a raw printer helper (printers are devices that can't be had here): instead of
// sending the job to the spooler, it writes the raw text (ZPL or plain) as one file into the folder
// named by appSettings "PrintSpoolFolder" (default "spool"), with the printer name in the file name.
using System;
using System.Configuration;
using System.IO;
using System.Text;
using System.Threading;

public static class RAWPOSPrinter
{
    private static int _jobs;

    /// <summary>Records one raw job for printerName; true when the job file was written.</summary>
    public static bool SendStringToPrinter(string szPrinterName, string szString)
    {
        try
        {
            string folder = ConfigurationManager.AppSettings["PrintSpoolFolder"];
            if (string.IsNullOrEmpty(folder)) folder = "spool";
            Directory.CreateDirectory(folder);
            var printer = new StringBuilder();
            foreach (char c in szPrinterName ?? "") printer.Append(char.IsLetterOrDigit(c) || c == '-' || c == '.' ? c : '_');
            string name = string.Format("{0:yyyyMMdd_HHmmss_fff}_{1}_{2}.prn", DateTime.Now,
                Interlocked.Increment(ref _jobs), printer);
            File.WriteAllText(Path.Combine(folder, name), szString ?? "", new UTF8Encoding(false));
            return true;
        }
        catch (Exception)
        {
            return false;
        }
    }
}
