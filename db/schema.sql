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
  discount DECIMAL(12,2) NOT NULL DEFAULT 0,
  active TINYINT NOT NULL DEFAULT 1
);

CREATE TABLE customer (
  customer_id INT AUTO_INCREMENT PRIMARY KEY,
  customer_name VARCHAR(150) NOT NULL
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
  active TINYINT NOT NULL DEFAULT 1
);

CREATE TABLE location (
  location_id INT AUTO_INCREMENT PRIMARY KEY,
  warehouse_id INT NOT NULL,
  location_name VARCHAR(100) NOT NULL,
  location_type_id INT NOT NULL DEFAULT 1,
  barcode VARCHAR(100),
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
  class VARCHAR(50), partnumber VARCHAR(100), default_price DECIMAL(12,2) NOT NULL DEFAULT 0,
  date_add DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP, product_type_id INT, user_id INT NOT NULL DEFAULT 1,
  v_weight DECIMAL(10,2) NOT NULL DEFAULT 0, box_weight DECIMAL(10,2), box_quantity INT, box_height DECIMAL(10,2),
  box_width DECIMAL(10,2), box_length DECIMAL(10,2), upc VARCHAR(100), min_stock INT, combination_id INT,
  discount DECIMAL(12,2) NOT NULL DEFAULT 0, full_cost_tax_inc DECIMAL(12,2), full_cost_tax_exc DECIMAL(12,2),
  avoid_packing_count TINYINT NOT NULL DEFAULT 0,
  active TINYINT NOT NULL DEFAULT 1
);

-- Components of a kit product (product_id): kit_product_id times quantity.
CREATE TABLE product_kit (
  kit_id INT AUTO_INCREMENT PRIMARY KEY,
  product_id INT NOT NULL,
  kit_product_id INT NOT NULL,
  quantity INT NOT NULL DEFAULT 1,
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  user_id INT
);

CREATE TABLE category (
  c_ClaveProdServ INT PRIMARY KEY,
  Descripcion VARCHAR(255)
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

CREATE TABLE product_location (
  product_location_id INT AUTO_INCREMENT PRIMARY KEY,
  product_id INT NOT NULL,
  location_id INT NOT NULL,
  quantity INT NOT NULL DEFAULT 0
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
  shipping_address1 VARCHAR(255),
  shipping_address2 VARCHAR(255),
  shipping_city VARCHAR(100),
  shipping_phone VARCHAR(50),
  shipping_zipcode VARCHAR(20),
  shipping_id_number VARCHAR(100),
  shipping_cost DECIMAL(12,2) NOT NULL DEFAULT 0,
  payment_id INT,
  comments TEXT,
  canceled_comments TEXT,
  mediation_status VARCHAR(50) NOT NULL DEFAULT '',
  location_id_kit VARCHAR(100),
  shipment_provider VARCHAR(100),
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
  combination VARCHAR(255),
  date_add DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE sale_order_tracking (
  sale_order_tracking_id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  sale_order_detail_id INT,
  sale_order_status_id INT NOT NULL,
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE sale_order_warranty (
  sale_order_warranty_id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  tracking_number VARCHAR(100),
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE shipping_label_info (
  shipping_label_info_id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  tracking_number VARCHAR(100),
  carrier_name VARCHAR(100),
  user_id INT,
  date_created DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

-- Labels stored per order: tracking_base64 holds the label (base64 PDF, or ZPL text); label_type 1 = shipping label.
CREATE TABLE sale_order_tracking_number (
  id INT AUTO_INCREMENT PRIMARY KEY,
  sale_order_id INT NOT NULL,
  tracking_number VARCHAR(100),
  tracking_base64 LONGTEXT,
  label_type INT NOT NULL DEFAULT 1,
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

CREATE TABLE purchase_order_status (
  purchase_order_status_id INT PRIMARY KEY,
  status_name VARCHAR(100) NOT NULL
);

CREATE TABLE purchase_order_header (
  purchase_order_id INT AUTO_INCREMENT PRIMARY KEY,
  reference VARCHAR(100),
  date_add DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE purchase_order_detail (
  purchase_order_detail_id INT AUTO_INCREMENT PRIMARY KEY,
  purchase_order_id INT NOT NULL,
  product_id INT NOT NULL,
  purchase_order_status_id INT NOT NULL DEFAULT 1,
  purchase_type INT NOT NULL DEFAULT 1, quantity INT NOT NULL DEFAULT 0, unit_cost_tax_exc DECIMAL(12,2),
  invoice_amount DECIMAL(12,2), discount DECIMAL(12,2), date_add DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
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
SELECT pl.product_id, pl.location_id, pl.quantity, l.location_name, l.location_type_id, l.barcode,
       w.warehouse_id, w.warehouse_name, w.reference, w.warehouse_type_id
FROM product_location pl
  JOIN location l ON l.location_id = pl.location_id
  JOIN warehouse w ON w.warehouse_id = l.warehouse_id;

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
