using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using MySqlConnector;
using ZXing;
using ZXing.Common;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// Label files: merging, ZPL files and the rewrites that stamp order data on a label.
    /// </summary>
    public class clsPDF
    {
        /// <summary>
        /// Stamps the order's data on every page of a label (SO, SKU, seller SKU, quantity and, when given, the
        /// channel's order number; a kit's "+"-joined components and quantities as they come), leaves it in
        /// guias\&lt;sale_order_id&gt;.pdf and returns it as base64; "0" when the label is no PDF.
        /// </summary>
        public string Base64Converter(string origenBase64, string sale_order_id, string product_id, string seller_sku, string quantity, string carrier_name, string customer_id, string reference_order_number)
        {
            var lineas = new List<string> { "SO: " + sale_order_id, "SKU: " + product_id, seller_sku, "QTY: " + quantity };
            if (!string.IsNullOrEmpty(reference_order_number)) lineas.Add("REF: " + reference_order_number);
            return Estampa(origenBase64, sale_order_id, (cb, pagina) =>
            {
                cb.BeginText();
                cb.SetFontAndSize(BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.CP1252, false), 7);
                for (int i = 0; i < lineas.Count; i++)
                    cb.ShowTextAligned(Element.ALIGN_LEFT, lineas[i], pagina.Left + 8, pagina.Bottom + 8 + 8 * (lineas.Count - 1 - i), 0);
                cb.EndText();
            });
        }

        /// <summary>
        /// The ZPL label of origenBase64 (base64 of the ZPL text) with the order's data printed before the end (^XZ)
        /// of each label: the ZPL text itself, ready for the raw printer.
        /// </summary>
        public string Base64ConverterZPL(string origenBase64, string sale_order_id, string product_id, string seller_sku, string quantity, string carrier_name, string customer_id, string reference_order_number)
        {
            var zpl = Encoding.UTF8.GetString(Convert.FromBase64String(origenBase64));
            var datos = "^FO30,1100^A0N,28,28^FDSO: " + sale_order_id + "^FS^FO30,1135^A0N,28,28^FDSKU: " + product_id +
                        "^FS^FO30,1170^A0N,28,28^FD" + seller_sku + "^FS^FO30,1205^A0N,28,28^FDQTY: " + quantity + "^FS";
            return zpl.Replace("^XZ", datos + "^XZ");
        }

        /// <summary>
        /// An editable label (a PDF form, as Estafeta sends them) with its fields flattened into the page, so the
        /// stamps and layouts keep what was filled in; base64.
        /// </summary>
        public string ConviertePDFEditable(string origenBase64)
        {
            var reader = new PdfReader(Convert.FromBase64String(origenBase64));
            using (var ms = new MemoryStream())
            {
                var stamper = new PdfStamper(reader, ms) { FormFlattening = true };
                stamper.Close();
                return Convert.ToBase64String(ms.ToArray());
            }
        }

        /// <summary>
        /// Reads the barcodes of a label (its Code 128 images) and records each tracking number read for the order
        /// in shipping_label_info, with the user who printed it, once; returns the label unchanged.
        /// </summary>
        public string LeeCodigoBarrasDePDF(string origenBase64, string sale_order_id, int user_id)
        {
            var reader = new PdfReader(Convert.FromBase64String(origenBase64));
            var lector = new MultiFormatReader();
            var formato = new Dictionary<DecodeHintType, object> { { DecodeHintType.POSSIBLE_FORMATS, new List<BarcodeFormat> { BarcodeFormat.CODE_128 } }, { DecodeHintType.TRY_HARDER, true } };
            for (int p = 1; p <= reader.NumberOfPages; p++)
            {
                var xobjetos = reader.GetPageN(p).GetAsDict(PdfName.Resources)?.GetAsDict(PdfName.Xobject);
                if (xobjetos == null) continue;
                foreach (PdfName nombre in xobjetos.Keys)
                {
                    var imagen = PdfReader.GetPdfObject(xobjetos.Get(nombre)) as PrStream;
                    if (imagen == null || !PdfName.Image.Equals(imagen.Get(PdfName.Subtype)) || !PdfName.Devicegray.Equals(imagen.Get(PdfName.Colorspace))
                        || imagen.GetAsNumber(PdfName.Bitspercomponent)?.IntValue != 8)
                        continue;
                    var fuente = new RGBLuminanceSource(PdfReader.GetStreamBytes(imagen), imagen.GetAsNumber(PdfName.Width).IntValue,
                        imagen.GetAsNumber(PdfName.Height).IntValue, RGBLuminanceSource.BitmapFormat.Gray8);
                    var leido = lector.decode(new BinaryBitmap(new GlobalHistogramBinarizer(fuente)), formato);
                    if (leido == null) continue;
                    var parametros = new[] { new MySqlParameter("@sale_order_id", sale_order_id), new MySqlParameter("@tracking_number", leido.Text), new MySqlParameter("@user_id", user_id) };
                    new clsConexion().EjecutaConsulta("INSERT INTO shipping_label_info (sale_order_id, tracking_number, user_id, date_created) SELECT @sale_order_id, @tracking_number, @user_id, NOW() FROM DUAL " +
                        "WHERE NOT EXISTS (SELECT 1 FROM shipping_label_info WHERE sale_order_id = @sale_order_id AND tracking_number = @tracking_number)", parametros);
                }
            }
            return origenBase64;
        }

        /// <summary>
        /// Adds the product's image to every page of a label: the Code 128 barcode of its seller SKU with the quantity
        /// beside it. Leaves the label in guias\&lt;sale_order_id&gt;.pdf and returns it as base64, or "0".
        /// </summary>
        public string AgregaImagen(string origenBase64, string sale_order_id, string product_id, string seller_sku, string quantity, string carrier_name, string customer_id)
        {
            return Estampa(origenBase64, sale_order_id, (cb, pagina) =>
            {
                var codigo = new Barcode128 { Code = seller_sku, BarHeight = 24 };
                var imagen = codigo.CreateImageWithBarcode(cb, null, null);
                imagen.SetAbsolutePosition(pagina.Right - imagen.Width - 8, pagina.Bottom + 8);
                cb.AddImage(imagen);
                cb.BeginText();
                cb.SetFontAndSize(BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.CP1252, false), 9);
                cb.ShowTextAligned(Element.ALIGN_RIGHT, "x" + quantity + " (" + product_id + ")", pagina.Right - 8, pagina.Bottom + 12 + imagen.Height, 0);
                cb.EndText();
            });
        }

        /// <summary>Draws on every page of the label and leaves it in guias\&lt;sale_order_id&gt;.pdf; base64, or "0".</summary>
        private static string Estampa(string origenBase64, string sale_order_id, Action<PdfContentByte, Rectangle> dibuja)
        {
            try
            {
                var reader = new PdfReader(Convert.FromBase64String(origenBase64));
                using (var ms = new MemoryStream())
                {
                    var stamper = new PdfStamper(reader, ms);
                    for (int i = 1; i <= reader.NumberOfPages; i++)
                        dibuja(stamper.GetOverContent(i), reader.GetPageSizeWithRotation(i));
                    stamper.Close();
                    File.WriteAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf"), ms.ToArray());
                    return Convert.ToBase64String(ms.ToArray());
                }
            }
            catch (Exception)
            {
                return "0";
            }
        }

        /// <summary>
        /// The layout of a carrier's label for a label printer: each page, keeping its proportions, as large as fits
        /// a page of anchoCm x altoCm, at its top. Leaves it in guias\&lt;sale_order_id&gt;.pdf; base64, or "0".
        /// </summary>
        internal static string AjustaAEtiqueta(string origenBase64, string sale_order_id, float anchoCm, float altoCm)
        {
            try
            {
                var dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                var reader = new PdfReader(Convert.FromBase64String(origenBase64));
                var etiqueta = new Rectangle(anchoCm / 2.54F * 72, altoCm / 2.54F * 72);
                var doc = new Document(etiqueta, 0, 0, 0, 0);
                using (var fs = new FileStream(dest, FileMode.Create))
                {
                    var writer = PdfWriter.GetInstance(doc, fs);
                    writer.StrictImageSequence = true;
                    doc.Open();
                    for (int i = 1; i <= reader.NumberOfPages; i++)
                    {
                        doc.NewPage();
                        var pagina = Image.GetInstance(writer.GetImportedPage(reader, i));
                        var escala = Math.Min(etiqueta.Width / pagina.Width, etiqueta.Height / pagina.Height);
                        pagina.ScalePercent(escala * 100);
                        pagina.SetAbsolutePosition(0, etiqueta.Height - pagina.Height * escala);
                        doc.Add(pagina);
                    }
                    doc.Close();
                }
                return Convert.ToBase64String(File.ReadAllBytes(dest));
            }
            catch (Exception)
            {
                return "0";
            }
        }

        /// <summary>Writes every page of the base64 PDFs, in order, to one file at destino.</summary>
        public void CreateMergedPDF(string destino, string[] pdfsBase64, string carrier_name)
        {
            using (var fs = new FileStream(destino, FileMode.Create))
            {
                var doc = new Document();
                var copy = new PdfCopy(doc, fs);
                doc.Open();
                foreach (var b64 in pdfsBase64)
                {
                    var reader = new PdfReader(Convert.FromBase64String(b64));
                    for (int i = 1; i <= reader.NumberOfPages; i++)
                        copy.AddPage(copy.GetImportedPage(reader, i));
                }
                doc.Close();
            }
        }

        /// <summary>Writes the ZPL text to ruta; true when the file is there.</summary>
        public bool CreateFileZPL(string zpl, string ruta)
        {
            try
            {
                Directory.CreateDirectory(Path.GetDirectoryName(ruta));
                File.WriteAllText(ruta, zpl);
                return File.Exists(ruta);
            }
            catch (Exception)
            {
                return false;
            }
        }

        public string ManipulatePdfFalabella(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdfFalabella(origenBase64, sale_order_id);
    }
}
