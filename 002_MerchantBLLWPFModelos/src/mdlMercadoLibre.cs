/*
 * Connects the local order database with Mercado Libre's REST API, and reshapes carriers'
 * shipping-label PDFs for printing. Login reads a bearer token into Token. Every API call
 * afterwards sends that token in its Authorization header, so Login, or setting Token directly,
 * has to come first. Order and shipment data fetched by GetOrder, GetOrder2 and GetShipmentInfo
 * feed ActualizaEstatus and ActualizaEstatus2, which copy status, carrier and tracking into
 * sale_order_header. The message and tracking calls push data back to the marketplace and log each
 * request and reply in pcg_request. The label methods decode a base64 PDF, write a resized copy
 * into the guias folder under sale_order_id, and return that file as base64, or "0" on any
 * failure.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.IO;
using MySqlConnector;
using iTextSharp.text.pdf;
using iTextSharp.text;
using RestSharp;
using System.Net.Http;
using System.Net.Http.Headers;
using ImageMagick;
using System.IO.Compression;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// The only state kept between calls is Token. Every method builds its own RestClient,
    /// HttpClient or clsConexion on each call, and Api is a static value read once from
    /// configuration.
    /// </summary>
    public class mdlMercadoLibre
    {
        /// <summary>
        /// Bearer token used by every API method. It is set by Login, which sets it to "0" when the
        /// lookup fails.
        /// </summary>
        public string Token { get; set; }

        /// <summary>Mercado Libre's API address: appSettings "mdlMercadoLibre.Url", by default its public host.</summary>
        private static readonly string Api = ConfigurationManager.AppSettings["mdlMercadoLibre.Url"] ?? "https://api.mercadolibre.com";

        /// <summary>
        /// Reads the value of the m_configuration row named MLC_ACCESS_TOKEN_CHML, stores it in
        /// Token and returns it. Any failure, including a missing row that makes Rows[0] throw,
        /// sets and returns "0" instead, so a caller sees "0" rather than an exception.
        /// </summary>
        public string Login()
        {
            try
            {
                clsConexion objConn = new clsConexion();
                DataTable dt = objConn.TraeDataTable("SELECT value FROM m_configuration WHERE name = 'MLC_ACCESS_TOKEN_CHML'");
                // Only the first row is read; any other rows with the same name are ignored.
                DataRow dr = dt.Rows[0];
                this.Token = dr["value"].ToString();
            }
            catch (Exception ex)
            {
                // After this, later API calls send "Bearer 0" until Token is set again.
                this.Token = "0";
            }

            return Token;
        }

        /// <summary>
        /// Fetches /orders/{pedido}/shipments and maps the JSON body onto clsPedidoMercadoLibre.
        /// The HTTP status is not checked, so an error body is deserialized like any other. Only an
        /// exception, such as unparsable JSON, yields null.
        /// </summary>
        public clsPedidoMercadoLibre GetOrder(string pedido)
        {
            try
            {
                var client = new RestClient(Api + "/orders/" + pedido + "/shipments");
                var request = new RestRequest(Method.GET);
                request.AddHeader("Authorization", "Bearer " + this.Token);
                IRestResponse response = client.Execute(request);
                var info = Newtonsoft.Json.JsonConvert.DeserializeObject<clsPedidoMercadoLibre>(response.Content);
                return info;
            }
            catch (Exception ex)
            {
                return null;
            }
        }

        /// <summary>
        /// Fetches the order itself, not its shipments, and maps it onto clsPedidoMercadoLibre2,
        /// the type ActualizaEstatus2 takes. Returns null on any exception.
        /// </summary>
        public clsPedidoMercadoLibre2 GetOrder2(string pedido)
        {
            try
            {
                var client = new RestClient(Api + "/orders/" + pedido + "?access_token=" + this.Token + "");
                var request = new RestRequest(Method.GET);
                request.AddHeader("Authorization", "Bearer " + this.Token + "");
                IRestResponse response = client.Execute(request);
                var info = Newtonsoft.Json.JsonConvert.DeserializeObject<clsPedidoMercadoLibre2>(response.Content);
                return info;
            }
            catch (Exception ex)
            {
                return null;
            }
        }

        /// <summary>
        /// Fetches /shipments/{id}. The result supplies the mode, tracking_method, status,
        /// substatus, logistic_type and tracking_number that both ActualizaEstatus methods read.
        /// Returns null on any exception.
        /// </summary>
        public clsShipmentMercadoLibre GetShipmentInfo(long id)
        {
            try
            {
                var client = new RestClient(Api + "/shipments/" + id.ToString());
                var request = new RestRequest(Method.GET);
                request.AddHeader("Authorization", "Bearer " + this.Token);
                IRestResponse response = client.Execute(request);
                var info = Newtonsoft.Json.JsonConvert.DeserializeObject<clsShipmentMercadoLibre>(response.Content);
                return info;
            }
            catch (Exception ex)
            {
                return null;
            }
        }

        /// <summary>
        /// Syncs shipping status, substatus and order type from a marketplace order and shipment
        /// into the local header. The local row is looked up and updated by the order's shipment
        /// (shipping_id_number). Returns the affected row count, or 0 on any failure.
        /// </summary>
        public int ActualizaEstatus(clsPedidoMercadoLibre pedido, clsShipmentMercadoLibre shipment)
        {
            // Stays 0 unless an UPDATE runs, so 0 covers both "no row changed" and every failure
            // the empty catch swallows.
            int iReturn = 0;
            try
            {
                clsConexion objConn = new clsConexion();

                string paqueteria = string.Empty;
                string estatus = string.Empty;
                int sale_order_type_id = 0;

                // The SELECT only locates the header and reads its tracking_number. That column
                // falls back to the first shipping_label_info row for the sale order, then to '',
                // so an order with no tracking in either table reads as empty. The inner joins
                // mean a header whose customer, user, type, payment, status or carrier row is
                // missing is not found at all.
                DataTable dt = objConn.TraeDataTable("select `soh`.`sale_order_id`                                          AS `sale_order_id`,\r\n       `soh`.`customer_id`                                            AS `customer_id`,\r\n       `c`.`customer_name`                                            AS `customer_name`,\r\n       `c`.`customer_phone`                                           AS `customer_phone`,\r\n       `c`.`customer_address1`                                        AS `customer_address1`,\r\n       `c`.`customer_address2`                                        AS `customer_address2`,\r\n       `c`.`customer_address3`                                        AS `customer_address3`,\r\n       `c`.`customer_taxid`                                           AS `customer_taxid`,\r\n       `c`.`grouptype`                                                AS `grouptype`,\r\n       `soh`.`user_id`                                                AS `user_id`,\r\n       `u`.`user_name`                                                AS `user_name`,\r\n       `soh`.`sale_order_type_id`                                     AS `sale_order_type_id`,\r\n       `sot`.`order_sale_name`                                        AS `sale_order_type_name`,\r\n       `soh`.`payment_id`                                             AS `payment_id`,\r\n       `sopl`.`payment_name`                                          AS `payment_name`,\r\n       `soh`.`sale_order_status_id`                                   AS `sale_order_status_id`,\r\n       `sos`.`status_name`                                            AS `status_name`,\r\n       `soh`.`carrier_id`                                             AS `carrier_id`,\r\n       `cc`.`carrier_name`                                            AS `carrier_name`,\r\n       `soh`.`date_add`                                               AS `date_add`,\r\n       `soh`.`shipping_recipient`                                     AS `shipping_recipient`,\r\n       `soh`.`shipping_address1`                                      AS `shipping_address1`,\r\n       `soh`.`shipping_address2`                                      AS `shipping_address2`,\r\n       `soh`.`shipping_city`                                          AS `shipping_city`,\r\n       `soh`.`shipping_zipcode`                                       AS `shipping_zipcode`,\r\n       `soh`.`shipping_phone`                                         AS `shipping_phone`,\r\n       `soh`.`shipping_cost`                                          AS `shipping_cost`,\r\n       `soh`.`comments`                                               AS `comments`,\r\n       `soh`.`linio_order_number`                                     AS `linio_order_number`,\r\n       `soh`.`ml_order_number`                                        AS `ml_order_number`,\r\n       `soh`.`reference_order_number`                                 AS `reference_order_number`,\r\n       `soh`.`shipment_provider`                                      AS `shipment_provider`,\r\n       `soh`.`shipping_status`                                        AS `shipping_status`,\r\n       `soh`.`shipping_substatus`                                     AS `shipping_substatus`,\r\n       ifnull(`soh`.`tracking_number`, IFNULL((select tracking_number from shipping_label_info where sale_order_id = `soh`.`sale_order_id` limit 1),'') ) AS `tracking_number`\r\nfrom `merchantu`.`sale_order_header` `soh`\r\n   join `merchantu`.`customer` `c` on `soh`.`customer_id` = `c`.`customer_id`\r\n   join `merchantu`.`user` `u` on `soh`.`user_id` = `u`.`user_id`\r\n   join `merchantu`.`sale_order_type` `sot` on `soh`.`sale_order_type_id` = `sot`.`sale_order_type_id`\r\n   join `merchantu`.`sale_order_payment_list` `sopl` on `soh`.`payment_id` = `sopl`.`payment_id`\r\n   join `merchantu`.`sale_order_status` `sos` on `soh`.`sale_order_status_id` = `sos`.`sale_order_status_id`\r\n        join `merchantu`.`carrier` `cc` on `soh`.`carrier_id` = `cc`.`carrier_id` WHERE soh.shipping_id_number=@shipping_id_number",
                    new MySqlParameter[] { new MySqlParameter("@shipping_id_number", pedido.shipping.id.ToString()) }, CommandType.Text);

                // With no matching header, Rows[0] throws. The catch swallows it and the method
                // returns 0 without touching the database.
                DataRow dr = dt.Rows[0];

                // Carrier value: "custom" for custom-mode shipments, otherwise the shipment's
                // tracking_method.
                paqueteria = shipment.mode == "custom" ? "custom" : shipment.tracking_method;
                // Status precedence: a cancelled order always wins. Otherwise the shipment status
                // is used when it is non-empty and longer than two characters, and the order
                // status is used in every other case. For example, order "paid" with shipment
                // "shipped" stores "shipped", and order "paid" with shipment status "" stores
                // "paid".
                if (pedido.status == "cancelled")
                    estatus = "cancelled";
                else
                {
                    if (string.IsNullOrEmpty(shipment.status))
                        estatus = pedido.status;
                    else
                    {
                        estatus = shipment.status.Length > 2 ? shipment.status : pedido.status;
                    }
                }

                // Only logistic_type "fulfillment" maps to 3; every other value, null included,
                // maps to 1.
                sale_order_type_id = shipment.logistic_type == "fulfillment" ? 3 : 1;

                // Provider and tracking number are written only while the row has no tracking
                // number from either source. Once one exists, the second UPDATE keeps provider and
                // tracking_number and refreshes only status, substatus and type.
                if (dr["tracking_number"].ToString().Length == 0)
                {
                    // shipping_id_number is set and matched with the same value, so here it only
                    // locates the rows and never changes. Every header sharing that shipment id is
                    // updated, so the count returned can exceed 1.
                    iReturn = objConn.EjecutaConsulta("UPDATE sale_order_header SET shipment_provider = @shipment_provider, shipping_status=@shipping_status, tracking_number=@tracking_number, shipping_id_number=@shipping_id_number, shipping_substatus=@shipping_substatus, sale_order_type_id=@sale_order_type_id WHERE shipping_id_number=@shipping_id_number",
                        new MySqlParameter("@shipment_provider", paqueteria),
                        new MySqlParameter("@shipping_status", estatus),
                        new MySqlParameter("@tracking_number", shipment.tracking_number),
                        new MySqlParameter("@shipping_id_number", pedido.shipping.id.ToString()),
                        new MySqlParameter("@shipping_substatus", shipment.substatus),
                        new MySqlParameter("@sale_order_type_id", sale_order_type_id));
                }
                else
                {
                    iReturn = objConn.EjecutaConsulta("UPDATE sale_order_header SET shipping_status=@shipping_status,  shipping_id_number=@shipping_id_number, shipping_substatus=@shipping_substatus, sale_order_type_id=@sale_order_type_id WHERE shipping_id_number=@shipping_id_number",
                        new MySqlParameter("@shipping_status", estatus),
                        new MySqlParameter("@shipping_id_number", pedido.shipping.id.ToString()),
                        new MySqlParameter("@shipping_substatus", shipment.substatus),
                        new MySqlParameter("@sale_order_type_id", sale_order_type_id));
                }


            }
            catch (Exception ex)
            {
            }

            return iReturn;
        }

        /// <summary>
        /// Same sync as ActualizaEstatus, but for the order form returned by GetOrder2. The header
        /// is found and updated by reference_order_number equal to pedido.id, and
        /// shipping_id_number is overwritten with the order's shipping id. This links a header that
        /// had no shipment id yet. Returns the affected row count, or 0 on any failure.
        /// </summary>
        public int ActualizaEstatus2(clsPedidoMercadoLibre2 pedido, clsShipmentMercadoLibre shipment)
        {
            int iReturn = 0;
            try
            {
                clsConexion objConn = new clsConexion();

                string paqueteria = string.Empty;
                string estatus = string.Empty;
                int sale_order_type_id = 0;

                // Unlike the other lookup, tracking_number here has no '' fallback and can come
                // back as DBNull. DBNull.ToString() is an empty string, so the length check below
                // treats it the same as ''.
                DataTable dt = objConn.TraeDataTable("select `soh`.`sale_order_id`                                          AS `sale_order_id`,\r\n       `soh`.`customer_id`                                            AS `customer_id`,\r\n       `c`.`customer_name`                                            AS `customer_name`,\r\n       `c`.`customer_phone`                                           AS `customer_phone`,\r\n       `c`.`customer_address1`                                        AS `customer_address1`,\r\n       `c`.`customer_address2`                                        AS `customer_address2`,\r\n       `c`.`customer_address3`                                        AS `customer_address3`,\r\n       `c`.`customer_taxid`                                           AS `customer_taxid`,\r\n       `c`.`grouptype`                                                AS `grouptype`,\r\n       `soh`.`user_id`                                                AS `user_id`,\r\n       `u`.`user_name`                                                AS `user_name`,\r\n       `soh`.`sale_order_type_id`                                     AS `sale_order_type_id`,\r\n       `sot`.`order_sale_name`                                        AS `sale_order_type_name`,\r\n       `soh`.`payment_id`                                             AS `payment_id`,\r\n       `sopl`.`payment_name`                                          AS `payment_name`,\r\n       `soh`.`sale_order_status_id`                                   AS `sale_order_status_id`,\r\n       `sos`.`status_name`                                            AS `status_name`,\r\n       `soh`.`carrier_id`                                             AS `carrier_id`,\r\n       `cc`.`carrier_name`                                            AS `carrier_name`,\r\n       `soh`.`date_add`                                               AS `date_add`,\r\n       `soh`.`shipping_recipient`                                     AS `shipping_recipient`,\r\n       `soh`.`shipping_address1`                                      AS `shipping_address1`,\r\n       `soh`.`shipping_address2`                                      AS `shipping_address2`,\r\n       `soh`.`shipping_city`                                          AS `shipping_city`,\r\n       `soh`.`shipping_zipcode`                                       AS `shipping_zipcode`,\r\n       `soh`.`shipping_phone`                                         AS `shipping_phone`,\r\n       `soh`.`shipping_cost`                                          AS `shipping_cost`,\r\n       `soh`.`comments`                                               AS `comments`,\r\n       `soh`.`linio_order_number`                                     AS `linio_order_number`,\r\n       `soh`.`ml_order_number`                                        AS `ml_order_number`,\r\n       `soh`.`reference_order_number`                                 AS `reference_order_number`,\r\n       `soh`.`shipment_provider`                                      AS `shipment_provider`,\r\n       `soh`.`shipping_status`                                        AS `shipping_status`,\r\n       `soh`.`shipping_substatus`                                     AS `shipping_substatus`,\r\n       ifnull(`soh`.`tracking_number`, (select `merchantu`.`shipping_label_info`.`tracking_number`\r\n                                                from `merchantu`.`shipping_label_info`\r\n                                                where `merchantu`.`shipping_label_info`.`sale_order_id` = `soh`.`sale_order_id`\r\n                                                limit 1) ) AS `tracking_number`\r\nfrom `merchantu`.`sale_order_header` `soh`\r\n   join `merchantu`.`customer` `c` on `soh`.`customer_id` = `c`.`customer_id`\r\n   join `merchantu`.`user` `u` on `soh`.`user_id` = `u`.`user_id`\r\n   join `merchantu`.`sale_order_type` `sot` on `soh`.`sale_order_type_id` = `sot`.`sale_order_type_id`\r\n   join `merchantu`.`sale_order_payment_list` `sopl` on `soh`.`payment_id` = `sopl`.`payment_id`\r\n   join `merchantu`.`sale_order_status` `sos` on `soh`.`sale_order_status_id` = `sos`.`sale_order_status_id`\r\n        join `merchantu`.`carrier` `cc` on `soh`.`carrier_id` = `cc`.`carrier_id` WHERE soh.reference_order_number=@reference_order_number",
                    new MySqlParameter[] { new MySqlParameter("@reference_order_number", pedido.id.ToString()) }, CommandType.Text);

                // A reference number with no matching header throws here, and the method returns
                // 0.
                DataRow dr = dt.Rows[0];

                paqueteria = shipment.mode == "custom" ? "custom" : shipment.tracking_method;
                if (pedido.status == "cancelled")
                    estatus = "cancelled";
                else
                {
                    // shipment.status is read with no null check, so a shipment without a status
                    // throws and the method returns 0 with nothing updated. A status of two
                    // characters or fewer falls back to the order status.
                    estatus = shipment.status.Length > 2 ? shipment.status : pedido.status;
                }

                sale_order_type_id = shipment.logistic_type == "fulfillment" ? 3 : 1;

                // Same rule as ActualizaEstatus: provider and tracking number are filled only
                // while none is stored.
                if (dr["tracking_number"].ToString().Length == 0)
                {
                    // Matching on reference_order_number lets this UPDATE set shipping_id_number
                    // for the first time. ActualizaEstatus needs that value to find the row later.
                    iReturn = objConn.EjecutaConsulta("UPDATE sale_order_header SET shipment_provider = @shipment_provider, shipping_status=@shipping_status, tracking_number=@tracking_number, shipping_id_number=@shipping_id_number, shipping_substatus=@shipping_substatus, sale_order_type_id=@sale_order_type_id WHERE reference_order_number=@reference_order_number",
                        new MySqlParameter("@shipment_provider", paqueteria),
                        new MySqlParameter("@shipping_status", estatus),
                        new MySqlParameter("@tracking_number", shipment.tracking_number),
                        new MySqlParameter("@shipping_id_number", pedido.shipping.id),
                        new MySqlParameter("@shipping_substatus", shipment.substatus),
                        new MySqlParameter("@sale_order_type_id", sale_order_type_id),
                        new MySqlParameter("@reference_order_number", pedido.id.ToString()));
                }
                else
                {
                    iReturn = objConn.EjecutaConsulta("UPDATE sale_order_header SET shipping_status=@shipping_status,  shipping_id_number=@shipping_id_number, shipping_substatus=@shipping_substatus, sale_order_type_id=@sale_order_type_id WHERE reference_order_number=@reference_order_number",
                        new MySqlParameter("@shipping_status", estatus),
                        new MySqlParameter("@shipping_id_number", pedido.shipping.id),
                        new MySqlParameter("@shipping_substatus", shipment.substatus),
                        new MySqlParameter("@sale_order_type_id", sale_order_type_id),
                        new MySqlParameter("@reference_order_number", pedido.id.ToString()));
                }


            }
            catch (Exception ex)
            {
            }

            return iReturn;
        }

        /// <summary>
        /// Redraws every page of the base64 PDF onto a 10×15 cm sheet (about 283.5×425.2 pt) at 80%
        /// scale, with the page's lower-left corner at (50, -300) pt. The bottom 300 pt of each
        /// scaled page therefore fall below the sheet and are cut off. Writes the result to the
        /// guias file named by sale_order_id and returns it as base64, or "0" on any failure.
        /// </summary>
        public string ManipulatePdfFalabella(string origenBase64, string sale_order_id)
        {
            try
            {
                // FileMode.Create below truncates any file already at this path, so the latest
                // label built for a sale order replaces earlier ones.
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                // Invalid base64 or input that is not a PDF throws here, and the method returns
                // "0" before any file is created.
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));
                Rectangle size = reader.GetPageSizeWithRotation(1);
                float height = size.Height;
                float width = size.Width;

                // CmAUnits converts to PDF points: 10 cm becomes 283.46 pt and 15 cm becomes
                // 425.20 pt.
                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(15));

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                // Makes iText add each image in the order given instead of holding one back when
                // it does not fit. Each sheet here receives exactly one page image.
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;
                // iText numbers reader pages from 1, hence the inclusive 1..n range. Each source
                // page gets its own new sheet.
                for (int i = 1; i <= n; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    // Wraps the imported page as an image so it can be scaled and placed freely.
                    // It stays vector content and is not rasterized.
                    Image instance = Image.GetInstance(importedPage);
                    instance.ScalePercent(80);
                    // Coordinates are points from the sheet's lower-left corner. A negative y
                    // pushes the image below the bottom edge, so only its upper part shows.
                    instance.SetAbsolutePosition(50, -300);
                    doc.Add(instance);
                }

                // Close finishes the PDF and closes the FileStream. This has to happen before the
                // file is read back on the next line.
                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// Same flow as ManipulatePdfFalabella on a 10×15 cm sheet, but at 75% scale with the page
        /// placed at (10, -20) pt.
        /// </summary>
        public string ManipulatePdfBlueMeli(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));
                Rectangle size = reader.GetPageSizeWithRotation(1);
                float height = size.Height;
                float width = size.Width;

                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(15));

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;
                for (int i = 1; i <= n; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);
                    instance.ScalePercent(75);
                    // Worked example: a 612×792 pt source becomes 459×594 pt and spans y from -20
                    // to 574. That rises about 149 pt past the 425.2 pt top, and its width runs
                    // about 185.5 pt past the right edge.
                    instance.SetAbsolutePosition(10, -20);
                    doc.Add(instance);
                }

                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// Draws each page unscaled at (20, 80) pt on a 10×15 cm sheet and never reads the source
        /// page size. Any part of a page beyond 263.5 pt wide or 345.2 pt tall falls outside the
        /// sheet.
        /// </summary>
        public string ManipulatePdfWMBluexpress(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));

                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(15));

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;
                for (int i = 1; i <= n; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);
                    instance.ScalePercent(100);
                    instance.SetAbsolutePosition(20, 80);
                    doc.Add(instance);
                }

                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// Same placement as ManipulatePdfWMBluexpress: full size at (20, 80) pt on a 10×15 cm
        /// sheet. The two are separate copies, so a change to one leaves the other as it is.
        /// </summary>
        public string ManipulatePdfWMStarken(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));

                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(15));

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;
                for (int i = 1; i <= n; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);
                    instance.ScalePercent(100);
                    instance.SetAbsolutePosition(20, 80);
                    doc.Add(instance);
                }

                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// 70% scale at (0, 20) pt on a 10×15 cm sheet. A 612×792 pt source shrinks to 428.4×554.4
        /// pt, so its top reaches 574.4 pt, above the 425.2 pt sheet top, and everything right of
        /// 283.5 pt is clipped.
        /// </summary>
        public string ManipulatePdfWMBlueRipley(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));

                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(15));

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;
                for (int i = 1; i <= n; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);
                    instance.ScalePercent(70);
                    instance.SetAbsolutePosition(0, 20);
                    doc.Add(instance);
                }

                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// 90% scale at (40, -50) pt on a 10×15 cm sheet. The lowest 50 pt of each scaled page, and
        /// whatever lies more than 243.5 pt from its left edge, fall off the sheet.
        /// </summary>
        public string ManipulatePdfWMBlueParis(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));

                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(15));

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;
                for (int i = 1; i <= n; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);
                    instance.ScalePercent(90);
                    instance.SetAbsolutePosition(40, -50);
                    doc.Add(instance);
                }

                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// Unlike the carrier-specific variants, this sizes the sheet from the first source page:
        /// 7/8 of its width and height, then rotated. For example, 612×792 pt gives 535.5×693 pt,
        /// rotated to 693×535.5 pt. Each page is drawn at 87% from the lower-left corner, giving
        /// 532.4×689 pt for that example. That fits the 693 pt width but rises 153.5 pt past the
        /// 535.5 pt top.
        /// </summary>
        public string ManipulatePdf(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));
                // GetPageSizeWithRotation reports the page as displayed, so a page with a
                // 90-degree /Rotate entry has its width and height swapped. Only page 1 decides
                // the sheet size for all pages.
                Rectangle size = reader.GetPageSizeWithRotation(1);
                float height = size.Height;
                float width = size.Width;

                Rectangle newSize = new Rectangle(size.Width / 8 * 7, size.Height / 8 * 7);
                float newHeight = newSize.Height;
                float newWidth = newSize.Width;

                float percent1 = newHeight / height;
                float percent2 = newWidth / width;

                // Rotate() swaps width and height, so a portrait source yields a landscape sheet.
                Document doc = new Document(newSize.Rotate(), 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;
                for (int i = 1; i <= n; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);
                    instance.ScalePercent(87);
                    instance.SetAbsolutePosition(0, 0);
                    doc.Add(instance);
                }

                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// Picks one of two placements for all pages from the first page's width. is4x6 is true
        /// when that width exceeds CmAUnits(11), about 311.8 pt. A 612 pt wide page takes 75% at
        /// (0, -100); a 288 pt wide page takes 98% at (10, 100). The sheet is 10×20 cm, about
        /// 283.5×566.9 pt.
        /// </summary>
        public string ManipulatePdfRedPack(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));
                // GetPageSize ignores the page's /Rotate entry, unlike the call in ManipulatePdf,
                // so a rotated page is judged by its unrotated width.
                Rectangle size = reader.GetPageSize(1);
                float height = size.Height;
                float width = size.Width;

                bool is4x6 = size.Width > CmAUnits(11) ? true : false;

                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(20));
                float newHeight = newSize.Height;
                float newWidth = newSize.Width;

                float percent1 = newHeight / height;
                float percent2 = newWidth / width;

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;
                for (int i = 1; i <= n; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);

                    // The branch chosen from page 1 applies to every page, even when later pages
                    // differ in size.
                    if (is4x6)
                    {
                        instance.ScalePercent(75);
                        instance.SetAbsolutePosition(0, -100);
                    }
                    else
                    {
                        instance.ScalePercent(98);
                        instance.SetAbsolutePosition(10, 100);
                    }

                    doc.Add(instance);
                }

                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// Rasterizes the PDF with Magick.NET instead of redrawing it with iText. Pages are read at
        /// 300 DPI in monochrome, each one is cropped, and the set is written back as a multi-page
        /// PDF in the guias folder. Returns that file as base64, or "0" on any failure.
        /// </summary>
        public string ManipulatePdfPaqueteExpress(string origenBase64, string sale_order_id)
        {
            try
            {
                MagickImageCollection images = new MagickImageCollection();
                // Density 300 matches CmADPI, which assumes 2550 px across 21.59 cm. Reading at
                // another density would make the crop sizes below cover a different physical area.
                images.Read(Convert.FromBase64String(origenBase64), new MagickReadSettings { Density = new Density(300), UseMonochrome = true, Compression = CompressionMethod.NoCompression });

                for (int i = 0; i < images.Count; i++)
                {
                    // Every page keeps 2550 px of width (21.59 cm). All pages but the last keep
                    // 1594 px of height (13.5 cm), and the last keeps 1889 px (16 cm). A
                    // single-page input counts as the last page.
                    images[i].Crop((uint)CmADPI(21.59), i < images.Count - 1 ? (uint)CmADPI(13.5) : (uint)CmADPI(16));
                    // ResetPage clears the page offset that the crop leaves on the image, so the
                    // written PDF pages are not shifted by it.
                    images[i].ResetPage();
                }

                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                // The using block closes the stream before ReadAllBytes reopens the same file.
                using (FileStream output = new FileStream(dest, FileMode.Create))
                {
                    images.Write(output, MagickFormat.Pdf);
                }
                return Convert.ToBase64String(File.ReadAllBytes(dest));

            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// Converts centimetres to PDF points at 72 per inch and 2.54 cm per inch: 10 cm gives
        /// 283.46, 11 cm 311.81, 15 cm 425.20 and 20 cm 566.93.
        /// </summary>
        private float CmAUnits(float cm)
        {
            return cm / 2.54F * 72;
        }

        /// <summary>
        /// Downloads the label for one shipment twice, as PDF and as ZPL, and saves both in the
        /// guias folder under sale_order_id. Returns the PDF as base64, or "0" if the PDF request
        /// fails or anything throws. The ZPL reply is stored under a .zip name.
        /// </summary>
        public string GetLabelPDF(long shipmentId, string sale_order_id)
        {
            try
            {
                var savePath = clsRutas.Local(@"C:\MerchantExportCH\guias");
                var filename_pdf = sale_order_id + ".pdf";
                var filename_zpl = sale_order_id + ".zip";

                // Creates the folder on first use. The ManipulatePdf methods pass paths under the
                // same guias prefix to clsRutas.Local but do not create the folder themselves.
                if (!Directory.Exists(savePath))
                    Directory.CreateDirectory(savePath);

                var client = new RestClient(Api + "/shipment_labels?shipment_ids=" + shipmentId.ToString() + "&savePdf=Y");
                // Same endpoint, asking for response_type=zpl instead of savePdf=Y.
                var clientZPL = new RestClient(Api + "/shipment_labels?shipment_ids=" + shipmentId.ToString() + "&response_type=zpl");

                var request = new RestRequest(Method.GET);
                var requestZPL = new RestRequest(Method.GET);

                request.AddHeader("Authorization", "Bearer " + this.Token);
                requestZPL.AddHeader("Authorization", "Bearer " + this.Token);

                // Both requests run before either file is written. A refused PDF request returns
                // "0" with nothing written; a refused ZPL request leaves its file unwritten.
                IRestResponse response = client.Execute(request);
                IRestResponse responseZPL = clientZPL.Execute(requestZPL);
                if (!response.IsSuccessful)
                    return "0";

                // The PDF body is saved exactly as received, without any resizing.
                File.WriteAllBytes(Path.Combine(savePath, filename_pdf), response.RawBytes);
                if (responseZPL.IsSuccessful)
                    File.WriteAllBytes(Path.Combine(savePath, filename_zpl), responseZPL.RawBytes);

                // Returns the downloaded bytes, not the file read back from disk.
                return Convert.ToBase64String(response.RawBytes);
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// Copies pages 1 to n−1 only, so the last source page is never drawn; with a one-page
        /// input the loop adds nothing. Each page goes at 90% to (-30, -200) pt on a 10×20 cm
        /// sheet, cutting 30 pt off the left and 200 pt off the bottom of the scaled page.
        /// </summary>
        public string ManipulatePdfDHL(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));
                Rectangle size = reader.GetPageSize(1);
                float height = size.Height;
                float width = size.Width;

                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(20));
                float newHeight = newSize.Height;
                float newWidth = newSize.Width;

                float percent1 = newHeight / height;
                float percent2 = newWidth / width;

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;

                // Using n - 1 as the upper bound skips the final page.
                for (int i = 1; i <= n - 1; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);

                    instance.ScalePercent(90);
                    instance.SetAbsolutePosition(-30, -200);

                    doc.Add(instance);
                }

                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// As in ManipulatePdfDHL, the final source page is skipped. The rest go at 98% to (-20,
        /// -235) pt on a 10×15 cm sheet, trimming 20 pt from the left and 235 pt from the bottom of
        /// each scaled page.
        /// </summary>
        public string ManipulatePdfMEL(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));
                Rectangle size = reader.GetPageSize(1);
                float height = size.Height;
                float width = size.Width;

                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(15));
                float newHeight = newSize.Height;
                float newWidth = newSize.Width;

                float percent1 = newHeight / height;
                float percent2 = newWidth / width;

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;

                for (int i = 1; i <= n - 1; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);

                    instance.ScalePercent(98);
                    instance.SetAbsolutePosition(-20, -235);

                    doc.Add(instance);
                }

                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// Draws every page at 85% to (-30, -200) pt on a 10×20 cm sheet. Unlike ManipulatePdfDHL,
        /// it keeps the last page.
        /// </summary>
        public string ManipulatePdfEstafeta(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));
                Rectangle size = reader.GetPageSize(1);
                float height = size.Height;
                float width = size.Width;

                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(20));
                float newHeight = newSize.Height;
                float newWidth = newSize.Width;

                float percent1 = newHeight / height;
                float percent2 = newWidth / width;

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;

                for (int i = 1; i <= n; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);

                    instance.ScalePercent(85);
                    instance.SetAbsolutePosition(-30, -200);

                    doc.Add(instance);
                }

                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// Posts a message with option OTHER to pack pedido; its HTML text holds two links, the
        /// second ending in pedido. Logs the sent body and the raw reply before parsing the reply
        /// into clsRespuestaMensajeMercadoLibre. A reply that fails to parse is therefore still
        /// recorded. Returns null on any exception.
        /// </summary>
        public clsRespuestaMensajeMercadoLibre EnviaMensaje(string pedido, string sale_order_id)
        {
            try
            {
                var clientMsg = new RestClient(Api + "/messages/action_guide/packs/" + pedido + "/option");
                var requestMsg = new RestRequest(Method.POST);
                requestMsg.AddHeader("Authorization", "Bearer " + this.Token);

                string link1 = "https://tienda.example/content/9-problemas-con-tu-compra";
                string link2 = "https://quieromifactura.mx/PROD/pages/?WEBID1=TME1_" + pedido;
                // pedido and both links go into the HTML unescaped, exactly as given.
                string textoMensaje = "Si tienes problemas o dudas con tu compra, ingresa:<br/><a href=\"" + link1 + "\">" + link1 + "</a><br/>Para facturar haz click en la siguiente liga:<br/><a href=\"" + link2 + "\">" + link2 + "</a>";

                // An anonymous object: AddJsonBody serializes it for the request and it is
                // serialized again for the log, so the logged text shows the same fields that were
                // sent.
                var json = new { option_id = "OTHER", text = textoMensaje };
                requestMsg.AddJsonBody(json);
                IRestResponse response = clientMsg.Execute(requestMsg);
                clsConexion objConn = new clsConexion();
                // date_created here comes from the database clock through NOW(), while the
                // tracking methods pass the local DateTime.Now.
                objConn.EjecutaConsulta("INSERT INTO pcg_request (request_str, response_str, purchase_order_id, sale_order_id, date_created, source) VALUES (@request_str, @response_str, @purchase_order_id, @sale_order_id, NOW(), @source)",
                    new MySqlParameter("@request_str", Newtonsoft.Json.JsonConvert.SerializeObject(json)),
                    new MySqlParameter("@response_str", response.Content),
                    new MySqlParameter("@purchase_order_id", pedido),
                    new MySqlParameter("@sale_order_id", sale_order_id),
                    new MySqlParameter("@source", "Mensaje ML"));

                var result = Newtonsoft.Json.JsonConvert.DeserializeObject<clsRespuestaMensajeMercadoLibre>(response.Content);

                return result;
            }
            catch (Exception ex)
            {
                return null;
            }
        }

        /// <summary>
        /// Looks up the buyer in m_meliorder by reference_order_number, then marks the shipment as
        /// shipped with a tracking number via PUT /marketplace/shipments/{shipping_id_number}. The
        /// success path and each catch insert a pcg_request row with source "ML". The method
        /// returns the reply body or the exception message.
        /// </summary>
        public string MeliUpdOrderTracking(int sale_order_id, string reference_order_number, string shipping_id_number, string tracking_number, string carrier)
        {
            string response, buyer_id;
            string request_str = string.Empty;

            clsConexion objConn = new clsConexion();

            try
            {
                DataTable dt = objConn.TraeDataTable("SELECT buyer_id FROM m_meliorder WHERE meli_oid = @meli_oid",
                    new MySqlParameter[] { new MySqlParameter("@meli_oid", reference_order_number) }, CommandType.Text);
                // With no order row, Rows[0] throws; the catch then logs an empty request_str with
                // the exception message.
                buyer_id = dt.Rows[0]["buyer_id"].ToString();

                using (var httpClient = new HttpClient())
                {
                    using (var request = new HttpRequestMessage(new HttpMethod("PUT"), Api + "/marketplace/shipments/" + shipping_id_number))
                    {
                        request.Headers.TryAddWithoutValidation("Authorization", "Bearer " + this.Token);
                        request.Headers.TryAddWithoutValidation("Accept", "application/json");

                        // The JSON is built by concatenation. The tracking number is carrier
                        // immediately followed by tracking_number, so carrier "ABC" with "123"
                        // sends "ABC123". buyer_id goes in unquoted, so it must be numeric for the
                        // body to be valid JSON.
                        request_str = "{\"speed\": 240,\"status\":\"shipped\",\"tracking_number\": \"" + carrier + tracking_number + "\",\"receiver_id\": " + buyer_id + "}";

                        request.Content = new StringContent(request_str);
                        request.Content.Headers.ContentType = MediaTypeHeaderValue.Parse("application/json");

                        // .Result blocks the calling thread until the reply arrives. A non-success
                        // status does not throw, so its body is logged and returned just like a
                        // success.
                        var httpResponse = httpClient.SendAsync(request).Result;
                        response = httpResponse.Content.ReadAsStringAsync().Result;

                        objConn.EjecutaConsulta("INSERT INTO pcg_request (request_str, response_str, purchase_order_id, sale_order_id, date_created, source) VALUES (@request_str, @response_str, @purchase_order_id, @sale_order_id, @date_created, @source)",
                            new MySqlParameter("@request_str", request_str),
                            new MySqlParameter("@response_str", response),
                            new MySqlParameter("@purchase_order_id", reference_order_number),
                            new MySqlParameter("@sale_order_id", sale_order_id),
                            new MySqlParameter("@date_created", DateTime.Now),
                            new MySqlParameter("@source", "ML"));
                    }
                }
            }

            catch (System.Net.WebException webEx)
            {
                // A WebException is handled like any other exception: its message is returned and
                // logged together with whatever request_str was built before the failure.
                response = webEx.Message;

                objConn.EjecutaConsulta("INSERT INTO pcg_request (request_str, response_str, purchase_order_id, sale_order_id, date_created, source) VALUES (@request_str, @response_str, @purchase_order_id, @sale_order_id, @date_created, @source)",
                    new MySqlParameter("@request_str", request_str),
                    new MySqlParameter("@response_str", webEx.Message),
                    new MySqlParameter("@purchase_order_id", reference_order_number),
                    new MySqlParameter("@sale_order_id", sale_order_id),
                    new MySqlParameter("@date_created", DateTime.Now),
                    new MySqlParameter("@source", "ML"));
            }
            catch (Exception ex)
            {
                response = ex.Message;

                objConn.EjecutaConsulta("INSERT INTO pcg_request (request_str, response_str, purchase_order_id, sale_order_id, date_created, source) VALUES (@request_str, @response_str, @purchase_order_id, @sale_order_id, @date_created, @source)",
                    new MySqlParameter("@request_str", request_str),
                    new MySqlParameter("@response_str", ex.Message),
                    new MySqlParameter("@purchase_order_id", reference_order_number),
                    new MySqlParameter("@sale_order_id", sale_order_id),
                    new MySqlParameter("@date_created", DateTime.Now),
                    new MySqlParameter("@source", "ML"));
            }


            return response;
        }

        /// <summary>
        /// Sends two PUTs to /shipments/{shipping_id_number}. The first carries the tracking number
        /// with a carrier tracking link appended; the second carries speed 144 and status shipped.
        /// Each reply is logged to pcg_request. The returned string is the second reply's body, or
        /// the message of the exception that stopped the sequence.
        /// </summary>
        public string MeliUpdOrderTrackingNew(int sale_order_id, string reference_order_number, string shipping_id_number, string tracking_number, string carrier)
        {
            string response, buyer_id;
            string request_str = string.Empty;

            clsConexion objConn = new clsConexion();

            try
            {
                DataTable dt = objConn.TraeDataTable("SELECT buyer_id FROM m_meliorder WHERE meli_oid = @meli_oid",
                    new MySqlParameter[] { new MySqlParameter("@meli_oid", reference_order_number) }, CommandType.Text);
                buyer_id = dt.Rows[0]["buyer_id"].ToString();

                using (var httpClient = new HttpClient())
                {
                    string URLlink = "";
                    // carrier is compared upper-cased, so any letter case of a listed name
                    // matches. Any unlisted name gets the same link as the second branch. A null
                    // carrier throws here, and the catch logs an empty request_str.
                    if (carrier.ToString().ToUpper() == "BLUEXPRESS")
                    {
                        URLlink = "https://www.blue.cl/seguimiento";
                    }else if (carrier.ToString().ToUpper() == "WSP")
                    {
                        URLlink = "http://www.wspexpress.cl";
                    }else if (carrier.ToString().ToUpper() == "FALABELLA")
                    {
                        URLlink = "https://www.falabella.com/falabella-cl/mi-cuenta/buscar-orden";
                    }
                    else if (carrier.ToString().ToUpper() == "CHILEXPRESS" )
                    {
                        URLlink = "https://www.chilexpress.cl/";
                    }
                    else if (carrier.ToString().ToUpper() == "STARKEN")
                    {
                        URLlink = "https://starken.cl/seguimiento";
                    }
                    else if (carrier.ToString().ToUpper() == "99MINUTOS")
                    {
                        URLlink = "https://tracking.99minutos.com/";
                    }else
                    {
                        URLlink = "http://www.wspexpress.cl";
                    }

                    using (var request = new HttpRequestMessage(new HttpMethod("PUT"), Api + "/shipments/" + shipping_id_number))
                    {
                        
                        request.Headers.TryAddWithoutValidation("Authorization", "Bearer " + Token);
                        request.Headers.TryAddWithoutValidation("Content-Type", "application/json");
                        request.Headers.TryAddWithoutValidation("Accept", "application/json");

                        // The sent tracking_number becomes, for example, "123 - consulta en "
                        // followed by the link. Here receiver_id is sent as a quoted string,
                        // unlike the bare number in MeliUpdOrderTracking.
                        request_str = "{\"tracking_number\":\"" + tracking_number + " - consulta en "+ URLlink +"\",\"receiver_id\":\"" + buyer_id + "\"}";

                        request.Content = new StringContent(request_str);
                        request.Content.Headers.ContentType = MediaTypeHeaderValue.Parse("application/json");

                        // The first reply's status is not checked, so the second PUT goes out even
                        // when the first was refused.
                        var httpResponse = httpClient.SendAsync(request).Result;
                        response = httpResponse.Content.ReadAsStringAsync().Result;

                        objConn.EjecutaConsulta("INSERT INTO pcg_request (request_str, response_str, purchase_order_id, sale_order_id, date_created, source) VALUES (@request_str, @response_str, @purchase_order_id, @sale_order_id, @date_created, @source)",
                            new MySqlParameter("@request_str", request_str),
                            new MySqlParameter("@response_str", response),
                            new MySqlParameter("@purchase_order_id", reference_order_number),
                            new MySqlParameter("@sale_order_id", sale_order_id),
                            new MySqlParameter("@date_created", DateTime.Now),
                            new MySqlParameter("@source", "ML"));
                    }
                }
                // A new HttpClient and request carry the status change. response is overwritten
                // with this reply, so the first reply survives only in its log row.
                using (var httpClient = new HttpClient())
                {
                    using (var request = new HttpRequestMessage(new HttpMethod("PUT"), Api + "/shipments/" + shipping_id_number))
                    {
                        request.Headers.TryAddWithoutValidation("Authorization", "Bearer " + Token);
                        request.Headers.TryAddWithoutValidation("Content-Type", "application/json");
                        request.Headers.TryAddWithoutValidation("Accept", "application/json");
                        // Fixed values; tracking_number is not repeated in this body.
                        int speed = 144;
                        string status = "shipped";
                        request_str = "{\"speed\":" + speed + ",\"status\":\"" + status + "\",\"receiver_id\":\"" + buyer_id + "\"}";

                        request.Content = new StringContent(request_str);
                        request.Content.Headers.ContentType = MediaTypeHeaderValue.Parse("application/json");

                        var httpResponse = httpClient.SendAsync(request).Result;
                        response = httpResponse.Content.ReadAsStringAsync().Result;

                        objConn.EjecutaConsulta("INSERT INTO pcg_request (request_str, response_str, purchase_order_id, sale_order_id, date_created, source) VALUES (@request_str, @response_str, @purchase_order_id, @sale_order_id, @date_created, @source)",
                            new MySqlParameter("@request_str", request_str),
                            new MySqlParameter("@response_str", response),
                            new MySqlParameter("@purchase_order_id", reference_order_number),
                            new MySqlParameter("@sale_order_id", sale_order_id),
                            new MySqlParameter("@date_created", DateTime.Now),
                            new MySqlParameter("@source", "ML"));
                    }
                }
                
            }

            catch (System.Net.WebException webEx)
            {
                // request_str holds the body of whichever PUT was being built when the failure
                // happened, or is empty if the failure came first, so the log row shows which step
                // failed.
                response = webEx.Message;

                objConn.EjecutaConsulta("INSERT INTO pcg_request (request_str, response_str, purchase_order_id, sale_order_id, date_created, source) VALUES (@request_str, @response_str, @purchase_order_id, @sale_order_id, @date_created, @source)",
                    new MySqlParameter("@request_str", request_str),
                    new MySqlParameter("@response_str", webEx.Message),
                    new MySqlParameter("@purchase_order_id", reference_order_number),
                    new MySqlParameter("@sale_order_id", sale_order_id),
                    new MySqlParameter("@date_created", DateTime.Now),
                    new MySqlParameter("@source", "ML"));
            }
            catch (Exception ex)
            {
                response = ex.Message;

                objConn.EjecutaConsulta("INSERT INTO pcg_request (request_str, response_str, purchase_order_id, sale_order_id, date_created, source) VALUES (@request_str, @response_str, @purchase_order_id, @sale_order_id, @date_created, @source)",
                    new MySqlParameter("@request_str", request_str),
                    new MySqlParameter("@response_str", ex.Message),
                    new MySqlParameter("@purchase_order_id", reference_order_number),
                    new MySqlParameter("@sale_order_id", sale_order_id),
                    new MySqlParameter("@date_created", DateTime.Now),
                    new MySqlParameter("@source", "ML"));
            }


            return response;
        }

        /// <summary>
        /// POSTs to /shipments/{shipping_id_number}/split a body with one shipment holding one
        /// order, reference_order_number, and uses reason as both reason and description. Returns
        /// the raw reply body or the exception text, and logs nothing.
        /// </summary>
        public string MeliSplitOrder(int sale_order_id, string reference_order_number, string shipping_id_number, string reason)
        {
            string response;

            try
            {
                var client = new RestClient(Api + "/shipments/" + shipping_id_number + "/split");
                var request = new RestRequest(Method.POST);
                request.AddHeader("Authorization", "Bearer " + this.Token);

                request.AddJsonBody(new clsEnvioSplitMercadoLibre {
                    shipments = new List<ShipmentSPlitMercadoLibre>(new ShipmentSPlitMercadoLibre[] { new ShipmentSPlitMercadoLibre { reason = reason, description = reason, orders = new List<OrderSplitMercadoLibre>(new OrderSplitMercadoLibre[] { new OrderSplitMercadoLibre { id = reference_order_number } }) } })
                });

                IRestResponse ire = client.Execute(request);

                // A refused split still returns its error body here, since the status code is not
                // checked.
                response = ire.Content;
            }
            catch (System.Net.WebException webEx)
            {
                response = webEx.Message;
            }
            catch (Exception ex)
            {
                response = ex.Message;
            }

            return response;
        }

        /// <summary>
        /// Same 10×20 cm sheet and 85% scale as ManipulatePdfEstafeta, but placed at (30, 100) pt.
        /// The page therefore sits 100 pt above the bottom edge instead of dropping 200 pt below
        /// it.
        /// </summary>
        public string ManipulatePdfEstafeta2(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));
                Rectangle size = reader.GetPageSize(1);
                float height = size.Height;
                float width = size.Width;

                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(20));
                float newHeight = newSize.Height;
                float newWidth = newSize.Width;

                float percent1 = newHeight / height;
                float percent2 = newWidth / width;

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;

                for (int i = 1; i <= n; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);

                    instance.ScalePercent(85);
                    // The positive offsets leave a 30 pt strip empty on the left and a 100 pt
                    // strip empty at the bottom of the sheet.
                    instance.SetAbsolutePosition(30, 100);
                    

                    doc.Add(instance);
                }
                
                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// Converts centimetres to pixels at 300 DPI by scaling against 2550 px per 21.59 cm: 13.5
        /// gives 1594, 16 gives 1889 and 21.59 gives 2550. The cast truncates rather than rounds,
        /// so 1594.49 becomes 1594.
        /// </summary>
        private int CmADPI(double cm)
        {
            return (int)(cm / 21.59 * 2550);
        }

        /// <summary>
        /// Draws full-size pages at (0, -300) pt on a 10×20 cm sheet, so the lowest 300 pt of each
        /// page fall below the sheet. From a 612×792 pt source, the top 492 pt show, and only the
        /// left 283.5 pt of the width fit.
        /// </summary>
        public string ManipulatePdfIENVIOS(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));
                Rectangle size = reader.GetPageSize(1);
                float height = size.Height;
                float width = size.Width;

                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(20));
                float newHeight = newSize.Height;
                float newWidth = newSize.Width;

                float percent1 = newHeight / height;
                float percent2 = newWidth / width;

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;

                for (int i = 1; i <= n; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);

                    instance.ScalePercent(100);
                    instance.SetAbsolutePosition(0, -300);

                    doc.Add(instance);
                }

                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }

        /// <summary>
        /// Turns each page image a quarter turn and places it unscaled at (0, 50) pt on a 10×20 cm
        /// sheet. The source page size is read but not used to fit the page to the sheet.
        /// </summary>
        public string ManipulatePdf99Min(string origenBase64, string sale_order_id)
        {
            try
            {
                string dest = clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf");
                PdfReader reader = new PdfReader(new MemoryStream(Convert.FromBase64String(origenBase64)));
                Rectangle size = reader.GetPageSize(1);
                float height = size.Height;
                float width = size.Width;

                Rectangle newSize = new Rectangle(CmAUnits(10), CmAUnits(20));
                float newHeight = newSize.Height;
                float newWidth = newSize.Width;

                float percent1 = newHeight / height;
                float percent2 = newWidth / width;

                Document doc = new Document(newSize, 0, 0, 0, 0);
                PdfWriter writer = PdfWriter.GetInstance(doc, new FileStream(dest, FileMode.Create));
                writer.StrictImageSequence = true;
                doc.Open();

                int n = reader.NumberOfPages;

                for (int i = 1; i <= n; i++)
                {
                    doc.NewPage();
                    PdfImportedPage importedPage = writer.GetImportedPage(reader, i);
                    Image instance = Image.GetInstance(importedPage);

                    instance.RotationDegrees = 90;
                    instance.SetAbsolutePosition(0, +50);
                    doc.Add(instance);
                }

                doc.Close();

                return Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(@"C:\MerchantExportCH\guias\" + sale_order_id + ".pdf")));
            }
            catch (Exception ex)
            {
                return "0";
            }
        }
    }
}
