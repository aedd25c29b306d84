// Stand-in for a raw printer helper (printers are devices that can't be had here): instead of
// sending the job to the spooler, it writes the raw text (ZPL or plain) as one file into the folder
// named by appSettings "PrintSpoolFolder" (default "spool"), with the printer name in the file name.
using System;
using System.IO;
using System.Text;

public static class RAWPOSPrinter
{
    /// <summary>Records one raw job for printerName; true when the job file was written.</summary>
    public static bool SendStringToPrinter(string szPrinterName, string szString)
    {
        try
        {
            File.WriteAllText(Spool.NewJob(szPrinterName) + ".prn", szString ?? "", new UTF8Encoding(false));
            return true;
        }
        catch (Exception)
        {
            return false;
        }
    }
}
