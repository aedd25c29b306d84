// Part of the service stand-in (see Program.cs): the shipping labels that the marketplace stand-ins hand out for
// the shipments they hold, drawn from each shipment's record (carrier, tracking_number, recipient, address, order):
// a PDF page per shipment (10 x 15 cm; FedEx's a letter sheet) with the tracking number as a Code 128 barcode image, or the same as ZPL.
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Text;
using iTextSharp.text;
using iTextSharp.text.pdf;
using Newtonsoft.Json.Linq;
using ZXing;
using ZXing.OneD;

namespace ElreVanServices
{
    public static class Etiqueta
    {
        private static IEnumerable<string> Lineas(JObject envio)
        {
            yield return "Destinatario: " + envio["recipient"];
            yield return (string)envio["address"];
            yield return "Orden: " + envio["order"];
            yield return "Guia: " + envio["tracking_number"];
        }

        /// <summary>One PDF page per shipment.</summary>
        public static byte[] Pdf(IEnumerable<JObject> envios)
        {
            using (var ms = new MemoryStream())
            {
                var doc = new Document(new Rectangle(283.5f, 425.2f), 14, 14, 14, 14);
                PdfWriter.GetInstance(doc, ms).StrictImageSequence = true;
                doc.Open();
                foreach (var envio in envios)
                {
                    // FedEx hands a letter-size sheet out, with the label below its top band.
                    var carta = ((string)envio["carrier"]).ToUpperInvariant().Contains("FEDEX");
                    doc.SetPageSize(carta ? PageSize.Letter : new Rectangle(283.5f, 425.2f));
                    doc.SetMargins(14, 14, carta ? 200 : 14, 14);
                    doc.NewPage();
                    doc.Add(new Paragraph((string)envio["carrier"], FontFactory.GetFont(FontFactory.HELVETICA_BOLD, 18)));
                    foreach (var linea in Lineas(envio))
                        doc.Add(new Paragraph(linea, FontFactory.GetFont(FontFactory.HELVETICA, 10)));
                    var barras = new Code128Writer().encode((string)envio["tracking_number"], BarcodeFormat.CODE_128, 240, 60);
                    var gris = new byte[barras.Width * barras.Height];
                    for (int y = 0; y < barras.Height; y++)
                        for (int x = 0; x < barras.Width; x++)
                            gris[y * barras.Width + x] = (byte)(barras[x, y] ? 0 : 255);
                    var imagen = Image.GetInstance(barras.Width, barras.Height, 1, 8, gris);
                    imagen.SpacingBefore = 12;
                    doc.Add(imagen);
                }
                doc.Close();
                return ms.ToArray();
            }
        }

        /// <summary>One ZPL label (^XA…^XZ) per shipment.</summary>
        public static string Zpl(IEnumerable<JObject> envios)
        {
            var zpl = new StringBuilder();
            foreach (var envio in envios)
            {
                zpl.Append("^XA^CI28^FO30,30^A0N,50,50^FD" + envio["carrier"] + "^FS");
                int y = 100;
                foreach (var linea in Lineas(envio))
                {
                    zpl.Append("^FO30," + y + "^A0N,28,28^FD" + linea + "^FS");
                    y += 40;
                }
                zpl.Append("^FO30," + (y + 20) + "^BCN,120,Y,N,N^FD" + envio["tracking_number"] + "^FS");
                zpl.Append("^FX  END_FOOTER  ^FS^XZ\n");
            }
            return zpl.ToString();
        }

        /// <summary>A zip holding the ZPL as "Etiqueta de envio.txt", as the marketplace hands thermal labels out.</summary>
        public static byte[] ZplZip(IEnumerable<JObject> envios)
        {
            using (var ms = new MemoryStream())
            {
                using (var zip = new ZipArchive(ms, ZipArchiveMode.Create, true))
                using (var w = new StreamWriter(zip.CreateEntry("Etiqueta de envio.txt").Open()))
                    w.Write(Zpl(envios));
                return ms.ToArray();
            }
        }
    }
}
