using System;
using System.IO;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// Label files: merging, ZPL files and the rewrites that stamp order data on a label.
    /// </summary>
    public class clsPDF
    {
        public string Base64Converter(string origenBase64, string sale_order_id, string product_id, string seller_sku, string quantity, string carrier_name, string customer_id, string reference_order_number)
        {
            throw new NotImplementedException("Pending: labels");
        }

        public string Base64ConverterZPL(string origenBase64, string sale_order_id, string product_id, string seller_sku, string quantity, string carrier_name, string customer_id, string reference_order_number)
        {
            throw new NotImplementedException("Pending: labels");
        }

        public string ConviertePDFEditable(string origenBase64)
        {
            throw new NotImplementedException("Pending: labels");
        }

        public string LeeCodigoBarrasDePDF(string origenBase64, string sale_order_id, int user_id)
        {
            throw new NotImplementedException("Pending: labels");
        }

        public string AgregaImagen(string origenBase64, string sale_order_id, string product_id, string seller_sku, string quantity, string carrier_name, string customer_id)
        {
            throw new NotImplementedException("Pending: labels");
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
