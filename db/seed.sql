-- Seed rows the jobs need. The user signs in as admin / admin.
INSERT INTO `user` (user_id, user_name, email, password, warehouse_id, warehouse_changestock, printer1)
VALUES (1, 'admin', 'admin@elrevan.local', SHA2('admin', 256), 1, 1, 'ZebraAlmacen');

-- Order line statuses the code sets or filters on (names from the actions and date columns that use them).
INSERT INTO sale_order_status (sale_order_status_id, status_name) VALUES
  (1, 'Pendiente'), (2, 'Empacado'), (5, 'Cancelado'), (6, 'Asignado'), (7, 'Impreso'),
  (11, 'Embarcado'), (12, 'Entregado'), (15, 'Separado cancelled'), (18, 'Garantia'),
  (23, 'Proceso de Devolucion');

INSERT INTO sale_order_type (sale_order_type_id, order_sale_name) VALUES
  (1, 'Venta'), (2, 'Refaccion'), (3, 'Fulfillment');

-- Marketplace order and shipment statuses named in the code.
INSERT INTO sale_mkp_status (status_name) VALUES
  ('pending'), ('paid'), ('ready_to_ship'), ('buffered'), ('manufacturing'), ('to_be_agreed'),
  ('shipped'), ('delivered'), ('cancelled');

-- Carriers RecepcionPaquete switches on, named by its comments (ids 5 and 7 are unnamed in the code).
INSERT INTO carrier (carrier_id, carrier_name, active) VALUES
  (1, 'FEDEX', 1), (6, 'DHL', 1), (13, 'REDPACK', 1), (15, 'ESTAFETA', 1), (18, 'SENDEX', 1);

INSERT INTO warehouse (warehouse_id, warehouse_name, reference, warehouse_type_id, active)
VALUES (1, 'Almacen Elnoren', 'ELNOREN', 1, 1);

INSERT INTO supplier (supplier_id, supplier_name, supplier_fiscal_name, supplier_address1, supplier_zipcode, supplier_phone,
  supplier_tax_id, contact_name, contact_email, active)
VALUES (1, 'Proveedor General', 'Proveedor General SpA', 'Av. Ejemplo 123', '8320000', '+56 2 2000 0000',
  '76.000.000-0', 'Ana Perez', 'ana@proveedor.example', 1);

-- Marketplaces the code names (MKP list of SaleOrderMasiveLoad).
INSERT INTO channel (channel_name) VALUES
  ('Mercadolibre'), ('Linio'), ('Claro'), ('Walmart'), ('Elektra'), ('Liverpool'), ('Coppel');

-- Bulk actions: exactly the names each form's Apply handler branches on; '-------' is the no-op first entry.
INSERT INTO merchant_action (action_name, action_form, action_active, action_order) VALUES
  ('-------', 'WarehouseDeliveryOrderList', 1, 0),
  ('Garantia', 'WarehouseDeliveryOrderList', 1, 1),
  ('Surtido', 'WarehouseDeliveryOrderList', 1, 2),
  ('Asignar ==> EBOX SPA', 'WarehouseDeliveryOrderList', 1, 3),
  ('DescargarGuia', 'WarehouseDeliveryOrderList', 1, 4),
  ('CrearOC', 'WarehouseDeliveryOrderList', 1, 5),
  ('Cancelar', 'WarehouseDeliveryOrderList', 1, 6),
  ('ActualizaEstatusMkp', 'WarehouseDeliveryOrderList', 1, 7),
  ('SepararCarrito', 'WarehouseDeliveryOrderList', 1, 8),
  ('EstatusPaqueteria', 'WarehouseDeliveryOrderList', 1, 9),
  ('Enviar mensaje ML', 'WarehouseDeliveryOrderList', 1, 10),
  ('Proceso de Devolucion', 'WarehouseDeliveryOrderList', 1, 11),
  ('Pendiente', 'WarehouseDeliveryOrderList', 1, 12),
  ('Entregado', 'WarehouseDeliveryOrderList', 1, 13),
  ('Embarcado', 'WarehouseDeliveryOrderList', 1, 14),
  ('Separado cancelled', 'WarehouseDeliveryOrderList', 1, 15),
  ('-------', 'WarehouseDeliveryOrderListbyWarehouse', 1, 0),
  ('ImprimirGuia', 'WarehouseDeliveryOrderListbyWarehouse', 1, 1),
  ('ReImprimeGuia', 'WarehouseDeliveryOrderListbyWarehouse', 1, 2),
  ('DescargarGuia', 'WarehouseDeliveryOrderListbyWarehouse', 1, 3),
  ('EstatusPaqueteria', 'WarehouseDeliveryOrderListbyWarehouse', 1, 4),
  ('Entregado', 'WarehouseDeliveryOrderListbyWarehouse', 1, 5),
  ('Embarcado', 'WarehouseDeliveryOrderListbyWarehouse', 1, 6),
  ('-------', 'BitacoraFacturacion', 1, 0),
  ('EstatusPaqueteria', 'BitacoraFacturacion', 1, 1),
  ('SyncZoho', 'BitacoraFacturacion', 1, 2),
  ('Boletear Pedido', 'BitacoraFacturacion', 1, 3),
  ('TimbrarFacturasML', 'BitacoraFacturacion', 1, 4),
  ('TimbrarFacParis', 'BitacoraFacturacion', 1, 5),
  ('Nota Cred Parcial c2', 'BitacoraFacturacion', 1, 6),
  ('Nota de Credito Total', 'BitacoraFacturacion', 1, 7),
  ('TimbrarRipley', 'BitacoraFacturacion', 1, 8),
  ('TimbrarLinio', 'BitacoraFacturacion', 1, 9),
  ('Facturar Pedido /carrito', 'BitacoraFacturacion', 1, 10),
  ('Facturar Pedido', 'BitacoraFacturacion', 1, 11),
  ('Boletear Pedido/Con Datos/Carrito', 'BitacoraFacturacion', 1, 12),
  ('Boletear Pedido/Con Datos', 'BitacoraFacturacion', 1, 13),
  ('Boletear Pedido/Aut./Carrito', 'BitacoraFacturacion', 1, 14),
  ('DESCARGAR PDF', 'BitacoraFacturacion', 1, 15);

-- Sales channels as customers, with the ids the code branches on.
INSERT INTO customer (customer_id, customer_name) VALUES
  (23, 'Linio'), (27, 'Mercadolibre'), (80, 'Claroshop'), (81, 'Walmart'), (86, 'Mercadolibre Full'),
  (87, 'Mercadolibre Flex'), (96, 'Elektra'), (100, 'Liverpool'), (102, 'Coppel'), (103, 'Sears'),
  (111, 'Falabella'), (112, 'Paris'), (113, 'Ripley');

INSERT INTO sale_order_payment_list (payment_id, payment_name) VALUES
  (1, 'Efectivo'), (2, 'Transferencia'), (3, 'Tarjeta de credito'), (4, 'MercadoPago');

INSERT INTO location (location_id, warehouse_id, location_name, location_type_id, barcode) VALUES
  (1, 1, 'A-01-01', 1, 'A0101'), (2, 1, 'OC-100', 1, 'OC100');

INSERT INTO product (product_id, seller_sku, reference, product_name, supplier_id, category_id, codebar, cost, cost_tax_inc,
  cost_tax_exc, is_kit, weight, height, width, length) VALUES
  (1, 'AUD-001', 'REF-AUD', 'Audifonos Bluetooth', 1, 1, '7800000000011', 5000, 5950, 5000, 0, 0.3, 10, 15, 5),
  (2, 'CAR-002', 'REF-CAR', 'Cargador USB-C', 1, 1, '7800000000028', 2000, 2380, 2000, 0, 0.2, 5, 8, 3),
  (3, 'KIT-003', 'REF-KIT', 'Kit Audifonos + Cargador', 1, 1, '7800000000035', 7000, 8330, 7000, 1, 0.5, 12, 18, 8);

INSERT INTO product_location (product_id, location_id, quantity) VALUES (1, 1, 20), (2, 1, 15), (3, 1, 5);

-- Base orders (ids below 1000): one line (101), several lines (102), a kit (103), a cart of two orders sharing
-- shipping_id_number (104, 105), a spare-parts order (106); FedEx, Estafeta, DHL, Sendex and RedPack.
INSERT INTO sale_order_header (sale_order_id, customer_id, user_id, channel_id, sale_order_type_id, sale_order_status_id,
  carrier_id, warehouse_id, count_items, reference_order_number, shipping_status, shipping_substatus, tracking_number,
  shipment_provider, shipping_recipient, shipping_state, shipping_address1, shipping_address2, shipping_city,
  shipping_phone, shipping_zipcode, shipping_id_number, shipping_cost, payment_id, mediation_status, date_add) VALUES
  (101, 27, 1, 1, 1, 1, 1, 1, 1, '2000001234', 'ready_to_ship', 'printed', 'FX100000101', 'Fedex', 'Juan Soto',
   'Region Metropolitana', 'Los Leones 100', 'Depto 12', 'Providencia', '+56911111111', '7500000', '45000101', 3000, 4,
   'claim_opened', NOW() - INTERVAL 3 DAY),
  (102, 112, 1, NULL, 1, 1, 15, 1, 1, 'PA-5550102', 'pending', NULL, '8055241528464720115088', NULL, 'Maria Rojas',
   'Valparaiso', 'Av. Brasil 200', NULL, 'Valparaiso', '+56922222222', '2340000', NULL, 0, 1, '', NOW() - INTERVAL 2 DAY),
  (103, 27, 1, 1, 1, 6, 6, 1, 1, '2000001235', 'ready_to_ship', NULL, 'DHL0000103', 'DHL', 'Pedro Diaz',
   'Biobio', 'Colo Colo 300', NULL, 'Concepcion', '+56933333333', '4030000', '45000103', 4500, 4, '', NOW() - INTERVAL 1 DAY),
  (104, 27, 1, 1, 1, 1, 18, 1, 2, '2000001236', 'ready_to_ship', NULL, 'SX0000104', 'Sendex', 'Carla Mena',
   'Region Metropolitana', 'Irarrazaval 400', NULL, 'Nunoa', '+56944444444', '7750000', 'CART-104', 3000, 4, '', NOW()),
  (105, 27, 1, 1, 1, 1, 18, 1, 2, '2000001237', 'ready_to_ship', NULL, 'SX0000104', 'Sendex', 'Carla Mena',
   'Region Metropolitana', 'Irarrazaval 400', NULL, 'Nunoa', '+56944444444', '7750000', 'CART-104', 0, 4, '', NOW()),
  (106, 111, 1, NULL, 2, 1, 13, 1, 1, 'CONT-2024-01', 'pending', NULL, 'RP0000106', NULL, 'Luis Vera',
   'Maule', 'Uno Sur 500', NULL, 'Talca', '+56955555555', '3460000', NULL, 0, 2, '', NOW());

INSERT INTO sale_order_detail (sale_order_detail_id, sale_order_id, product_id, quantity, flag, unit_price_tax_inc,
  unit_price_tax_exc, sale_order_status_id, item_id, date_add) VALUES
  (201, 101, 1, 1, 'MLC100101', 19990, 16798, 1, 'MLC100101', NOW() - INTERVAL 3 DAY),
  (202, 102, 1, 1, NULL, 19990, 16798, 1, NULL, NOW() - INTERVAL 2 DAY),
  (203, 102, 2, 2, NULL, 0, 6714, 1, NULL, NOW() - INTERVAL 2 DAY),
  (204, 103, 3, 1, 'MLC100103', 27990, 23521, 6, 'MLC100103', NOW() - INTERVAL 1 DAY),
  (205, 104, 1, 1, 'MLC100104', 19990, 16798, 1, 'MLC100104', NOW()),
  (206, 105, 2, 1, 'MLC100105', 7990, 6714, 1, 'MLC100105', NOW()),
  (207, 106, 2, 3, NULL, 7990, 6714, 1, NULL, NOW());

INSERT INTO sale_order_tracking (sale_order_id, sale_order_detail_id, sale_order_status_id, date_created) VALUES
  (103, 204, 6, NOW() - INTERVAL 1 DAY);

-- The purchase order behind order 101's stock: its location is named after the purchase order's reference.
INSERT INTO purchase_order_header (purchase_order_id, reference) VALUES (100, 'OC-100');
INSERT INTO purchase_order_detail (purchase_order_id, product_id, purchase_order_status_id, c1, c2, c3, exchange_type)
VALUES (100, 1, 2, 4500, 300, 200, 1);
INSERT INTO stock_move (user_id, product_id, source_location_id, destination_location_id, status_id, move_type_id, source, quantity)
VALUES (1, 1, 2, 1, 1, 3, '101', 1);

-- Orders a refund (Refund_Invoice, Buscar) looks up: one piece and three pieces.
INSERT INTO customer (customer_id, customer_name) VALUES (9000, 'Paris');
INSERT INTO product (product_id, seller_sku, product_name) VALUES
  (9000, 'SKU-9000', 'Audifonos Bluetooth'), (9001, 'SKU-9001', 'Parlante Portatil');
INSERT INTO sale_order_header (sale_order_id, customer_id, user_id, shipping_recipient, date_add) VALUES
  (9000, 9000, 1, 'Maria Nuñez', '2024-03-01 10:00:00'), (9001, 9000, 1, 'Jose Perez', '2024-03-02 11:30:00');
INSERT INTO sale_order_detail (sale_order_detail_id, sale_order_id, product_id, quantity, unit_price_tax_inc) VALUES
  (9000, 9000, 9000, 1, 19990), (9001, 9001, 9001, 3, 1500);

-- Carrier tracking and Zoho: addresses and keys of the services the sales log asks (the service stand-in here).
INSERT INTO m_configuration (name, value) VALUES
  ('ENDPOINT_FEDEXTRACKING', 'http://127.0.0.1:8085/fedex/track/v1/trackingnumbers'),
  ('ENDPOINT_FEDEXTRACKING_KEY', 'fedex-track-key'),
  ('ENDPOINT_ESTAFETACONSULTAENVIOS', 'http://127.0.0.1:8085/estafeta/consulta/Service.asmx'),
  ('ENDPOINT_SRENVIOS', 'http://127.0.0.1:8085/srenvios/v1/tracking'),
  ('ENDPOINT_SRENVIOS_APIKEY', 'srenvios-key'),
  ('ENDPOINT_ZOHO', 'http://127.0.0.1:8085/zoho/'),
  ('ENDPOINT_ZOHO_TOKEN', 'zoho-token');

-- Orders whose carrier status and Zoho record the sales log's actions update (7000-7999): FedEx, Estafeta, DHL
-- (through SrEnvios), a FedEx number FedEx doesn't know, and a spare-parts order for Zoho.
INSERT INTO sale_order_header (sale_order_id, customer_id, user_id, sale_order_type_id, carrier_id, warehouse_id,
  reference_order_number, shipping_status, tracking_number, shipping_recipient, date_add) VALUES
  (7001, 112, 1, 1, 1, 1, 'T7-FEDEX', 'shipped', 'FX100007001', 'Ana Fuentes', NOW()),
  (7002, 112, 1, 1, 15, 1, 'T7-ESTAFETA', 'shipped', '8055241528464727002000', 'Ana Fuentes', NOW()),
  (7003, 112, 1, 1, 6, 1, 'T7-DHL', 'shipped', 'DHL0007003', 'Ana Fuentes', NOW()),
  (7004, 112, 1, 1, 1, 1, 'T7-UNKNOWN', 'shipped', 'FX999999999', 'Ana Fuentes', NOW()),
  (7005, 111, 1, 2, 13, 1, 'CONT-7005', 'pending', 'RP0007005', 'Luis Vera', NOW());
INSERT INTO sale_order_detail (sale_order_detail_id, sale_order_id, product_id, quantity, unit_price_tax_inc, sale_order_status_id) VALUES
  (7001, 7001, 1, 1, 19990, 11), (7002, 7002, 1, 1, 19990, 11), (7003, 7003, 1, 1, 19990, 11),
  (7004, 7004, 1, 1, 19990, 11), (7005, 7005, 2, 2, 7990, 1);
-- Order 7005's spare parts came in purchase order 7005 (its costs c1..c3), received into location 'OC-7005'.
INSERT INTO location (location_id, warehouse_id, location_name, location_type_id) VALUES (7005, 1, 'OC-7005', 1);
INSERT INTO purchase_order_header (purchase_order_id, reference) VALUES (7005, 'OC-7005');
INSERT INTO purchase_order_detail (purchase_order_id, product_id, purchase_order_status_id, c1, c2, c3, exchange_type)
VALUES (7005, 2, 2, 1800, 150, 50, 1);
INSERT INTO stock_move (user_id, product_id, source_location_id, destination_location_id, status_id, move_type_id, source, quantity)
VALUES (1, 2, 7005, 1, 1, 3, '7005', 2);

-- Results of the marketplace order import that Catalogo > Pedidos Pendientes lists.
INSERT INTO tblResults (channel_name, meli_oid, sale_order_id, product, result, date_created) VALUES
  ('Mercadolibre', '2000001299', NULL, 'MLC-SIN-SKU', 'ITEM NOT FOUND', NOW() - INTERVAL 1 HOUR),
  ('Mercadolibre', '2000001234', 101, 'AUD-001', 'CREATED', NOW() - INTERVAL 3 DAY),
  ('Mercadolibre', '2000001234', 101, 'AUD-001', 'DUPLICATED', NOW() - INTERVAL 2 DAY);

-- Deliveries by warehouse (Salidas x Almacen, 13000-13999): Mercado Libre orders assigned (status 6) with their
-- label stored (13001, 13003 already on picking list P13003, kit 13004 by Estafeta), without one (13002, at
-- Mercado Libre), with two labels (13005), downloaded (13009); one in another warehouse's location (13006); one
-- shipped (13007) and one packed (13008); two shipped whose carriers (FedEx, DHL through SrEnvios) track them (13010, 13011); a Linio (13020) and a Paris (13021) order whose labels their channels hold.
INSERT INTO m_configuration (name, value) VALUES
  ('MLC_ACCESS_TOKEN_CHML', 'APP_USR-elrevan-13'),
  ('ENDPOINT_LN_GETLABEL', 'http://127.0.0.1:8085/linio/label'),
  ('ENDPOINT_PARIS_GETLABEL', 'http://127.0.0.1:8085/paris/label'),
  ('LABEL_PRINT_ML_FEDEX', 'ZEBRA'), ('LABEL_PRINT_ML_ESTAFETA', 'LASER'), ('LABEL_PRINT_LN_FEDEX', 'LASER'),
  ('LABEL_PRINT_OT_FEDEX', 'LASER'), ('PRINT_RANGE_FEDEX', '1-1'), ('PRINT_RANGE_ESTAFETA', '1-1');
INSERT INTO warehouse (warehouse_id, warehouse_name, reference, warehouse_type_id, active) VALUES (13000, 'Almacen Sur', 'SUR', 1, 1);
INSERT INTO location (location_id, warehouse_id, location_name, location_type_id, barcode) VALUES (13000, 13000, 'S-01-01', 1, 'S0101');
INSERT INTO product (product_id, seller_sku, product_name, supplier_id, is_kit, user_id) VALUES
  (13010, 'KIT-13010', 'Kit Parlante + Cables', 1, 1, 1), (13011, 'CMP-13011', 'Cable Auxiliar', 1, 0, 1),
  (13012, 'CMP-13012', 'Parlante Mini', 1, 0, 1);
INSERT INTO product_kit (product_id, kit_product_id, quantity, user_id) VALUES (13010, 13011, 2, 1), (13010, 13012, 1, 1);
INSERT INTO sale_order_header (sale_order_id, customer_id, user_id, carrier_id, warehouse_id, count_items, multiguia_flag,
  reference_order_number, shipping_status, tracking_number, shipment_provider, shipping_recipient, shipping_id_number, date_add) VALUES
  (13001, 27, 1, 1, 1, 1, 0, '2000013001', 'ready_to_ship', 'FX1300001', 'Fedex', 'Rosa Fuentes', '41300001', NOW()),
  (13002, 27, 1, 1, 1, 1, 0, '2000013002', 'ready_to_ship', 'FX1300002', 'Fedex', 'Tomas Vidal', '41300002', NOW()),
  (13003, 27, 1, 1, 1, 1, 0, '2000013003', 'ready_to_ship', 'FX1300003', 'Fedex', 'Elena Paz', '41300003', NOW()),
  (13004, 27, 1, 15, 1, 1, 0, '2000013004', 'ready_to_ship', 'ES1300004', 'Estafeta', 'Diego Lara', '41300004', NOW()),
  (13005, 27, 1, 1, 1, 1, 2, '2000013005', 'ready_to_ship', 'FX1300051', 'Fedex', 'Sofia Reyes', '41300051', NOW()),
  (13006, 27, 1, 1, 13000, 1, 0, '2000013006', 'ready_to_ship', 'FX1300006', 'Fedex', 'Luis Toro', '41300006', NOW()),
  (13007, 27, 1, 1, 1, 1, 0, '2000013007', 'shipped', 'FX1300007', 'Fedex', 'Ana Rios', '41300007', NOW()),
  (13008, 27, 1, 1, 1, 1, 0, '2000013008', 'ready_to_ship', 'FX1300008', 'Fedex', 'Raul Vega', '41300008', NOW()),
  (13009, 27, 1, 1, 1, 1, 0, '2000013009', 'ready_to_ship', 'FX1300009', 'Fedex', 'Ivan Soto', '41300009', NOW()),
  (13020, 23, 1, 1, 1, 1, 0, 'LN13020', 'ready_to_ship', 'FX1302000', 'FEDEX', 'Marta Gil', 'LN-13020', NOW()),
  (13021, 112, 1, 1, 1, 1, 0, 'PA-13021', 'ready_to_ship', 'PA1302100', 'FEDEX', 'Jorge Mena', NULL, NOW()),
  (13010, 27, 1, 1, 1, 1, 0, '2000013010', 'shipped', 'FX1300010', 'Fedex', 'Paula Diaz', '41300010', NOW()),
  (13011, 27, 1, 6, 1, 1, 0, '2000013011', 'shipped', 'DHL1300011', 'DHL', 'Hugo Leal', '41300011', NOW());
INSERT INTO sale_order_detail (sale_order_detail_id, sale_order_id, product_id, quantity, unit_price_tax_inc, sale_order_status_id) VALUES
  (13001, 13001, 1, 1, 19990, 6), (13002, 13002, 2, 1, 7990, 6), (13003, 13003, 1, 1, 19990, 6),
  (13004, 13004, 13010, 2, 24990, 6), (13005, 13005, 1, 2, 19990, 7), (13006, 13006, 1, 1, 19990, 6),
  (13007, 13007, 2, 1, 7990, 11), (13008, 13008, 2, 1, 7990, 2), (13009, 13009, 1, 1, 19990, 6),
  (13020, 13020, 1, 1, 899, 6), (13021, 13021, 2, 1, 7990, 6), (13010, 13010, 1, 1, 19990, 11), (13011, 13011, 2, 1, 7990, 11);
INSERT INTO picking_list (sale_order_id, user_id, batch, warehouse_id) VALUES (13003, 1, 'P13003', 1);
-- The labels Mercado Libre gave for them (its stand-in's shipments 41300001, 41300004, 41300051 and 41300052).
INSERT INTO sale_order_tracking_number (sale_order_id, tracking_number, tracking_base64, date_created) VALUES
  (13001, NULL, 'JVBERi0xLjQKJeLjz9MKMSAwIG9iago8PC9UeXBlL1hPYmplY3QvU3VidHlwZS9JbWFnZS9XaWR0aCAyNDAvSGVpZ2h0IDYwL0xlbmd0aCAxMjcvQ29sb3JTcGFjZS9EZXZpY2VHcmF5L0JpdHNQZXJDb21wb25lbnQgOC9GaWx0ZXIvRmxhdGVEZWNvZGU+PnN0cmVhbQp4nO3PQQrAIAwEwP3/p9NalfZeSHuYRRPFIEzVuySVGmuWXOVsu1+vyRocp8yyVu3+2Fk/3gPzj3X/NLy8vLy8vLz94eXl5eXl5e0PLy8vLy8vb394eXl5eXl5+8PLy8vLy8vbH15eXl5eXt7+8PLy8vLy8vaHl/dP3gOu7X/PCmVuZHN0cmVhbQplbmRvYmoKNCAwIG9iago8PC9MZW5ndGggMTc4L0ZpbHRlci9GbGF0ZURlY29kZT4+c3RyZWFtCnicbc+xDoIwEAbgvU/xj5go9AqIYdMgTsagHVwbqaQmQIBifHypjHK3/Ml9d8l1rIOIOFxvOShCFCZ+jEeNwNQVR9aiYAXr2EEyNyXyBWTJODYicSHICbSDfDIv16X+rOSLuWuzoXg2AsR/JtODNY2yqjdtims7KOSjbqwelha9/dvHWVmrQCGnNW6qsUZV7SK+9KVuUgg+1cQ5LarTaFSK/O7En9m656d4lNPTX/lRQ/YKZW5kc3RyZWFtCmVuZG9iago2IDAgb2JqCjw8L1R5cGUvUGFnZS9NZWRpYUJveFswIDAgNjEyIDc5Ml0vUmVzb3VyY2VzPDwvUHJvY1NldCBbL1BERiAvVGV4dCAvSW1hZ2VCIC9JbWFnZUMgL0ltYWdlSV0vRm9udDw8L0YxIDIgMCBSL0YyIDMgMCBSPj4vWE9iamVjdDw8L2ltZzAgMSAwIFI+Pj4+L0NvbnRlbnRzIDQgMCBSL1BhcmVudCA1IDAgUj4+CmVuZG9iagoyIDAgb2JqCjw8L1R5cGUvRm9udC9TdWJ0eXBlL1R5cGUxL0Jhc2VGb250L0hlbHZldGljYS1Cb2xkL0VuY29kaW5nL1dpbkFuc2lFbmNvZGluZz4+CmVuZG9iagozIDAgb2JqCjw8L1R5cGUvRm9udC9TdWJ0eXBlL1R5cGUxL0Jhc2VGb250L0hlbHZldGljYS9FbmNvZGluZy9XaW5BbnNpRW5jb2Rpbmc+PgplbmRvYmoKNSAwIG9iago8PC9UeXBlL1BhZ2VzL0NvdW50IDEvS2lkc1s2IDAgUl0vSVRYVCgzLjguMS4wKT4+CmVuZG9iago3IDAgb2JqCjw8L1R5cGUvQ2F0YWxvZy9QYWdlcyA1IDAgUj4+CmVuZG9iago4IDAgb2JqCjw8L1Byb2R1Y2VyKGlUZXh0U2hhcnAuTEdQTHYyLkNvcmUgMy44LjEuMCkvQ3JlYXRpb25EYXRlKEQ6MjAyNjEyMTUxNDIxNTIrMDAnMDAnKS9Nb2REYXRlKEQ6MjAyNjEyMTUxNDIxNTIrMDAnMDAnKT4+CmVuZG9iagp4cmVmCjAgOQowMDAwMDAwMDAwIDY1NTM1IGYgCjAwMDAwMDAwMTUgMDAwMDAgbiAKMDAwMDAwMDczMSAwMDAwMCBuIAowMDAwMDAwODI0IDAwMDAwIG4gCjAwMDAwMDAyOTcgMDAwMDAgbiAKMDAwMDAwMDkxMiAwMDAwMCBuIAowMDAwMDAwNTQyIDAwMDAwIG4gCjAwMDAwMDA5NzcgMDAwMDAgbiAKMDAwMDAwMTAyMiAwMDAwMCBuIAp0cmFpbGVyCjw8L1NpemUgOS9Sb290IDcgMCBSL0luZm8gOCAwIFIvSUQgWzw2N2ExZTgzODIwZmJiZjFmMTU0MWYwZjM2MzBkZWNiNj48MWI2ZDJjOWNlNDJhMmQ5MDY1ZTYyNTg4MGQ2NGRkZDk+XT4+CnN0YXJ0eHJlZgoxMTU0CiUlRU9GCg==', NOW()),
  (13004, NULL, 'JVBERi0xLjQKJeLjz9MKMSAwIG9iago8PC9UeXBlL1hPYmplY3QvU3VidHlwZS9JbWFnZS9XaWR0aCAyNDAvSGVpZ2h0IDYwL0xlbmd0aCAxMjgvQ29sb3JTcGFjZS9EZXZpY2VHcmF5L0JpdHNQZXJDb21wb25lbnQgOC9GaWx0ZXIvRmxhdGVEZWNvZGU+PnN0cmVhbQp4nO3PQQrAIAwEwPz/01tqaqFnIfQwi2g0KE5ylqpU7tFTb9eyy6yyO9WNyjuy1+pnnpPPK133/cPvHoeXl5eXl5d3Pry8vLy8vLzz4eXl5eXl5Z0PLy8vLy8v73x4eXl5eXl558PLy8vLy8s7H15eXl5eXt758PL+yXsBDeN/zwplbmRzdHJlYW0KZW5kb2JqCjQgMCBvYmoKPDwvTGVuZ3RoIDE4Mi9GaWx0ZXIvRmxhdGVEZWNvZGU+PnN0cmVhbQp4nG3PPQ+CMBAG4L2/4h01UWhrAcNoABeNITbuDRRSFRq+/r8FRrlbLrnnveQ60oELirlDCibAg9CLUDTwTVNTJBY5yUlHLpK4rWDM45AloTjyaB78jIGdISuyS4dRVXpUe/km88GVsWBlHIwuLNHDaFo1qt7YGInRtcVN9Zux3csUU6twV8VHt25gJyoOjiP72t6U26FHX+o2BqeuXICKTXWdjIqRPmfxZ8LIW1Qq3fc/FEZHNAplbmRzdHJlYW0KZW5kb2JqCjYgMCBvYmoKPDwvVHlwZS9QYWdlL01lZGlhQm94WzAgMCAyODMuNSA0MjUuMl0vUmVzb3VyY2VzPDwvUHJvY1NldCBbL1BERiAvVGV4dCAvSW1hZ2VCIC9JbWFnZUMgL0ltYWdlSV0vRm9udDw8L0YxIDIgMCBSL0YyIDMgMCBSPj4vWE9iamVjdDw8L2ltZzAgMSAwIFI+Pj4+L0NvbnRlbnRzIDQgMCBSL1BhcmVudCA1IDAgUj4+CmVuZG9iagoyIDAgb2JqCjw8L1R5cGUvRm9udC9TdWJ0eXBlL1R5cGUxL0Jhc2VGb250L0hlbHZldGljYS1Cb2xkL0VuY29kaW5nL1dpbkFuc2lFbmNvZGluZz4+CmVuZG9iagozIDAgb2JqCjw8L1R5cGUvRm9udC9TdWJ0eXBlL1R5cGUxL0Jhc2VGb250L0hlbHZldGljYS9FbmNvZGluZy9XaW5BbnNpRW5jb2Rpbmc+PgplbmRvYmoKNSAwIG9iago8PC9UeXBlL1BhZ2VzL0NvdW50IDEvS2lkc1s2IDAgUl0vSVRYVCgzLjguMS4wKT4+CmVuZG9iago3IDAgb2JqCjw8L1R5cGUvQ2F0YWxvZy9QYWdlcyA1IDAgUj4+CmVuZG9iago4IDAgb2JqCjw8L1Byb2R1Y2VyKGlUZXh0U2hhcnAuTEdQTHYyLkNvcmUgMy44LjEuMCkvQ3JlYXRpb25EYXRlKEQ6MjAyNjEyMTUxNDIxNTIrMDAnMDAnKS9Nb2REYXRlKEQ6MjAyNjEyMTUxNDIxNTIrMDAnMDAnKT4+CmVuZG9iagp4cmVmCjAgOQowMDAwMDAwMDAwIDY1NTM1IGYgCjAwMDAwMDAwMTUgMDAwMDAgbiAKMDAwMDAwMDc0MCAwMDAwMCBuIAowMDAwMDAwODMzIDAwMDAwIG4gCjAwMDAwMDAyOTggMDAwMDAgbiAKMDAwMDAwMDkyMSAwMDAwMCBuIAowMDAwMDAwNTQ3IDAwMDAwIG4gCjAwMDAwMDA5ODYgMDAwMDAgbiAKMDAwMDAwMTAzMSAwMDAwMCBuIAp0cmFpbGVyCjw8L1NpemUgOS9Sb290IDcgMCBSL0luZm8gOCAwIFIvSUQgWzw3ZThlMzE1NTZhYWZkOTY5ZDBhNGMyZDUzMDE1OGFhZj48M2M3ZGQ1ZjdkYjAxZmU5NDhkNzk3YzY2NDE1YjcxYzU+XT4+CnN0YXJ0eHJlZgoxMTYzCiUlRU9GCg==', NOW()),
  (13005, 'FX1300051', 'JVBERi0xLjQKJeLjz9MKMSAwIG9iago8PC9UeXBlL1hPYmplY3QvU3VidHlwZS9JbWFnZS9XaWR0aCAyNDAvSGVpZ2h0IDYwL0xlbmd0aCAxNDAvQ29sb3JTcGFjZS9EZXZpY2VHcmF5L0JpdHNQZXJDb21wb25lbnQgOC9GaWx0ZXIvRmxhdGVEZWNvZGU+PnN0cmVhbQp4nO3PyQ3AIAwEQPfftHN4qSAP5zErhJGAlab7W6q6+lmz1bvd48z3tioPn1PNltVnnjfzZa6mOq/qHFfDy8vLy5tK3tXw8vLy8qaSdzW8vLy8vKnkXQ0vLy8vbyp5V8PLy8vLm0re1fDy8vLyppJ3Nby8vLy8qeRdDS8vLy9vKnlXw8v7J+8FSEZ/zwplbmRzdHJlYW0KZW5kb2JqCjQgMCBvYmoKPDwvTGVuZ3RoIDE3OS9GaWx0ZXIvRmxhdGVEZWNvZGU+PnN0cmVhbQp4nG3PywrCMBAF0H2+4i4r+JiJTZUupdaV+MrCbbBRIrS1D0H/3kRXQmc2F+bMwDSigYwJoRMCx4jni6nCpcTMlTdCVuMgDqIRKy3ClHkqoQtBmMhFCLOcwUvoq4hyW9jXSN9FuPYzrH5GgulrMtv1rjK9aV2d4lRfncHRvm03tBftzd3Dvu7Ac1JjbI17PAflri1slUKSL29JDarN05kU+TkIUvxvkvC4j2vtH/4A5odDBQplbmRzdHJlYW0KZW5kb2JqCjYgMCBvYmoKPDwvVHlwZS9QYWdlL01lZGlhQm94WzAgMCA2MTIgNzkyXS9SZXNvdXJjZXM8PC9Qcm9jU2V0IFsvUERGIC9UZXh0IC9JbWFnZUIgL0ltYWdlQyAvSW1hZ2VJXS9Gb250PDwvRjEgMiAwIFIvRjIgMyAwIFI+Pi9YT2JqZWN0PDwvaW1nMCAxIDAgUj4+Pj4vQ29udGVudHMgNCAwIFIvUGFyZW50IDUgMCBSPj4KZW5kb2JqCjIgMCBvYmoKPDwvVHlwZS9Gb250L1N1YnR5cGUvVHlwZTEvQmFzZUZvbnQvSGVsdmV0aWNhLUJvbGQvRW5jb2RpbmcvV2luQW5zaUVuY29kaW5nPj4KZW5kb2JqCjMgMCBvYmoKPDwvVHlwZS9Gb250L1N1YnR5cGUvVHlwZTEvQmFzZUZvbnQvSGVsdmV0aWNhL0VuY29kaW5nL1dpbkFuc2lFbmNvZGluZz4+CmVuZG9iago1IDAgb2JqCjw8L1R5cGUvUGFnZXMvQ291bnQgMS9LaWRzWzYgMCBSXS9JVFhUKDMuOC4xLjApPj4KZW5kb2JqCjcgMCBvYmoKPDwvVHlwZS9DYXRhbG9nL1BhZ2VzIDUgMCBSPj4KZW5kb2JqCjggMCBvYmoKPDwvUHJvZHVjZXIoaVRleHRTaGFycC5MR1BMdjIuQ29yZSAzLjguMS4wKS9DcmVhdGlvbkRhdGUoRDoyMDI2MTIxNTE0MjE1MiswMCcwMCcpL01vZERhdGUoRDoyMDI2MTIxNTE0MjE1MiswMCcwMCcpPj4KZW5kb2JqCnhyZWYKMCA5CjAwMDAwMDAwMDAgNjU1MzUgZiAKMDAwMDAwMDAxNSAwMDAwMCBuIAowMDAwMDAwNzQ1IDAwMDAwIG4gCjAwMDAwMDA4MzggMDAwMDAgbiAKMDAwMDAwMDMxMCAwMDAwMCBuIAowMDAwMDAwOTI2IDAwMDAwIG4gCjAwMDAwMDA1NTYgMDAwMDAgbiAKMDAwMDAwMDk5MSAwMDAwMCBuIAowMDAwMDAxMDM2IDAwMDAwIG4gCnRyYWlsZXIKPDwvU2l6ZSA5L1Jvb3QgNyAwIFIvSW5mbyA4IDAgUi9JRCBbPDEyNjhkNTRlOTU3ZDRjOGZmOTQ3ZDBhYjg4YTAzYTk3Pjw5ZDk3NjA3M2MwYzUxMDAxNzk2ZDY5NzQ0MWZmZjk1Nz5dPj4Kc3RhcnR4cmVmCjExNjgKJSVFT0YK', NOW() - INTERVAL 1 MINUTE),
  (13005, 'FX1300052', 'JVBERi0xLjQKJeLjz9MKMSAwIG9iago8PC9UeXBlL1hPYmplY3QvU3VidHlwZS9JbWFnZS9XaWR0aCAyNDAvSGVpZ2h0IDYwL0xlbmd0aCAxMjgvQ29sb3JTcGFjZS9EZXZpY2VHcmF5L0JpdHNQZXJDb21wb25lbnQgOC9GaWx0ZXIvRmxhdGVEZWNvZGU+PnN0cmVhbQp4nO3PUQoAIQgFQO9/aXcr3QsEsh/zCA1SaDLvEpGR65wSu7yt+36NqMF1i1PqZPee6c2szW/q7F9+9zq8vLy8vLy88+Hl5eXl5eWdDy8vLy8vL+98eHl5eXl5eefDy8vLy8vLOx9eXl5eXl7e+fDy8vLy8vLOh5f3T94HE/EIRwplbmRzdHJlYW0KZW5kb2JqCjQgMCBvYmoKPDwvTGVuZ3RoIDE3OC9GaWx0ZXIvRmxhdGVEZWNvZGU+PnN0cmVhbQp4nG3PwQrCMAwG4Huf4j8qqEvq6mRH0XkSnfbgtbgqFbY5N0Hf3tadhCWXH/IlkEY0kDEh9ILAMeJ5MlO4lIhceSOsa+QiF41YaRGmzDMJXQjCVCYhRBmDl9BXMcpsYd9jfRfhWm9Y9UaC6WfWtu1cZTrzdHWKU311Bkf7se3Q3uhg7h52dQuek5pgZ9zjNSj3z8JWKST58pbUoNq+nEmRnYMgJf/NIjzu40b7h7/mo0MGCmVuZHN0cmVhbQplbmRvYmoKNiAwIG9iago8PC9UeXBlL1BhZ2UvTWVkaWFCb3hbMCAwIDYxMiA3OTJdL1Jlc291cmNlczw8L1Byb2NTZXQgWy9QREYgL1RleHQgL0ltYWdlQiAvSW1hZ2VDIC9JbWFnZUldL0ZvbnQ8PC9GMSAyIDAgUi9GMiAzIDAgUj4+L1hPYmplY3Q8PC9pbWcwIDEgMCBSPj4+Pi9Db250ZW50cyA0IDAgUi9QYXJlbnQgNSAwIFI+PgplbmRvYmoKMiAwIG9iago8PC9UeXBlL0ZvbnQvU3VidHlwZS9UeXBlMS9CYXNlRm9udC9IZWx2ZXRpY2EtQm9sZC9FbmNvZGluZy9XaW5BbnNpRW5jb2Rpbmc+PgplbmRvYmoKMyAwIG9iago8PC9UeXBlL0ZvbnQvU3VidHlwZS9UeXBlMS9CYXNlRm9udC9IZWx2ZXRpY2EvRW5jb2RpbmcvV2luQW5zaUVuY29kaW5nPj4KZW5kb2JqCjUgMCBvYmoKPDwvVHlwZS9QYWdlcy9Db3VudCAxL0tpZHNbNiAwIFJdL0lUWFQoMy44LjEuMCk+PgplbmRvYmoKNyAwIG9iago8PC9UeXBlL0NhdGFsb2cvUGFnZXMgNSAwIFI+PgplbmRvYmoKOCAwIG9iago8PC9Qcm9kdWNlcihpVGV4dFNoYXJwLkxHUEx2Mi5Db3JlIDMuOC4xLjApL0NyZWF0aW9uRGF0ZShEOjIwMjYxMjE1MTQyMTUyKzAwJzAwJykvTW9kRGF0ZShEOjIwMjYxMjE1MTQyMTUyKzAwJzAwJyk+PgplbmRvYmoKeHJlZgowIDkKMDAwMDAwMDAwMCA2NTUzNSBmIAowMDAwMDAwMDE1IDAwMDAwIG4gCjAwMDAwMDA3MzIgMDAwMDAgbiAKMDAwMDAwMDgyNSAwMDAwMCBuIAowMDAwMDAwMjk4IDAwMDAwIG4gCjAwMDAwMDA5MTMgMDAwMDAgbiAKMDAwMDAwMDU0MyAwMDAwMCBuIAowMDAwMDAwOTc4IDAwMDAwIG4gCjAwMDAwMDEwMjMgMDAwMDAgbiAKdHJhaWxlcgo8PC9TaXplIDkvUm9vdCA3IDAgUi9JbmZvIDggMCBSL0lEIFs8NTlkYzA4NjBlODc3MjAwZGQzZTBjMGJkYmYyNzM1N2Q+PDk2Yzc4MDFkZWY1Nzk0MDUzNDlmNDZmODNlOGYwMjkxPl0+PgpzdGFydHhyZWYKMTE1NQolJUVPRgo=', NOW());
INSERT INTO sale_order_tracking_number (sale_order_id, tracking_base64, date_created)
  SELECT 13003, tracking_base64, NOW() FROM sale_order_tracking_number WHERE sale_order_id = 13001;
