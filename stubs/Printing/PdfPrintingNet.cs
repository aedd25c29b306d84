// Stand-in for PdfPrintingNet, which isn't served. Printers are devices: Print records the job
// (a copy of the PDF and a .job file with the printer and settings) in the spool folder of
// appSettings "PrintSpoolFolder" (default "spool") instead of printing. The licence arguments are
// taken, no key is made, and the library reports itself unlicensed.
using System;
using System.IO;

namespace PdfPrintingNet
{
    public class PdfPrint
    {
        public enum Status { Ok, FileNotFound, Error }

        public enum ScaleTypes { DefaultOrFit2Printable, NoScaling, NoScale }

        public PdfPrint(string company, string licenseKey) { }

        public bool IsLicensed => false;

        public short Copies { get; set; } = 1;

        public bool IsLandscape { get; set; }

        public ScaleTypes Scale { get; set; }

        public bool IsContentCentered { get; set; }

        public string PrinterName { get; set; } = "";

        public Status Print(string pdfFile)
        {
            if (!File.Exists(pdfFile)) return Status.FileNotFound;
            try
            {
                var nombre = Spool.NewJob(PrinterName);
                File.Copy(pdfFile, nombre + ".pdf");
                File.WriteAllLines(nombre + ".job", new[]
                {
                    "printer=" + PrinterName,
                    "document=" + Path.GetFullPath(pdfFile),
                    "copies=" + Copies,
                    "landscape=" + IsLandscape,
                    "scale=" + Scale,
                    "centered=" + IsContentCentered,
                    "licensed=" + IsLicensed
                });
                return Status.Ok;
            }
            catch (Exception)
            {
                return Status.Error;
            }
        }
    }
}
