-- Tables, views and procedures that the program's SQL uses, named as the SQL spells them.

CREATE TABLE `user` (
  user_id INT AUTO_INCREMENT PRIMARY KEY,
  user_name VARCHAR(100) NOT NULL,
  email VARCHAR(150),
  password VARCHAR(64) NOT NULL,
  warehouse_id INT NOT NULL DEFAULT 1,
  warehouse_changestock INT NOT NULL DEFAULT 0,
  printer1 VARCHAR(150),
  user_fullname VARCHAR(150),
  active TINYINT NOT NULL DEFAULT 1
);

CREATE TABLE pcg_request (
  id INT AUTO_INCREMENT PRIMARY KEY,
  request_str LONGTEXT,
  response_str LONGTEXT,
  purchase_order_id VARCHAR(50),
  sale_order_id VARCHAR(50),
  date_created DATETIME,
  source VARCHAR(100),
  user_id INT
);

CREATE TABLE m_configuration (
  id INT AUTO_INCREMENT PRIMARY KEY,
  name VARCHAR(100) NOT NULL UNIQUE,
  value TEXT
);

CREATE TABLE supplier (
  supplier_id INT AUTO_INCREMENT PRIMARY KEY,
  supplier_name VARCHAR(150) NOT NULL,
  supplier_fiscal_name VARCHAR(150),
  supplier_address1 VARCHAR(255),
  supplier_address2 VARCHAR(255),
  supplier_address3 VARCHAR(255),
  supplier_zipcode VARCHAR(20),
  supplier_phone VARCHAR(50),
  supplier_tax_id VARCHAR(50),
  contact_name VARCHAR(150),
  contact_email VARCHAR(150),
  discount DECIMAL(5,2) NOT NULL DEFAULT 0,
  active TINYINT NOT NULL DEFAULT 1
);

CREATE TABLE customer (
  customer_id INT AUTO_INCREMENT PRIMARY KEY,
  customer_name VARCHAR(150) NOT NULL,
  customer_phone VARCHAR(50), customer_address1 VARCHAR(255), customer_address2 VARCHAR(255), customer_address3 VARCHAR(255),
  customer_taxid VARCHAR(50), grouptype VARCHAR(50)
);

CREATE TABLE channel (
  channel_id INT AUTO_INCREMENT PRIMARY KEY,
  channel_name VARCHAR(100) NOT NULL
);

CREATE TABLE carrier (
  carrier_id INT AUTO_INCREMENT PRIMARY KEY,
  carrier_name VARCHAR(100) NOT NULL,
  active TINYINT NOT NULL DEFAULT 1
);

CREATE TABLE warehouse (
  warehouse_id INT AUTO_INCREMENT PRIMARY KEY,
  warehouse_name VARCHAR(100) NOT NULL,
  reference VARCHAR(100) NOT NULL,
  warehouse_type_id INT NOT NULL DEFAULT 1,
  active TINYINT NOT NULL DEFAULT 1,
  address_1 VARCHAR(255),
  address_2 VARCHAR(255),
  company VARCHAR(150),
  contact_name VARCHAR(150),
  contact_phone VARCHAR(50),
  contact_email VARCHAR(150),
  country VARCHAR(50),
  city VARCHAR(100),
  state VARCHAR(100),
  statecode VARCHAR(10),
  zipcode VARCHAR(20),
  comments_reference VARCHAR(255)
);

CREATE TABLE location (
  location_id INT AUTO_INCREMENT PRIMARY KEY,
  warehouse_id INT NOT NULL,
  location_name VARCHAR(100) NOT NULL,
  location_type_id INT NOT NULL DEFAULT 1,
  barcode VARCHAR(100),
  pasillo VARCHAR(20), x INT NOT NULL DEFAULT 0, y INT NOT NULL DEFAULT 0,
  active TINYINT NOT NULL DEFAULT 1
);

CREATE TABLE product (
  product_id INT AUTO_INCREMENT PRIMARY KEY,
  seller_sku VARCHAR(100),
  reference VARCHAR(100),
  product_name VARCHAR(255),
  supplier_id INT,
  category_id INT,
  codebar VARCHAR(100),
  cost DECIMAL(12,2) NOT NULL DEFAULT 0,
  cost_tax_inc DECIMAL(12,2) NOT NULL DEFAULT 0,
  cost_tax_exc DECIMAL(12,2) NOT NULL DEFAULT 0,
  is_kit TINYINT NOT NULL DEFAULT 0,
  package_quantity INT NOT NULL DEFAULT 0,
  weight DECIMAL(10,2) NOT NULL DEFAULT 0,
  height DECIMAL(10,2) NOT NULL DEFAULT 0,
  width DECIMAL(10,2) NOT NULL DEFAULT 0,
  length DECIMAL(10,2) NOT NULL DEFAULT 0,
  `class` VARCHAR(50), partnumber VARCHAR(100), default_price DECIMAL(12,2) NOT NULL DEFAULT 0, product_type_id INT,
  user_id INT, v_weight DECIMAL(10,2) NOT NULL DEFAULT 0, box_weight DECIMAL(10,2) NOT NULL DEFAULT 0,
  box_quantity INT NOT NULL DEFAULT 0, box_height DECIMAL(10,2) NOT NULL DEFAULT 0, box_width DECIMAL(10,2) NOT NULL DEFAULT 0,
  box_length DECIMAL(10,2) NOT NULL DEFAULT 0, upc VARCHAR(50), min_stock INT NOT NULL DEFAULT 0, combination_id INT,
  discount DECIMAL(5,2) NOT NULL DEFAULT 0, full_cost_tax_inc DECIMAL(12,2) NOT NULL DEFAULT 0,
  full_cost_tax_exc DECIMAL(12,2) NOT NULL DEFAULT 0, avoid_packing_count TINYINT NOT NULL DEFAULT 0,
  date_add DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  product_real_cost DECIMAL(12,2) NOT NULL DEFAULT 0,
  active TINYINT NOT NULL DEFAULT 1
);

CREATE TABLE product_location (
  product_location_id INT AUTO_INCREMENT PRIMARY KEY,
  product_id INT NOT NULL,
  location_id INT NOT NULL,
  quantity INT NOT NULL DEFAULT 0,
  c1 DECIMAL(12,2), c2 DECIMAL(12,2), c3 DECIMAL(12,2), c4 DECIMAL(12,2), c5 DECIMAL(12,2), c6 DECIMAL(12,2),
  date_creation DATETIME,
  date_updated DATETIME
);

-- A kit (product_id) and its components (kit_product_id), with the pieces of each per kit.
CREATE TABLE product_kit (
  kit_id INT AUTO_INCREMENT PRIMARY KEY,
  product_id INT NOT NULL,
  kit_product_id INT NOT NULL,
  quantity INT NOT NULL DEFAULT 1,
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  user_id INT
);

CREATE TABLE product_pricing (
  id INT AUTO_INCREMENT PRIMARY KEY,
  product_id INT NOT NULL,
  cost DECIMAL(12,2) NOT NULL DEFAULT 0,
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE product_avg_cost (
  id INT AUTO_INCREMENT PRIMARY KEY,
  product_id INT NOT NULL,
  avg_cost DECIMAL(12,2) NOT NULL DEFAULT 0,
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE category (
  c_ClaveProdServ INT PRIMARY KEY,
  Descripcion VARCHAR(255)
);

CREATE TABLE sale_order_status (
  sale_order_status_id INT PRIMARY KEY,
  status_name VARCHAR(100) NOT NULL
);

CREATE TABLE sale_order_type (
  sale_order_type_id INT PRIMARY KEY,
  order_sale_name VARCHAR(100) NOT NULL
);

CREATE TABLE sale_mkp_status (
  sale_mkp_status_id INT AUTO_INCREMENT PRIMARY KEY,
  status_name VARCHAR(100) NOT NULL
);

CREATE TABLE merchant_action (
  action_id INT AUTO_INCREMENT PRIMARY KEY,
  action_name VARCHAR(100) NOT NULL,
  action_form VARCHAR(100) NOT NULL,
  action_active TINYINT NOT NULL DEFAULT 1,
  action_order INT NOT NULL DEFAULT 0
);

CREATE TABLE sale_order_header (
  sale_order_id INT AUTO_INCREMENT PRIMARY KEY,
  customer_id INT,
  user_id INT,
  channel_id INT,
  sale_order_type_id INT NOT NULL DEFAULT 1,
  sale_order_status_id INT NOT NULL DEFAULT 1,
  carrier_id INT,
  warehouse_id INT,
  count_items INT NOT NULL DEFAULT 1,
  reference_order_number VARCHAR(100),
  shipping_status VARCHAR(50),
  shipping_substatus VARCHAR(50),
  carrier_shipping_status VARCHAR(255),
  multiguia_flag TINYINT NOT NULL DEFAULT 0,
  tracking_number VARCHAR(100),
  shipping_recipient VARCHAR(150),
  shipping_state VARCHAR(100),
  shipping_neighborhood VARCHAR(150),
  shipping_country VARCHAR(10),
  total_price_tax_inc DECIMAL(12,2) NOT NULL DEFAULT 0,
  total_price_tax_exc DECIMAL(12,2) NOT NULL DEFAULT 0,
  total_cost_tax_inc DECIMAL(12,2) NOT NULL DEFAULT 0,
  total_cost_tax_exc DECIMAL(12,2) NOT NULL DEFAULT 0,
  shipping_address1 VARCHAR(255),
  shipping_address2 VARCHAR(255),
  shipping_city VARCHAR(100),
  shipping_phone VARCHAR(50),
  shipping_zipcode VARCHAR(20),
  shippinig_statecode VARCHAR(10),
  shipping_municipality VARCHAR(100),
  shipping_id_number VARCHAR(100),
  shipping_cost DECIMAL(12,2) NOT NULL DEFAULT 0,
  shipping_type VARCHAR(50),
  status_create_shipping_label TINYINT NOT NULL DEFAULT 0,
  payment_id INT,
  comments TEXT,
  canceled_comments TEXT,
  mediation_status VARCHAR(50) NOT NULL DEFAULT '',
  location_id_kit VARCHAR(100),
  shipment_provider VARCHAR(100),
  linio_order_number VARCHAR(100),
  ml_order_number VARCHAR(100),
  pack_id VARCHAR(100),
  carrier_date_tracking DATETIME,
  date_add DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE sale_order_detail (
  sale_order_detail_id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  product_id INT NOT NULL,
  quantity INT NOT NULL DEFAULT 1,
  flag VARCHAR(50),
  unit_price_tax_inc DECIMAL(12,2) NOT NULL DEFAULT 0,
  unit_price_tax_exc DECIMAL(12,2) NOT NULL DEFAULT 0,
  quantity_shipped INT NOT NULL DEFAULT 0,
  item_id VARCHAR(100),
  sale_order_status_id INT NOT NULL DEFAULT 1,
  product_avg_cost DECIMAL(12,2) NOT NULL DEFAULT 0,
  cost_tax_inc DECIMAL(12,2) NOT NULL DEFAULT 0,
  cost_tax_exc DECIMAL(12,2) NOT NULL DEFAULT 0,
  combination VARCHAR(255),
  shipping_cost DECIMAL(12,2) NOT NULL DEFAULT 0,
  shipping_amount DECIMAL(12,2) NOT NULL DEFAULT 0,
  date_add DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  FOREIGN KEY (product_id) REFERENCES product (product_id)
);

CREATE TABLE sale_order_tracking (
  sale_order_tracking_id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  sale_order_detail_id INT,
  sale_order_status_id INT NOT NULL,
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

-- A warranty of an order (sale_order_id): the line and pieces it covers, and the order that replaces them.
CREATE TABLE sale_order_warranty (
  sale_order_warranty_id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  sale_order_detail_id INT,
  warranty_sale_order_id INT,
  warranty_type_id INT NOT NULL,
  quantity INT,
  kit_product_id INT,
  comments TEXT,
  user_id INT,
  tracking_number VARCHAR(100),
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

-- Labels of an order: base64 PDF (label_type 1 shipping, 3 warranty) or ZPL text, newest last.
CREATE TABLE sale_order_tracking_number (
  sale_order_tracking_number_id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  tracking_number VARCHAR(100),
  tracking_base64 LONGTEXT,
  label_type INT NOT NULL DEFAULT 1,
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE shipping_label_info (
  shipping_label_info_id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  tracking_number VARCHAR(100),
  carrier_name VARCHAR(100),
  service_type VARCHAR(100),
  shipment_cost VARCHAR(50),
  shipment_type INT NOT NULL DEFAULT 1,
  user_id INT,
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

-- Orders put on a picking list (batch) when their labels are printed.
CREATE TABLE picking_list (
  id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  user_id INT,
  batch VARCHAR(50) NOT NULL,
  warehouse_id INT,
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

-- The carriers' status events of a tracking number (Tracking window; the 6th column sorts it).
CREATE TABLE sale_order_tracking_history (
  id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  carrier_name VARCHAR(100),
  tracking_number VARCHAR(100) NOT NULL,
  status_name VARCHAR(150),
  date_tracking DATETIME NOT NULL
);

-- RedPack guide numbers bought in advance: estatus 1 free, 0 used.
CREATE TABLE sale_order_folio (
  id INT AUTO_INCREMENT PRIMARY KEY,
  folio INT NOT NULL,
  estatus TINYINT NOT NULL DEFAULT 1,
  carrier_id INT NOT NULL
);

CREATE TABLE zipcode_state (
  zipcode VARCHAR(20) PRIMARY KEY,
  state VARCHAR(100) NOT NULL
);

-- 99Minutos delivery types offered when their serviceType_status is 1.
CREATE TABLE `99Minutos_deliveryType` (
  DeliveryType_code VARCHAR(50) PRIMARY KEY,
  serviceType_status TINYINT NOT NULL DEFAULT 1
);

-- WSP prices (CLP) by comuna and weight band, plus the price of each kg above 70.
CREATE TABLE tarifas_wsp (
  comuna VARCHAR(100) PRIMARY KEY,
  via VARCHAR(20) NOT NULL,
  kg_adicional DECIMAL(12,2) NOT NULL,
  CLP_1_a_5_kgs DECIMAL(12,2), CLP_5_a_10_kgs DECIMAL(12,2), CLP_10_a_15_kgs DECIMAL(12,2),
  CLP_15_a_20_kgs DECIMAL(12,2), CLP_20_a_25_kgs DECIMAL(12,2), CLP_25_a_30_kgs DECIMAL(12,2),
  CLP_30_a_35_kgs DECIMAL(12,2), CLP_35_a_40_kgs DECIMAL(12,2), CLP_40_a_50_kgs DECIMAL(12,2),
  CLP_50_a_60_kgs DECIMAL(12,2), CLP_60_a_70_kgs DECIMAL(12,2)
);

-- Headers and parameters of each outside endpoint: pipe-separated keys and values, paired by position.
CREATE TABLE m_configuration_apis (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombreEndpoint VARCHAR(100) NOT NULL UNIQUE,
  url VARCHAR(255),
  header_key TEXT,
  header_values TEXT,
  params_key TEXT,
  params_values TEXT
);

-- Enviame's carriers whose quotes are offered (status 1).
CREATE TABLE enviame_providers (
  provider VARCHAR(100) PRIMARY KEY,
  status TINYINT NOT NULL DEFAULT 1
);

-- Each carrier's credentials and addresses, one (title, value) row each.
CREATE TABLE carrier_credentials (
  id INT AUTO_INCREMENT PRIMARY KEY,
  carrier_name VARCHAR(100) NOT NULL,
  title VARCHAR(100) NOT NULL,
  value VARCHAR(255)
);

CREATE PROCEDURE SP_Carriers_GetCredentials(IN in_carrier_name VARCHAR(100))
  SELECT title, value FROM carrier_credentials WHERE carrier_name = in_carrier_name;

-- The order the carrier classes quote and label: header, first line and its product.
CREATE PROCEDURE SP_Merch_Get_Shippment_Info(IN in_sale_order_id INT)
  SELECT h.sale_order_id, d.product_id, p.product_name, p.seller_sku, d.quantity, p.weight, p.length, p.height, p.width,
         h.shipping_recipient, h.shipping_phone, h.shipping_address1, h.shipping_address2, h.shipping_neighborhood,
         h.shipping_city, h.shipping_state, h.shipping_zipcode, h.comments
  FROM sale_order_header h
    JOIN sale_order_detail d ON d.sale_order_id = h.sale_order_id
    JOIN product p ON p.product_id = d.product_id
  WHERE h.sale_order_id = in_sale_order_id
  ORDER BY d.sale_order_detail_id
  LIMIT 1;

-- Records a label the label creator made: its document, its cost line (a return label's record is the
-- return itself) and, when asked, the order header's tracking number and carrier.
DELIMITER //
CREATE PROCEDURE SP_Creator_RegisterGuides(IN in_sale_order_id INT, IN in_tracking_number VARCHAR(100),
  IN in_carrier VARCHAR(100), IN in_carrier_id INT, IN in_service_type VARCHAR(100), IN in_amount VARCHAR(50),
  IN in_label_type INT, IN in_user_id INT, IN in_document LONGTEXT, IN in_update_header INT)
BEGIN
  INSERT INTO sale_order_tracking_number (sale_order_id, tracking_number, tracking_base64, date_created)
  VALUES (in_sale_order_id, in_tracking_number, in_document, NOW());
  IF in_label_type <> 2 THEN
    INSERT INTO shipping_label_info (sale_order_id, tracking_number, carrier_name, service_type, shipment_cost, shipment_type, user_id, date_created)
    VALUES (in_sale_order_id, in_tracking_number, in_carrier, in_service_type, in_amount, in_label_type, in_user_id, NOW());
  END IF;
  IF in_update_header = 1 THEN
    UPDATE sale_order_header SET tracking_number = in_tracking_number, shipment_provider = in_carrier, carrier_id = in_carrier_id
    WHERE sale_order_id = in_sale_order_id;
  END IF;
END //
DELIMITER ;

CREATE TABLE return_header (
  id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  date_created DATETIME,
  date_return DATETIME,
  status_id INT,
  user_id INT,
  return_reason_id INT
);

CREATE TABLE return_detail (
  id INT AUTO_INCREMENT PRIMARY KEY,
  id_return INT NOT NULL,
  product_id INT,
  quantity INT,
  trackingNumber_forward VARCHAR(100),
  carrierName_return VARCHAR(100),
  trackingNumber_return VARCHAR(100),
  comments TEXT,
  date_created DATETIME,
  date_processing DATETIME,
  location_id INT,
  carrier_id INT,
  cancelled_comments TEXT
);

CREATE TABLE return_tracking (
  id INT AUTO_INCREMENT PRIMARY KEY,
  id_return INT NOT NULL,
  status_id INT,
  date_created DATETIME,
  user_id INT
);

CREATE TABLE purchase_order_status (
  purchase_order_status_id INT PRIMARY KEY,
  status_name VARCHAR(100) NOT NULL
);

CREATE TABLE purchase_order_header (
  purchase_order_id INT AUTO_INCREMENT PRIMARY KEY,
  reference VARCHAR(100),
  supplier_id INT,
  purchase_type INT,
  cost_tax_inc DECIMAL(12,2) NOT NULL DEFAULT 0,
  cost_tax_exc DECIMAL(12,2) NOT NULL DEFAULT 0,
  delivery_date DATETIME,
  user_id INT,
  date_add DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE purchase_order_detail (
  purchase_order_detail_id INT AUTO_INCREMENT PRIMARY KEY,
  purchase_order_id INT NOT NULL,
  product_id INT NOT NULL,
  purchase_order_status_id INT NOT NULL DEFAULT 1,
  purchase_type INT,
  quantity INT NOT NULL DEFAULT 0,
  unit_cost_tax_inc DECIMAL(12,2) NOT NULL DEFAULT 0,
  unit_cost_tax_exc DECIMAL(12,2) NOT NULL DEFAULT 0,
  discount DECIMAL(12,2) NOT NULL DEFAULT 0,
  invoice_amount DECIMAL(12,2),
  reference VARCHAR(100),
  date_add DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  c1 DECIMAL(12,2), c2 DECIMAL(12,2), c3 DECIMAL(12,2), c4 DECIMAL(12,2), c5 DECIMAL(12,2),
  c6 DECIMAL(12,2), c7 DECIMAL(12,2), c8 DECIMAL(12,2), c9 DECIMAL(12,2), c10 DECIMAL(12,2),
  exchange_type DECIMAL(12,4),
  zoho_quote_id VARCHAR(100),
  zoho_quote_number VARCHAR(100)
);

CREATE TABLE stock_move (
  id INT AUTO_INCREMENT PRIMARY KEY,
  user_id INT,
  product_id INT NOT NULL,
  source_location_id INT,
  destination_location_id INT,
  status_id INT,
  move_type_id INT NOT NULL,
  source VARCHAR(100),
  quantity INT NOT NULL DEFAULT 0,
  balance VARCHAR(50),
  c1 DECIMAL(12,2), c2 DECIMAL(12,2), c3 DECIMAL(12,2), c4 DECIMAL(12,2), c5 DECIMAL(12,2), c6 DECIMAL(12,2),
  comments TEXT,
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE sale_order_payment_list (
  payment_id INT PRIMARY KEY,
  payment_name VARCHAR(100) NOT NULL
);

CREATE TABLE sale_order_refunds (
  sale_order_refund_id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  payment_id VARCHAR(10),
  TipoDevolucion VARCHAR(10),
  Total DECIMAL(12,2) NOT NULL DEFAULT 0,
  CantidadDevolver DECIMAL(12,2) NOT NULL DEFAULT 0,
  Observacion TEXT,
  Factura VARCHAR(50),
  FechaSolicitudDevolucion DATETIME,
  FechaEntradaAlmacen DATETIME,
  NombreCliente VARCHAR(150),
  RutCiente VARCHAR(50),
  TipoCuenta VARCHAR(10),
  CLABE VARCHAR(150),
  bank_id VARCHAR(10),
  user_created INT,
  status_refund INT
);

-- Invoicing (Bsale): each document issued for an order (receipts, invoices, credit notes), the document types,
-- the clients of the "Con Datos" actions, and what each marketplace tells of its buyer's billing.
CREATE TABLE Bsale_request (
  id INT AUTO_INCREMENT PRIMARY KEY,
  id_bsale VARCHAR(50),
  href VARCHAR(255),
  folio VARCHAR(50),
  document_type_id INT,
  subtotal_amount DECIMAL(14,2),
  tax DECIMAL(14,2),
  total_amount DECIMAL(14,2),
  sale_order_id INT,
  request LONGTEXT,
  response LONGTEXT,
  rut VARCHAR(20),
  client_name VARCHAR(255),
  client_address VARCHAR(255),
  client_city VARCHAR(150),
  pdf_url TEXT,
  xml_url TEXT,
  date_stamped DATETIME,
  date_created DATETIME,
  user_id INT,
  plataforma VARCHAR(100),
  status INT,
  reference_order_number VARCHAR(100)
);

CREATE TABLE Bsale_doc_type (
  doc_type_id INT PRIMARY KEY,
  doc_type_name VARCHAR(100) NOT NULL
);

CREATE TABLE Bsale_customer (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  RUT VARCHAR(20),
  name_customer VARCHAR(100),
  apellido_customer VARCHAR(100),
  giro VARCHAR(100),
  razon_social VARCHAR(200),
  comuna_customer VARCHAR(80),
  ciudad_customer VARCHAR(80),
  phone_customer VARCHAR(30),
  email VARCHAR(150),
  address_customer VARCHAR(255),
  payment_method VARCHAR(50)
);

CREATE TABLE m_melibillinginfo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  meli_oid VARCHAR(100) NOT NULL,
  doc_number VARCHAR(20)
);

-- Mercado Libre orders as imported: the buyer and seller of each (meli_oid), and the listing (item, variation) of its lines.
CREATE TABLE m_meliorder (
  id INT AUTO_INCREMENT PRIMARY KEY,
  meli_oid VARCHAR(100) NOT NULL,
  buyer_id VARCHAR(50),
  seller_id VARCHAR(50)
);

CREATE TABLE m_meliorderitem (
  id INT AUTO_INCREMENT PRIMARY KEY,
  meli_oid VARCHAR(100) NOT NULL,
  item_id VARCHAR(100) NOT NULL,
  variation_id VARCHAR(50)
);

CREATE TABLE m_parisorder (
  shipping_id_number VARCHAR(100) PRIMARY KEY,
  document_type VARCHAR(20),
  document_id VARCHAR(20),
  billingAddress_stateCode VARCHAR(100),
  billingAddress_city VARCHAR(100)
);

CREATE TABLE m_ripleyorder (
  order_line_id VARCHAR(100) PRIMARY KEY,
  product_name VARCHAR(255),
  unit_price DECIMAL(12,2) NOT NULL DEFAULT 0,
  quantity INT NOT NULL DEFAULT 1,
  shipping_price DECIMAL(12,2) NOT NULL DEFAULT 0,
  billing_first_name VARCHAR(100),
  billing_last_name VARCHAR(100),
  billing_street_address_1 VARCHAR(255) NOT NULL DEFAULT '',
  billing_state VARCHAR(100),
  billing_city VARCHAR(100)
);

CREATE TABLE m_linioorder (
  OrderNumber VARCHAR(100) PRIMARY KEY,
  linio_oid VARCHAR(100),
  NationalRegistrationNumber VARCHAR(20),
  AddressBilling_FirstName VARCHAR(100),
  AddressBilling_LastName VARCHAR(100),
  AddressBilling_Address1 VARCHAR(255),
  AddressBilling_City VARCHAR(100),
  AddressBilling_CustomerEmail VARCHAR(150),
  AddressShipping_Address2 VARCHAR(255)
);

CREATE TABLE m_linioorderitem (
  OrderItemId VARCHAR(100) PRIMARY KEY,
  name VARCHAR(255),
  PaidPrice DECIMAL(12,2) NOT NULL DEFAULT 0,
  ShippingAmount DECIMAL(12,2) NOT NULL DEFAULT 0
);

-- A Paris line to invoice: the order's line and shipping (by shipping_id_number) with the buyer's choice of document.
CREATE VIEW vw_paris_detail AS
SELECT soh.shipping_id_number, po.document_type, po.document_id, sod.unit_price_tax_inc AS price, p.product_name,
       po.billingAddress_stateCode, po.billingAddress_city, soh.shipping_address1 AS shipping_address,
       soh.shipping_cost AS cost, soh.count_items, soh.shipping_recipient
FROM m_parisorder po
  JOIN sale_order_header soh ON soh.shipping_id_number = po.shipping_id_number
  JOIN sale_order_detail sod ON sod.sale_order_id = soh.sale_order_id
  JOIN product p ON p.product_id = sod.product_id;

CREATE TABLE return_manifest (
  id INT AUTO_INCREMENT PRIMARY KEY,
  batch VARCHAR(50) NOT NULL,
  carrier_id INT NOT NULL,
  warehouse_id INT NOT NULL,
  user_id INT NOT NULL,
  date_created DATETIME,
  date_sync DATETIME,
  trackingnumber_return VARCHAR(100) NOT NULL,
  id_return INT
);

-- Closes a reception batch (RecepcionPaquete, Cerrar): its rows are stamped as synchronised.
CREATE PROCEDURE SP_ReturnManifest(IN in_batch VARCHAR(50))
  UPDATE return_manifest SET date_sync = NOW() WHERE batch = in_batch AND date_sync IS NULL;

CREATE TABLE tblResults (
  id INT AUTO_INCREMENT PRIMARY KEY,
  channel_name VARCHAR(100),
  meli_oid VARCHAR(100),
  sale_order_id INT,
  product VARCHAR(100),
  result VARCHAR(50),
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE VIEW v_getSaleOrderHeaderList AS
SELECT soh.sale_order_id, soh.customer_id, c.customer_name, soh.sale_order_type_id, sot.order_sale_name,
       soh.sale_order_status_id, sos.status_name, soh.date_add
FROM sale_order_header soh
  LEFT JOIN customer c ON c.customer_id = soh.customer_id
  LEFT JOIN sale_order_type sot ON sot.sale_order_type_id = soh.sale_order_type_id
  LEFT JOIN sale_order_status sos ON sos.sale_order_status_id = soh.sale_order_status_id;

CREATE VIEW mu_v_locationinfo AS
SELECT l.location_id, l.location_name, l.location_type_id, l.barcode,
       w.warehouse_id, w.warehouse_name, w.reference, w.warehouse_type_id
FROM location l
  JOIN warehouse w ON w.warehouse_id = l.warehouse_id;

CREATE VIEW mu_v_product_to_location AS
SELECT pl.product_id, pl.location_id, pl.quantity, l.location_name, l.location_type_id, l.barcode, l.pasillo, l.x, l.y,
       w.warehouse_id, w.warehouse_name, w.reference, w.warehouse_type_id, pl.c1, pl.c2, pl.c3, pl.c4, pl.c5, pl.c6
FROM product_location pl
  JOIN location l ON l.location_id = pl.location_id
  JOIN warehouse w ON w.warehouse_id = l.warehouse_id;

-- The stock a Mercado Libre listing (a_id, the item of the order lines) shows: its product's stock in stock locations.
CREATE VIEW mu_v_meliitemsmerchantstock AS
SELECT d.item_id AS a_id, IFNULL((SELECT SUM(v.quantity) FROM mu_v_product_to_location v
  WHERE v.product_id = d.product_id AND v.location_type_id = 1), 0) AS new_qty
FROM (SELECT DISTINCT item_id, product_id FROM sale_order_detail WHERE item_id IS NOT NULL) d;

-- Walmart fulfilment orders (WalmartFulfillmentLoader): one row per order line, each value as the sheet shows it;
-- sale_order_id is the sale order SP_SyncOrders_FBW made of it.
CREATE TABLE m_walmartorderfbw (
  order_id VARCHAR(100),
  purchase_order_number VARCHAR(100),
  walmart_order_number VARCHAR(100),
  order_date VARCHAR(50),
  shipping_date VARCHAR(50),
  reception_date VARCHAR(50),
  shipping_first_name VARCHAR(150),
  delivery_additional VARCHAR(255),
  delivery_number VARCHAR(50),
  delivery_street_1 VARCHAR(255),
  delivery_street_2 VARCHAR(255),
  delivery_city VARCHAR(100),
  delivery_state VARCHAR(100),
  delivery_zipcode VARCHAR(20),
  flids VARCHAR(100),
  line_number VARCHAR(20),
  shipment_line_no VARCHAR(20),
  upc VARCHAR(50),
  state VARCHAR(50),
  product_name VARCHAR(255),
  shipping_method VARCHAR(100),
  quantity VARCHAR(20),
  seller_sku VARCHAR(100),
  price VARCHAR(50),
  shipping_price VARCHAR(50),
  tax VARCHAR(50),
  commission_without_taxes VARCHAR(50),
  discount VARCHAR(50),
  carrier_id VARCHAR(100),
  tracking_number VARCHAR(100),
  link_for_tracking VARCHAR(500),
  package_number VARCHAR(100),
  sale_order_id INT,
  KEY (walmart_order_number)
);

DELIMITER //
-- Brings each Walmart order in once: a Fulfillment (type 3) sale order of customer 81 (Walmart) on the Walmart channel,
-- by user 1, with the carrier named by Portador; then one line (flag = order_id) per sheet line whose SKU is a product.
CREATE PROCEDURE SP_SyncOrders_FBW()
BEGIN
  INSERT INTO sale_order_header (customer_id, user_id, channel_id, sale_order_type_id, carrier_id, count_items,
    reference_order_number, shipping_id_number, shipment_provider, shipping_status, tracking_number, shipping_recipient,
    shipping_phone, shipping_address1, shipping_address2, shipping_city, shipping_state, shipping_zipcode, date_add)
  SELECT 81, 1, ch.channel_id, 3, c.carrier_id, COUNT(*), w.walmart_order_number, w.purchase_order_number, w.carrier_id,
    w.state, w.tracking_number, w.shipping_first_name, w.delivery_number, w.delivery_street_1, w.delivery_street_2,
    w.delivery_city, w.delivery_state, w.delivery_zipcode, NOW()
  FROM m_walmartorderfbw w
    LEFT JOIN carrier c ON c.carrier_name = w.carrier_id
    LEFT JOIN channel ch ON ch.channel_name = 'Walmart'
  WHERE w.sale_order_id IS NULL AND w.walmart_order_number IS NOT NULL
  GROUP BY w.walmart_order_number;

  UPDATE m_walmartorderfbw w
    JOIN sale_order_header soh ON soh.reference_order_number = w.walmart_order_number
      AND soh.customer_id = 81 AND soh.sale_order_type_id = 3
  SET w.sale_order_id = soh.sale_order_id
  WHERE w.sale_order_id IS NULL;

  INSERT INTO sale_order_detail (sale_order_id, product_id, quantity, unit_price_tax_inc, flag, date_add)
  SELECT w.sale_order_id, p.product_id, w.quantity, w.price, w.order_id, NOW()
  FROM m_walmartorderfbw w
    JOIN product p ON p.seller_sku = w.seller_sku
  WHERE w.sale_order_id IS NOT NULL
    AND NOT EXISTS (SELECT 1 FROM sale_order_detail d WHERE d.sale_order_id = w.sale_order_id AND d.flag = w.order_id);
END//

-- Marks what Walmart shipped ('Enviado') or delivered ('Entregado'): the sale order line takes Embarcado (11) or
-- Entregado (12) with its tracking entry, once; the header takes Walmart's state and tracking number.
CREATE PROCEDURE SP_Fulfilled_ShipmentsUpdate_FBW()
BEGIN
  INSERT INTO sale_order_tracking (sale_order_id, sale_order_detail_id, sale_order_status_id, date_created)
  SELECT sod.sale_order_id, sod.sale_order_detail_id, IF(w.state = 'Entregado', 12, 11), NOW()
  FROM m_walmartorderfbw w
    JOIN sale_order_detail sod ON sod.sale_order_id = w.sale_order_id AND sod.flag = w.order_id
  WHERE w.state IN ('Enviado', 'Entregado') AND sod.sale_order_status_id <> IF(w.state = 'Entregado', 12, 11);

  UPDATE sale_order_detail sod
    JOIN m_walmartorderfbw w ON sod.sale_order_id = w.sale_order_id AND sod.flag = w.order_id
  SET sod.sale_order_status_id = IF(w.state = 'Entregado', 12, 11)
  WHERE w.state IN ('Enviado', 'Entregado');

  UPDATE sale_order_header soh
    JOIN m_walmartorderfbw w ON w.sale_order_id = soh.sale_order_id
  SET soh.shipping_status = w.state, soh.tracking_number = w.tracking_number
  WHERE w.state IN ('Enviado', 'Entregado');
END//
DELIMITER ;
-- Where Surtido takes an order line from a warehouse: "|location,quantity|..." over the product's pick locations
-- (types 1 and 6) in id order until the quantity is covered; NULL when the warehouse doesn't hold that many.
CREATE PROCEDURE SP_ReturnLocationQuantity(IN in_warehouse_id INT, IN in_product_id INT, IN in_qty_requested INT)
  SELECT CONCAT('|', GROUP_CONCAT(location_id, ',', LEAST(quantity, in_qty_requested - taken) ORDER BY location_id SEPARATOR '|'))
  FROM (SELECT location_id, quantity, SUM(quantity) OVER (ORDER BY location_id) - quantity AS taken, SUM(quantity) OVER () AS total
        FROM mu_v_product_to_location
        WHERE warehouse_id = in_warehouse_id AND product_id = in_product_id AND location_type_id IN (1, 6) AND quantity > 0) t
  WHERE taken < in_qty_requested AND total >= in_qty_requested;

-- What a picking list batch takes from the shelves: each order line's product, or a kit's components times the
-- kit's quantity (kit_qty), with the order's warehouse.
CREATE VIEW mu_v_picking_list_info AS
SELECT pl.batch, pl.sale_order_id, p.product_id, p.seller_sku, p.product_name, w.warehouse_name, sod.quantity AS kit_qty
FROM picking_list pl
  JOIN sale_order_detail sod ON sod.sale_order_id = pl.sale_order_id
  JOIN product p ON p.product_id = sod.product_id AND p.is_kit = 0
  LEFT JOIN warehouse w ON w.warehouse_id = pl.warehouse_id
UNION ALL
SELECT pl.batch, pl.sale_order_id, c.product_id, c.seller_sku, c.product_name, w.warehouse_name, sod.quantity * pk.quantity
FROM picking_list pl
  JOIN sale_order_detail sod ON sod.sale_order_id = pl.sale_order_id
  JOIN product k ON k.product_id = sod.product_id AND k.is_kit = 1
  JOIN product_kit pk ON pk.product_id = k.product_id
  JOIN product c ON c.product_id = pk.kit_product_id
  LEFT JOIN warehouse w ON w.warehouse_id = pl.warehouse_id;
