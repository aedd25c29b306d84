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
  (11, 'Carga Masiva'), (23, 'Linio'), (27, 'Mercadolibre'), (80, 'Claroshop'), (81, 'Walmart'), (86, 'Mercadolibre Full'),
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

-- Bulk loads (ids 8000-8999): a product that the sale-order workbook names by seller_sku or reference,
-- and one that the Walmart fulfilment sheet names by SKU.
INSERT INTO product (product_id, seller_sku, reference, product_name, supplier_id, cost) VALUES
  (8001, 'CM-8001', 'CM-REF-8001', 'Bocina Portatil', 1, 116),
  (8002, 'WM-8002', 'WM-REF-8002', 'Lampara LED', 1, 58);
-- Salidas (WarehouseDeliveryOrderList) (ids 12000-12999). Its last action, and the statuses of a purchase line.
INSERT INTO merchant_action (action_name, action_form, action_active, action_order) VALUES
  ('SyncZoho', 'WarehouseDeliveryOrderList', 1, 16);
INSERT INTO purchase_order_status (purchase_order_status_id, status_name) VALUES (1, 'Pendiente'), (2, 'Recibido');
-- A warehouse user without the right to change stock (signs in as bodega12 / bodega12).
INSERT INTO `user` (user_id, user_name, email, password, warehouse_id, warehouse_changestock, printer1)
VALUES (12000, 'bodega12', 'bodega12@elrevan.local', SHA2('bodega12', 256), 1, 0, 'ZebraAlmacen');
-- RedPack's account (its web service is the stand-in, App.config wsRedPack.Url).
INSERT INTO m_configuration (name, value) VALUES
  ('RedPack_ID', '1207'), ('RedPack_PIN', 'redpack-pin'), ('RedPack_Cliente', '120700');

-- Products: a kit (12003) of two components (12005 x2, 12006 x1); 12008 comes one per package.
INSERT INTO product (product_id, seller_sku, product_name, supplier_id, cost_tax_inc, cost_tax_exc, is_kit, package_quantity, user_id) VALUES
  (12001, 'S12-AUD', 'Audifonos de surtido', 1, 5950, 5000, 0, 0, 1), (12002, 'S12-CAB', 'Cable de refaccion', 1, 1190, 1000, 0, 0, 1),
  (12003, 'S12-KIT', 'Kit de garantia', 1, 8330, 7000, 1, 0, 1), (12004, 'S12-PAR', 'Parlante cancelado', 1, 2380, 2000, 0, 0, 1),
  (12005, 'S12-KA', 'Componente A', 1, 1190, 1000, 0, 0, 1), (12006, 'S12-KB', 'Componente B', 1, 1190, 1000, 0, 0, 1),
  (12007, 'S12-PEN', 'Teclado pendiente', 1, 3570, 3000, 0, 0, 1), (12008, 'S12-GEN', 'Mouse de salida', 1, 2380, 2000, 0, 1, 1);
INSERT INTO product_kit (product_id, kit_product_id, quantity, user_id) VALUES (12003, 12005, 2, 1), (12003, 12006, 1, 1);
-- Locations of warehouse 1; OC-12003 and OC-12004 are named after spare-parts orders' references.
INSERT INTO location (location_id, warehouse_id, location_name, location_type_id) VALUES
  (12001, 1, 'A-12-01', 1), (12003, 1, 'OC-12003', 1), (12004, 1, 'OC-12004', 1), (12010, 1, 'A-12-10', 1),
  (12012, 1, 'A-12-12', 1), (12013, 1, 'A-12-13', 1);
INSERT INTO product_location (product_id, location_id, quantity, c1) VALUES
  (12001, 12001, 10, 5000), (12002, 12001, 5, 1000), (12002, 12003, 4, 1000), (12002, 12004, 2, 1000), (12004, 12010, 7, 2000),
  (12005, 12012, 1, 1000), (12006, 12012, 1, 1000), (12007, 12013, 5, 3000);

-- Orders of channel Paris (112), one per action; warehouse_id is the location their stock was taken from.
INSERT INTO sale_order_header (sale_order_id, customer_id, user_id, sale_order_type_id, carrier_id, warehouse_id, location_id_kit,
  reference_order_number, shipping_status, tracking_number, shipping_recipient, shipping_address1, shipping_city, mediation_status, date_add) VALUES
  (12001, 112, 1, 1, 1, NULL, NULL, 'S12-SURTIDO', 'pending', NULL, 'Rosa Campos', 'Av. Matta 120', 'Santiago', '', NOW()),
  (12002, 112, 1, 1, 1, NULL, NULL, 'S12-SINSTOCK', 'pending', NULL, 'Rosa Campos', 'Av. Matta 120', 'Santiago', '', NOW()),
  (12003, 112, 1, 2, 1, NULL, NULL, 'OC-12003', 'pending', NULL, 'Rosa Campos', 'Av. Matta 120', 'Santiago', '', NOW()),
  (12004, 112, 1, 2, 1, NULL, NULL, 'OC-12004', 'pending', NULL, 'Rosa Campos', 'Av. Matta 120', 'Santiago', '', NOW()),
  (12005, 112, 1, 1, 1, NULL, NULL, 'S12-GARCOMP', 'delivered', NULL, 'Ivan Paz', 'Los Pinos 45', 'Temuco', '', NOW()),
  (12006, 112, 1, 1, 1, NULL, NULL, 'S12-GARPAR', 'delivered', NULL, 'Ivan Paz', 'Los Pinos 45', 'Temuco', '', NOW()),
  (12007, 112, 1, 1, 1, NULL, NULL, 'S12-GARKIT', 'delivered', NULL, 'Ivan Paz', 'Los Pinos 45', 'Temuco', '', NOW()),
  (12008, 112, 1, 2, 1, NULL, NULL, 'S12-GARREF', 'delivered', NULL, 'Ivan Paz', 'Los Pinos 45', 'Temuco', '', NOW()),
  (12009, 112, 1, 1, 1, NULL, NULL, 'S12-OC', 'pending', NULL, 'Ivan Paz', 'Los Pinos 45', 'Temuco', 'claim_opened', NOW()),
  (12010, 112, 1, 1, 1, 12010, NULL, 'S12-CANCEL', 'pending', NULL, 'Eva Lagos', 'Prat 300', 'Iquique', '', NOW()),
  (12011, 112, 1, 1, 1, NULL, NULL, 'S12-CANCEL-NO', 'pending', NULL, 'Eva Lagos', 'Prat 300', 'Iquique', '', NOW()),
  (12012, 112, 1, 1, 1, 12012, '12012', 'S12-CANCELKIT', 'pending', NULL, 'Eva Lagos', 'Prat 300', 'Iquique', '', NOW()),
  (12013, 112, 1, 1, 1, 12013, NULL, 'S12-PENDIENTE', 'pending', NULL, 'Eva Lagos', 'Prat 300', 'Iquique', '', NOW()),
  (12014, 112, 1, 1, 1, NULL, NULL, 'S12-STATUS', 'shipped', NULL, 'Eva Lagos', 'Prat 300', 'Iquique', '', NOW()),
  (12015, 112, 1, 1, 1, NULL, NULL, 'S12-DEVOL', 'delivered', NULL, 'Eva Lagos', 'Prat 300', 'Iquique', '', NOW()),
  (12016, 112, 1, 1, 13, NULL, NULL, 'S12-GUIA', 'pending', 'RP0012016', 'Eva Lagos', 'Prat 300', 'Iquique', '', NOW()),
  (12017, 112, 1, 1, 13, NULL, NULL, 'S12-REDPACK', 'shipped', NULL, 'Tomas Vidal', 'Colon 900', 'Arica', '', NOW()),
  (12018, 112, 1, 1, 1, NULL, NULL, 'S12-IENVIOS', 'shipped', NULL, 'Tomas Vidal', 'Colon 900', 'Arica', '', NOW()),
  (12019, 112, 1, 1, 1, NULL, NULL, 'S12-IENVIOS-X', 'shipped', NULL, 'Tomas Vidal', 'Colon 900', 'Arica', '', NOW()),
  (12020, 112, 1, 1, 1, NULL, NULL, 'S12-FEDEX', 'shipped', NULL, 'Tomas Vidal', 'Colon 900', 'Arica', '', NOW()),
  (12021, 112, 1, 1, 15, NULL, NULL, 'S12-ESTAFETA', 'shipped', NULL, 'Tomas Vidal', 'Colon 900', 'Arica', '', NOW()),
  (12022, 112, 1, 1, 6, NULL, NULL, 'S12-DHL', 'shipped', NULL, 'Tomas Vidal', 'Colon 900', 'Arica', '', NOW());
INSERT INTO sale_order_detail (sale_order_detail_id, sale_order_id, product_id, quantity, unit_price_tax_inc, sale_order_status_id) VALUES
  (12001, 12001, 12001, 2, 19990, 1), (12002, 12002, 12002, 50, 1990, 1), (12003, 12003, 12002, 1, 1990, 1),
  (12004, 12004, 12002, 1, 1990, 1), (12005, 12005, 12008, 1, 7990, 12), (12030, 12005, 12006, 2, 2990, 12),
  (12006, 12006, 12008, 3, 7990, 12), (12007, 12007, 12003, 2, 27990, 12), (12008, 12008, 12008, 1, 7990, 12),
  (12009, 12009, 12008, 2, 7990, 1), (12010, 12010, 12004, 3, 9990, 6), (12011, 12011, 12008, 1, 7990, 6),
  (12012, 12012, 12003, 1, 27990, 6), (12013, 12013, 12007, 2, 12990, 6), (12014, 12014, 12008, 1, 7990, 7),
  (12015, 12015, 12008, 1, 7990, 12), (12016, 12016, 12008, 1, 7990, 1), (12017, 12017, 12008, 1, 7990, 11),
  (12018, 12018, 12008, 1, 7990, 11), (12019, 12019, 12008, 1, 7990, 11), (12020, 12020, 12008, 1, 7990, 11),
  (12021, 12021, 12008, 1, 7990, 11), (12022, 12022, 12008, 1, 7990, 11);
-- Labels the carriers gave: a stored PDF (DescargarGuia) and the shipments whose status EstatusPaqueteria asks.
INSERT INTO sale_order_tracking_number (sale_order_id, tracking_number, tracking_base64, label_type) VALUES
  (12016, 'RP0012016', 'JVBERi0xLjQKMSAwIG9iago8PCAvVHlwZSAvQ2F0YWxvZyAvUGFnZXMgMiAwIFIgPj4KZW5kb2JqCjIgMCBvYmoKPDwgL1R5cGUgL1BhZ2VzIC9LaWRzIFszIDAgUl0gL0NvdW50IDEgPj4KZW5kb2JqCjMgMCBvYmoKPDwgL1R5cGUgL1BhZ2UgL1BhcmVudCAyIDAgUiAvTWVkaWFCb3ggWzAgMCAyODggNDMyXSAvQ29udGVudHMgNCAwIFIgL1Jlc291cmNlcyA8PCAvRm9udCA8PCAvRjEgNSAwIFIgPj4gPj4gPj4KZW5kb2JqCjQgMCBvYmoKPDwgL0xlbmd0aCA0NSA+PgpzdHJlYW0KQlQgL0YxIDE4IFRmIDMwIDM4MCBUZCAoR3VpYSBSUDAwMTIwMTYpIFRqIEVUCmVuZHN0cmVhbQplbmRvYmoKNSAwIG9iago8PCAvVHlwZSAvRm9udCAvU3VidHlwZSAvVHlwZTEgL0Jhc2VGb250IC9IZWx2ZXRpY2EgPj4KZW5kb2JqCnhyZWYKMCA2CjAwMDAwMDAwMDAgNjU1MzUgZiAKMDAwMDAwMDAwOSAwMDAwMCBuIAowMDAwMDAwMDU4IDAwMDAwIG4gCjAwMDAwMDAxMTUgMDAwMDAgbiAKMDAwMDAwMDI0MSAwMDAwMCBuIAowMDAwMDAwMzM2IDAwMDAwIG4gCnRyYWlsZXIKPDwgL1NpemUgNiAvUm9vdCAxIDAgUiA+PgpzdGFydHhyZWYKNDA2CiUlRU9GCg==', 1);
INSERT INTO shipping_label_info (sale_order_id, tracking_number, carrier_name) VALUES
  (12016, 'RP0012016', 'REDPACK'), (12017, 'RP0012017', 'REDPACK'), (12018, 'IE0012018', 'iEnvios'), (12019, 'IE0012019', 'iEnvios'),
  (12020, 'FX100012020', 'FEDEX'), (12021, '8055241528464712021000', 'ESTAFETA'), (12022, 'DHL0012022', 'DHL');
-- Shipping, warranty and return labels. The warehouse that ships and receives returns.
UPDATE warehouse SET address_1 = 'Av. Matta 1000', address_2 = 'Santiago Centro', company = 'ELNOREN SPA',
  contact_name = 'Bodega Elnoren', contact_phone = '+56220001000', contact_email = 'bodega@elrevan.local', country = 'CL',
  city = 'Santiago', state = 'Region Metropolitana', statecode = 'RM', zipcode = '8320000',
  comments_reference = 'Porton azul' WHERE warehouse_id = 1;

-- Carriers' addresses on the service stand-in, and their keys.
INSERT INTO m_configuration (name, value) VALUES
  ('ENDPOINT_ENVIAMESELLER', 'http://127.0.0.1:8085/enviame/shipments'),
  ('ENPOINT _ENVIAME_APIKEY', 'elrevan-enviame'),
  ('ENPOINT_ENIAMELABELS', 'http://127.0.0.1:8085/enviame/labels'),
  ('ENDPOINT_HANDU_USER', 'elrevan'), ('ENDPOINT_HANDU_PASS', 'handu-pass'),
  ('ENDPOINT_HANDU_NAL_LABEL', 'http://127.0.0.1:8085/handu/guias'),
  ('ENDPOINT_99MINUTOS', 'http://127.0.0.1:8085/99minutos/'), ('ENDPOINT_99MINUTOS_APIKEY', 'elrevan-99min'),
  ('ENDPOINT_WSP', 'http://127.0.0.1:8085/wsp/'), ('ENDPOINT_WSP_APIKEY', 'elrevan-wsp'),
  ('ENDPOINT_ESTAFETACREATELABEL', 'http://127.0.0.1:8085/estafeta/label/');
INSERT INTO carrier_credentials (carrier_name, title, value) VALUES
  ('IENVIAME', 'UrlQuotes', 'http://127.0.0.1:8085/enviame/rates'),
  ('IENVIAME', 'UrlShipments', 'http://127.0.0.1:8085/enviame/shipments'),
  ('FEDEX', 'Url', 'http://127.0.0.1:8085/fedex/ship/'), ('FEDEX', 'Key', 'elrevan-fedex'),
  ('FEDEX', 'Password', 'fedex-pass'), ('FEDEX', 'AccountNumber', '510087000'), ('FEDEX', 'MeterNumber', '119000000'),
  ('IENVIOS', 'Url', 'http://127.0.0.1:8085/ienvios/'), ('IENVIOS', 'Token', 'ienvios-token');
INSERT INTO m_configuration_apis (nombreEndpoint, header_key, header_values, params_key, params_values) VALUES
  ('ENDPOINT_QUOTE_IENVIAME', 'api-key|Accept', 'elrevan-enviame|application/json', 'country', 'CL'),
  ('ENDPOINT_SHIPMENT_IENVIAME', 'api-key|Accept', 'elrevan-enviame|application/json', 'country', 'CL');
INSERT INTO enviame_providers (provider, status) VALUES
  ('CHILEXPRESS', 1), ('FEDEX', 1), ('ESTAFETA', 1), ('HANDU', 1), ('IENVIOS', 1), ('WSP', 1);
INSERT INTO carrier (carrier_id, carrier_name, active) VALUES
  (11001, 'CHILEXPRESS', 1), (11002, 'HANDU', 1), (11003, 'IENVIOS', 1), (11004, 'WSP', 1);
INSERT INTO sale_order_folio (folio, estatus, carrier_id) VALUES
  (11000101, 1, 6), (11000102, 1, 6), (11000103, 1, 6), (11000104, 1, 6), (11000105, 1, 6), (11000106, 1, 6);
INSERT INTO `99Minutos_deliveryType` (DeliveryType_code, serviceType_status) VALUES
  ('next_day', 1), ('same_day', 1), ('co2_free', 0);
INSERT INTO tarifas_wsp VALUES
  ('PROVIDENCIA', 'TERRESTRE', 350, 2990, 3990, 4990, 5990, 6990, 7990, 8990, 9990, 11990, 13990, 15990),
  ('VALPARAISO', 'TERRESTRE', 450, 3990, 4990, 5990, 6990, 7990, 8990, 9990, 10990, 12990, 14990, 16990);
INSERT INTO zipcode_state (zipcode, state) VALUES ('7500000', 'Region Metropolitana'), ('8320000', 'Region Metropolitana');

-- Orders that get labels: one per carrier (11001-11008), quoting (11010), warranty (11011), return (11012),
-- tracking history (11013), no address (11020), a zipcode FedEx refuses (11021), a label already made (11022).
INSERT INTO sale_order_header (sale_order_id, customer_id, user_id, sale_order_type_id, sale_order_status_id, carrier_id,
  warehouse_id, reference_order_number, tracking_number, shipping_recipient, shipping_state, shippinig_statecode,
  shipping_neighborhood, shipping_municipality, shipping_address1, shipping_address2, shipping_city, shipping_phone,
  shipping_zipcode, comments, total_price_tax_inc, status_create_shipping_label, payment_id) VALUES
  (11001, 112, 1, 1, 1, 1, 1, 'SHIP-11001', NULL, 'Ana Fuentes', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1001', 'Depto 1', 'Providencia', '+56911001001', '7500000', 'Timbre 1', 19990, 0, 1),
  (11002, 112, 1, 1, 1, 1, 1, 'SHIP-11002', NULL, 'Beto Gomez', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1002', 'Depto 2', 'Providencia', '+56911001002', '7500000', 'Timbre 2', 19990, 0, 1),
  (11003, 112, 1, 1, 1, 1, 1, 'SHIP-11003', NULL, 'Carla Herrera', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1003', 'Depto 3', 'Providencia', '+56911001003', '7500000', 'Timbre 3', 19990, 0, 1),
  (11004, 112, 1, 1, 1, 1, 1, 'SHIP-11004', NULL, 'Diego Ibarra', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1004', 'Depto 4', 'Providencia', '+56911001004', '7500000', 'Timbre 4', 19990, 0, 1),
  (11005, 112, 1, 1, 1, 1, 1, 'SHIP-11005', NULL, 'Elena Jara', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1005', 'Depto 5', 'Providencia', '+56911001005', '7500000', 'Timbre 5', 19990, 0, 1),
  (11006, 112, 1, 1, 1, 1, 1, 'SHIP-11006', NULL, 'Felipe Lagos', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1006', 'Depto 6', 'Providencia', '+56911001006', '7500000', 'Timbre 6', 19990, 0, 1),
  (11007, 112, 1, 1, 1, 1, 1, 'SHIP-11007', NULL, 'Gloria Mena', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1007', 'Depto 7', 'Providencia', '+56911001007', '7500000', 'Timbre 7', 19990, 0, 1),
  (11008, 112, 1, 1, 1, 1, 1, 'SHIP-11008', NULL, 'Hugo Nunez', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1008', 'Depto 8', 'Providencia', '+56911001008', '7500000', 'Timbre 8', 19990, 0, 1),
  (11010, 112, 1, 1, 1, 1, 1, 'SHIP-11010', NULL, 'Ines Ortiz', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1010', 'Depto 10', 'Providencia', '+56911001010', '7500000', 'Timbre 10', 19990, 0, 1),
  (11011, 112, 1, 1, 18, 1, 1, 'SHIP-11011', 'FWD11011', 'Jorge Pinto', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1011', 'Depto 11', 'Providencia', '+56911001011', '7500000', 'Timbre 11', 19990, 0, 1),
  (11012, 112, 1, 1, 23, 1, 1, 'SHIP-11012', 'FWD11012', 'Karen Quiroz', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1012', 'Depto 12', 'Providencia', '+56911001012', '7500000', 'Timbre 12', 19990, 0, 1),
  (11013, 112, 1, 1, 11, 1, 1, 'SHIP-11013', 'TRK11013', 'Luis Reyes', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1013', 'Depto 13', 'Providencia', '+56911001013', '7500000', 'Timbre 13', 19990, 0, 1),
  (11020, 112, 1, 1, 1, 1, 1, 'SHIP-11020', NULL, 'Marta Soto', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', NULL, NULL, 'Providencia', '+56911001020', '7500000', 'Sin direccion', 19990, 0, 1),
  (11021, 112, 1, 1, 1, 1, 1, 'SHIP-11021', NULL, 'Nora Toro', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1021', 'Depto 21', 'Providencia', '+56911001021', NULL, 'Sin codigo postal', 19990, 0, 1),
  (11022, 112, 1, 1, 1, 1, 1, 'SHIP-11022', 'DONE11022', 'Oscar Ulloa', 'Region Metropolitana', 'RM', 'Providencia', 'Providencia', 'Los Leones 1022', 'Depto 22', 'Providencia', '+56911001022', '7500000', 'Ya etiquetado', 19990, 1, 1);
INSERT INTO sale_order_detail (sale_order_detail_id, sale_order_id, product_id, quantity, unit_price_tax_inc, unit_price_tax_exc,
  sale_order_status_id) VALUES
  (11001, 11001, 1, 1, 19990, 16798, 1), (11002, 11002, 1, 1, 19990, 16798, 1), (11003, 11003, 1, 1, 19990, 16798, 1),
  (11004, 11004, 1, 1, 19990, 16798, 1), (11005, 11005, 1, 1, 19990, 16798, 1), (11006, 11006, 1, 1, 19990, 16798, 1),
  (11007, 11007, 1, 1, 19990, 16798, 1), (11008, 11008, 1, 1, 19990, 16798, 1), (11010, 11010, 1, 1, 19990, 16798, 1),
  (11011, 11011, 1, 1, 19990, 16798, 18), (11012, 11012, 1, 1, 19990, 16798, 23), (11013, 11013, 1, 1, 19990, 16798, 11),
  (11020, 11020, 1, 1, 19990, 16798, 1), (11021, 11021, 1, 1, 19990, 16798, 1), (11022, 11022, 1, 1, 19990, 16798, 1);
INSERT INTO sale_order_warranty (sale_order_warranty_id, sale_order_id, warranty_type_id) VALUES (11011, 11011, 1);
INSERT INTO shipping_label_info (sale_order_id, tracking_number, carrier_name, service_type, shipment_cost, shipment_type, user_id, date_created) VALUES
  (11011, 'FWD11011', 'FEDEX', 'express', '5990', 1, 1, NOW() - INTERVAL 5 DAY),
  (11012, 'FWD11012', 'FEDEX', 'express', '5990', 1, 1, NOW() - INTERVAL 5 DAY);
INSERT INTO sale_order_tracking_history (sale_order_id, carrier_name, tracking_number, status_name, date_tracking) VALUES
  (11013, 'FEDEX', 'TRK11013', 'Recolectado', NOW() - INTERVAL 3 DAY),
  (11013, 'FEDEX', 'TRK11013', 'Entregado', NOW() - INTERVAL 1 DAY),
  (11013, 'FEDEX', 'TRK11013', 'En transito', NOW() - INTERVAL 2 DAY);
-- Invoicing (Bsale): the service's addresses and token (the service stand-in here), the customers whose documents
-- may take credit notes, and the document types the documents list names.
INSERT INTO m_configuration (name, value) VALUES
  ('ENDPOINT_BSALE_URL', 'http://127.0.0.1:8085/bsale/v1/documents.json'),
  ('ENDPOINT_BSALE_URL_BASE', 'http://127.0.0.1:8085/bsale/v1/'),
  ('ENDPOINT_BSALE_TOKE_PROD', 'bsale-token'),
  ('BSALE_CUST_ID_ACTIVE', '27|112');
INSERT INTO Bsale_doc_type (doc_type_id, doc_type_name) VALUES (2, 'NOTA DE CREDITO'), (5, 'FACTURA'), (22, 'BOLETA');

-- Orders the invoicing log issues documents for (10000-10999): Mercadolibre (27), Paris (112), Ripley (113) and
-- Linio (23), each with what its marketplace tells of the buyer's billing; a claim and a kit line to colour; two
-- documents already issued for 10003, and one Bsale doesn't hold for 10019.
INSERT INTO sale_order_header (sale_order_id, customer_id, user_id, channel_id, sale_order_type_id, carrier_id, warehouse_id,
  reference_order_number, shipping_status, tracking_number, shipment_provider, shipping_recipient, shipping_neighborhood,
  shipping_address1, shipping_address2, shipping_city, shipping_id_number, shipping_cost, linio_order_number, mediation_status, date_add) VALUES
  (10001, 27, 1, 1, 1, 1, 1, 'B10-0001', 'ready_to_ship', 'FX100010001', 'Fedex', 'Juan Soto', 'Providencia', 'Los Leones 100', NULL, 'Santiago', '4510001', 0, NULL, 'claim_opened', NOW()),
  (10002, 27, 1, 1, 1, 1, 1, 'B10-0002', 'ready_to_ship', 'FX100010002', 'Fedex', 'Juan Soto', 'Providencia', 'Los Leones 100', NULL, 'Santiago', '4510002', 0, NULL, '', NOW()),
  (10003, 27, 1, 1, 1, 1, 1, 'B10-0003', 'shipped', 'FX100010003', 'Fedex', 'Ines Mora', 'Nunoa', 'Irarrazaval 300', NULL, 'Santiago', '4510003', 0, NULL, '', NOW()),
  (10004, 27, 1, 1, 1, 1, 1, 'B10-0004', 'shipped', 'FX100010004', 'Fedex', 'Luis Pino', 'Macul', 'Macul 400', 'Casa 4', 'Santiago', '4510004', 0, NULL, '', NOW()),
  (10005, 113, 1, NULL, 1, 15, 1, 'B10-0005', 'shipped', 'ES100010005', NULL, 'Rosa Lagos', 'Centro', 'Av. Matta 500', NULL, 'Santiago', 'RP-10005', 0, NULL, '', NOW()),
  (10006, 27, 1, 1, 1, 1, 1, 'B10-0006', 'shipped', 'FX100010006', 'Fedex', 'Ana Vidal', 'Providencia', 'Suecia 600', 'Depto 6', 'Santiago', '4510006', 0, NULL, '', NOW()),
  (10007, 112, 1, NULL, 1, 15, 1, 'B10-0007', 'shipped', 'ES100010007', NULL, 'Marta Gil', 'Centro', 'Bandera 700', NULL, 'Santiago', 'PA-10007', 2990, NULL, '', NOW()),
  (10008, 113, 1, NULL, 1, 15, 1, 'B10-0008', 'shipped', 'ES100010008', NULL, 'Rosa Lagos', 'Centro', 'Av. Matta 800', NULL, 'Santiago', 'RP-10008', 0, NULL, '', NOW()),
  (10009, 23, 1, 2, 1, 15, 1, 'B10-0009', 'shipped', 'ES100010009', 'Estafeta', 'Pablo Rios', 'Centro', 'Serrano 900', NULL, 'Santiago', 'LNI-10009', 0, 'LN-10009', '', NOW()),
  (10010, 27, 1, 1, 1, 1, 1, 'B10-0010', 'shipped', 'FX100010010', 'Fedex', 'Jorge Ruiz', 'Las Condes', 'Apoquindo 1000', NULL, 'Santiago', '4510010', 0, NULL, '', NOW()),
  (10011, 27, 1, 1, 1, 1, 1, 'B10-0011', 'shipped', 'FX100010011', 'Fedex', 'Camila Soto', 'Nunoa', 'Irarrazaval 1100', NULL, 'Santiago', '4510011', 0, NULL, '', NOW()),
  (10012, 27, 1, 1, 1, 1, 1, 'B10-0012', 'shipped', 'FX100010012', 'Fedex', 'Jorge Ruiz', 'Las Condes', 'Apoquindo 1200', NULL, 'Santiago', '4510012', 0, NULL, '', NOW()),
  (10013, 27, 1, 1, 1, 1, 1, 'B10-0013', 'shipped', 'FX100010013', 'Fedex', 'Jorge Ruiz', 'Las Condes', 'Apoquindo 1200', NULL, 'Santiago', '4510013', 0, NULL, '', NOW()),
  (10014, 27, 1, 1, 1, 1, 1, 'B10-0014', 'shipped', 'FX100010014', 'Fedex', 'Camila Soto', 'Nunoa', 'Irarrazaval 1400', NULL, 'Santiago', '4510014', 0, NULL, '', NOW()),
  (10015, 27, 1, 1, 1, 1, 1, 'B10-0015', 'shipped', 'FX100010015', 'Fedex', 'Camila Soto', 'Nunoa', 'Irarrazaval 1400', NULL, 'Santiago', '4510015', 0, NULL, '', NOW()),
  (10016, 27, 1, 1, 1, 1, 1, 'B10-0016', 'shipped', 'FX100010016', 'Fedex', 'Diego Paz', 'Macul', 'Macul 1600', NULL, 'Santiago', '4510016', 0, NULL, '', NOW()),
  (10017, 27, 1, 1, 1, 1, 1, 'B10-0017', 'shipped', 'FX100010017', 'Fedex', 'Elena Rey', 'Maipu', 'Pajaritos 1700', NULL, 'Santiago', '4510017', 0, NULL, '', NOW()),
  (10018, 27, 1, 1, 1, 1, 1, 'B10-0018', 'shipped', 'FX100010018', 'Fedex', 'Elena Rey', 'Maipu', 'Pajaritos 1800', NULL, 'Santiago', '4510018', 0, NULL, '', NOW()),
  (10019, 27, 1, 1, 1, 1, 1, 'B10-0019', 'shipped', 'FX100010019', 'Fedex', 'Raul Leon', 'Maipu', 'Pajaritos 1900', NULL, 'Santiago', '4510019', 0, NULL, '', NOW());
INSERT INTO sale_order_detail (sale_order_detail_id, sale_order_id, product_id, quantity, unit_price_tax_inc, unit_price_tax_exc,
  shipping_cost, date_add) VALUES
  (10001, 10001, 1, 1, 19990, 16798, 0, NOW()), (10002, 10002, 3, 1, 27990, 23521, 0, NOW()),
  (10003, 10003, 1, 1, 19990, 16798, 0, NOW()), (10004, 10004, 1, 1, 19990, 16798, 3000, NOW()),
  (10005, 10005, 2, 1, 7990, 6714, 0, NOW()), (10006, 10006, 1, 1, 19990, 16798, 0, NOW()),
  (10007, 10007, 1, 1, 19990, 16798, 0, NOW()), (10008, 10008, 2, 1, 7990, 6714, 0, NOW()),
  (10009, 10009, 1, 1, 19990, 16798, 0, NOW()), (10010, 10010, 1, 2, 19990, 16798, 0, NOW()),
  (10011, 10011, 2, 1, 7990, 6714, 0, NOW()), (10012, 10012, 1, 1, 19990, 16798, 0, NOW()),
  (10013, 10013, 2, 1, 7990, 6714, 0, NOW()), (10014, 10014, 1, 1, 19990, 16798, 0, NOW()),
  (10015, 10015, 2, 2, 7990, 6714, 0, NOW()), (10016, 10016, 1, 1, 19990, 16798, 3000, NOW()),
  (10017, 10017, 1, 1, 19990, 16798, 0, NOW()), (10018, 10018, 2, 1, 7990, 6714, 0, NOW()),
  (10019, 10019, 1, 1, 19990, 16798, 0, NOW());
INSERT INTO sale_order_tracking (sale_order_id, sale_order_detail_id, sale_order_status_id, date_created) VALUES
  (10006, 10006, 6, NOW() - INTERVAL 1 DAY);
INSERT INTO m_melibillinginfo (id, meli_oid, doc_number) VALUES (10004, 'B10-0004', '123456785'), (10006, 'B10-0006', '111111111');
INSERT INTO m_parisorder (shipping_id_number, document_type, document_id, billingAddress_stateCode, billingAddress_city) VALUES
  ('PA-10007', 'boleta', '123456785', 'Region Metropolitana', 'Santiago');
INSERT INTO m_ripleyorder (order_line_id, product_name, unit_price, quantity, shipping_price, billing_first_name, billing_last_name,
  billing_street_address_1, billing_state, billing_city) VALUES
  ('RP-10008', 'Cargador USB-C', 7990, 1, 1990, 'Rosa', 'Lagos', 'Av. Matta 800', 'Region Metropolitana', 'Santiago');
INSERT INTO m_linioorder (OrderNumber, linio_oid, NationalRegistrationNumber, AddressBilling_FirstName, AddressBilling_LastName,
  AddressBilling_Address1, AddressBilling_City, AddressBilling_CustomerEmail, AddressShipping_Address2) VALUES
  ('LN-10009', 'L10009', '11.111.111-1', 'Pablo', 'Rios', 'Serrano 900', 'Santiago', 'pablo@example.cl', 'Centro');
INSERT INTO m_linioorderitem (OrderItemId, name, PaidPrice, ShippingAmount) VALUES ('LNI-10009', 'Audifonos Bluetooth', 19990, 2990);
INSERT INTO Bsale_customer (ID, RUT, name_customer, apellido_customer, giro, razon_social, comuna_customer, ciudad_customer,
  phone_customer, email, address_customer, payment_method) VALUES
  (10001, '15555555-6', 'Camila', 'Soto', 'Particular', 'Camila Soto', 'Nunoa', 'Santiago', '+56966666666', 'camila@example.cl',
   'Irarrazaval 1100', '  1-CONTADO');
INSERT INTO Bsale_request (id, id_bsale, href, folio, document_type_id, subtotal_amount, tax, total_amount, sale_order_id, rut,
  client_name, client_address, client_city, pdf_url, xml_url, date_stamped, date_created, user_id, plataforma, status,
  reference_order_number) VALUES
  (10001, '9001', 'http://127.0.0.1:8085/bsale/v1/documents/9001.json', '501', 22, 16798, 3192, 19990, 10003, '66666666-6',
   'Ines Mora', 'Irarrazaval 300', 'Santiago', 'http://127.0.0.1:8085/bsale/view/b100003.pdf', 'http://127.0.0.1:8085/bsale/view/b100003.xml',
   NOW(), NOW(), 1, 'Mercadolibre', 1, 'B10-0003'),
  (10002, '9002', 'http://127.0.0.1:8085/bsale/v1/documents/9002.json', '71', 2, 16798, 3192, 19990, 10003, '66666666-6',
   'Ines Mora', 'Irarrazaval 300', 'Santiago', 'http://127.0.0.1:8085/bsale/view/n100003.pdf', 'http://127.0.0.1:8085/bsale/view/n100003.xml',
   NOW(), NOW(), 1, 'Mercadolibre', 1, 'B10-0003'),
  (10003, '999999', 'http://127.0.0.1:8085/bsale/v1/documents/999999.json', '999', 22, 16798, 3192, 19990, 10019, '66666666-6',
   'Raul Leon', 'Pajaritos 1900', 'Santiago', NULL, NULL, NOW(), NOW(), 1, 'Mercadolibre', 1, 'B10-0019');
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
-- Channel status in Salidas (ActualizaEstatusMkp, ids 14500-14999): the channels' APIs on the service
-- stand-in and their keys, and an order of each channel: Linio (14501), Claroshop (14502), Walmart (14504), Elektra
-- (14505), Liverpool (14506) and Coppel (14507); a Linio and a Liverpool order their channels don't hold (14508,
-- 14509); a Liverpool and a Coppel order whose labels their channels hold (14510 as ZPL, 14511).
INSERT INTO m_configuration (name, value) VALUES
  ('ENDPOINT_LN_API', 'http://127.0.0.1:8085/linio/'), ('ENDPOINT_LN_USER', 'ventas@elrevan.local'), ('ENDPOINT_LN_APIKEY', 'ln-elrevan-key'),
  ('ENDPOINT_CS', 'http://127.0.0.1:8085/claro/'), ('ENDPOINT_CS_PUBLICKEY', 'cs-elrevan-publica'), ('ENDPOINT_CS_PRIVATEKEY', 'cs-elrevan-privada'),
  ('ENDPOINT_WM_API', 'http://127.0.0.1:8085/walmart/'), ('ENDPOINT_WM_CLIENTID', 'wm-elrevan-client'),
  ('ENDPOINT_WM_CLIENTSECRET', 'wm-elrevan-secret'), ('ENDPOINT_WM_CONFIRMSHIPPING', 'http://127.0.0.1:8085/walmart/confirmshipping'),
  ('ENDPOINT_EK', 'http://127.0.0.1:8085/elektra/'), ('ENDPOINT_EK_APPKEY', 'vtexappkey-elektra-elrevan'), ('ENDPOINT_EK_APPTOKEN', 'ek-elrevan-apptoken'),
  ('ENDPOINT_LP', 'http://127.0.0.1:8085/liverpool/'), ('ENDPOINT_LP_APIKEY', 'lp-elrevan-shop-key'),
  ('ENDPOINT_CP', 'http://127.0.0.1:8085/coppel/'), ('ENDPOINT_CP_APIKEY', 'cp-elrevan-shop-key'), ('LABEL_PRINT_LP_FEDEX', 'LASER');
INSERT INTO sale_order_header (sale_order_id, customer_id, user_id, carrier_id, warehouse_id, reference_order_number,
  shipping_status, tracking_number, shipment_provider, shipping_recipient, date_add) VALUES
  (14501, 23, 1, 1, 1, 'LN14501', 'ready_to_ship', NULL, NULL, 'Marta Leon', NOW()),
  (14502, 80, 1, 15, 1, 'CS14502', 'Pendiente', NULL, NULL, 'Hector Rivas', NOW()),
  (14504, 81, 1, 1, 1, 'WM14504', 'Created', 'FX1450400', 'FedEx', 'Olga Ponce', NOW()),
  (14505, 96, 1, 15, 1, 'EK14505-01', 'ready-for-handling', 'ES1450500', 'Estafeta', 'Ruben Carmona', NOW()),
  (14506, 100, 1, 1, 1, 'LP14506', 'SHIPPING', 'FX1450600', 'FEDEX', 'Laura Ortiz', NOW()),
  (14507, 102, 1, 6, 1, 'CP14507', 'SHIPPING', 'DHL1450700', 'DHL', 'Julia Mora', NOW()),
  (14508, 23, 1, 1, 1, 'LN14508', 'ready_to_ship', NULL, NULL, 'Nadia Fuentes', NOW()),
  (14509, 100, 1, 1, 1, 'LP14509', 'SHIPPING', 'FX1450900', 'FEDEX', 'Ignacio Vera', NOW()),
  (14510, 100, 1, 1, 1, 'LP14510', 'SHIPPING', 'FX1451000', 'FEDEX', 'Pedro Salas', NOW()),
  (14511, 102, 1, 1, 1, 'CP14511', 'SHIPPING', 'FX1451100', 'FEDEX', 'Ramon Cruz', NOW());
INSERT INTO sale_order_detail (sale_order_detail_id, sale_order_id, product_id, quantity, unit_price_tax_inc, sale_order_status_id, combination) VALUES
  (14501, 14501, 1, 1, 899, 6, NULL), (14502, 14502, 1, 1, 899, 6, NULL), (14504, 14504, 1, 1, 899, 6, NULL),
  (14505, 14505, 1, 1, 899, 6, '145051'), (14506, 14506, 1, 1, 899, 6, NULL), (14507, 14507, 2, 1, 499, 6, NULL),
  (14508, 14508, 1, 1, 899, 6, NULL), (14509, 14509, 1, 1, 899, 6, NULL), (14510, 14510, 1, 1, 899, 6, NULL),
  (14511, 14511, 2, 1, 499, 6, NULL);

-- A Claroshop order assigned in warehouse 1 whose label Claro Shop holds (Salidas x Almacen > DescargarGuia).
INSERT INTO sale_order_header (sale_order_id, customer_id, user_id, carrier_id, warehouse_id, reference_order_number,
  shipping_status, tracking_number, shipment_provider, shipping_recipient, date_add) VALUES
  (14601, 80, 1, 1, 1, 'CS14601', 'Pendiente', 'FX1460100', 'Fedex', 'Irene Campos', NOW());
INSERT INTO sale_order_detail (sale_order_detail_id, sale_order_id, product_id, quantity, unit_price_tax_inc, sale_order_status_id) VALUES
  (14601, 14601, 1, 1, 899, 6);
-- Salidas' marketplace and EBOX actions (ids 14000-14499): Mercado Libre orders whose status is asked
-- (14005 assigned with tracking, 14006 pending without, 14007 whose shipment Mercado Libre doesn't hold), a cart to
-- split (14008, 14009), one to message (14010), one to cancel (14011, listing MLC1400011); orders for EBOX: a
-- Mercado Libre one (14001, custom shipping), a Falabella kit (14002, label address in its comments), a Paris order
-- short of stock (14003) and one whose label Paris holds (14004). Their stock is in location 1 ('A-01-01').
INSERT INTO product (product_id, seller_sku, product_name, supplier_id, cost_tax_inc, cost_tax_exc, is_kit, user_id) VALUES
  (14001, 'EB14-AUD', 'Audifonos EBOX', 1, 5950, 5000, 0, 1), (14002, 'EB14-KIT', 'Kit EBOX', 1, 4760, 4000, 1, 1),
  (14003, 'EB14-KA', 'Cable EBOX', 1, 1190, 1000, 0, 1), (14004, 'EB14-KB', 'Cargador EBOX', 1, 952, 800, 0, 1),
  (14005, 'EB14-SIN', 'Parlante sin stock', 1, 2380, 2000, 0, 1), (14006, 'EB14-PAR', 'Mouse Paris', 1, 2380, 2000, 0, 1),
  (14007, 'EB14-CAN', 'Parlante EBOX cancelado', 1, 2380, 2000, 0, 1), (14008, 'EB14-GEN', 'Teclado Mercado Libre', 1, 3570, 3000, 0, 1);
INSERT INTO product_kit (product_id, kit_product_id, quantity, user_id) VALUES (14002, 14003, 2, 1), (14002, 14004, 1, 1);
INSERT INTO product_location (product_id, location_id, quantity) VALUES
  (14001, 1, 10), (14003, 1, 5), (14004, 1, 5), (14005, 1, 1), (14006, 1, 4), (14007, 1, 4);
INSERT INTO product_avg_cost (product_id, avg_cost) VALUES (14001, 5100), (14003, 1000), (14004, 800), (14006, 2050);
INSERT INTO sale_order_header (sale_order_id, customer_id, user_id, channel_id, carrier_id, payment_id, count_items,
  reference_order_number, shipping_status, shipping_substatus, shipping_type, tracking_number, shipment_provider,
  shipping_id_number, pack_id, shipping_recipient, shipping_address1, shipping_address2, shipping_city, shipping_phone,
  comments, date_add) VALUES
  (14001, 27, 1, 1, 1, 4, 1, '2000014001', 'ready_to_ship', 'printed', 'custom', 'FX1400001', 'Fedex', '41400001', NULL,
   'Marta Rios', 'Los Leones 1401', 'Depto 14', 'Providencia', '+56914001001', NULL, NOW()),
  (14002, 111, 1, NULL, 1, 1, 1, 'FA-14002', 'ready_to_ship', NULL, NULL, 'FL1400002', 'BLUEXPRESS', NULL, NULL,
   'Andres Leiva', 'Pedro de Valdivia 1402', NULL, 'Nunoa', '+56914001002', 'http://127.0.0.1:8085/falabella/label/FL1400002', NOW()),
  (14003, 112, 1, NULL, 1, 1, 1, 'PA-14003', 'pending', NULL, NULL, 'PA1400003', 'FEDEX', NULL, NULL,
   'Hector Gil', 'Bandera 1403', NULL, 'Santiago', '+56914001003', NULL, NOW()),
  (14004, 112, 1, NULL, 1, 1, 1, 'PA-14004', 'pending', NULL, NULL, 'PA1400004', 'FEDEX', NULL, NULL,
   'Lucia Mora', 'Providencia 1404', NULL, 'Providencia', '+56914001004', NULL, NOW()),
  (14005, 27, 1, 1, 1, 4, 1, '2000014005', 'ready_to_ship', 'printed', 'custom', 'FX1400005', 'Fedex', '41400005', NULL,
   'Pablo Soto', 'Irarrazaval 1405', NULL, 'Nunoa', '+56914001005', NULL, NOW()),
  (14006, 27, 1, 1, 1, 4, 1, '2000014006', 'paid', NULL, 'me2', NULL, NULL, '41400006', NULL,
   'Rocio Vera', 'Macul 1406', NULL, 'Macul', '+56914001006', NULL, NOW()),
  (14007, 27, 1, 1, 1, 4, 1, '2000014007', 'ready_to_ship', 'printed', 'custom', 'FX1400007', 'Fedex', '41400007', NULL,
   'Nicolas Paz', 'Grecia 1407', NULL, 'Penalolen', '+56914001007', NULL, NOW()),
  (14008, 27, 1, 1, 1, 4, 2, '2000014008', 'ready_to_ship', 'ready_to_print', 'me2', 'FX1400008', 'Fedex', '41400008', '2500014008',
   'Ines Parra', 'Apoquindo 1408', NULL, 'Las Condes', '+56914001008', NULL, NOW()),
  (14009, 27, 1, 1, 1, 4, 2, '2000014009', 'ready_to_ship', 'ready_to_print', 'me2', 'FX1400008', 'Fedex', '41400008', '2500014008',
   'Ines Parra', 'Apoquindo 1408', NULL, 'Las Condes', '+56914001008', NULL, NOW()),
  (14010, 27, 1, 1, 1, 4, 1, '2000014010', 'paid', NULL, 'me2', NULL, NULL, NULL, NULL,
   'Sergio Lagos', 'Vitacura 1410', NULL, 'Vitacura', '+56914001010', NULL, NOW()),
  (14011, 27, 1, 1, 1, 4, 1, '2000014011', 'ready_to_ship', NULL, 'me2', NULL, 'Fedex', NULL, NULL,
   'Camila Ortiz', 'Pajaritos 1411', NULL, 'Maipu', '+56914001011', NULL, NOW());
INSERT INTO sale_order_detail (sale_order_detail_id, sale_order_id, product_id, quantity, unit_price_tax_inc, sale_order_status_id, item_id) VALUES
  (14001, 14001, 14001, 2, 19990, 1, NULL), (14002, 14002, 14002, 1, 14990, 1, NULL), (14003, 14003, 14005, 3, 7990, 1, NULL),
  (14004, 14004, 14006, 1, 7990, 1, NULL), (14005, 14005, 14008, 1, 12990, 6, NULL), (14006, 14006, 14008, 1, 12990, 1, NULL),
  (14007, 14007, 14008, 1, 12990, 6, NULL), (14008, 14008, 14008, 1, 12990, 1, NULL), (14009, 14009, 14008, 1, 12990, 1, NULL),
  (14010, 14010, 14008, 1, 12990, 1, NULL), (14011, 14011, 14007, 1, 7990, 6, 'MLC1400011');
INSERT INTO m_meliorder (meli_oid, buyer_id, seller_id) VALUES
  ('2000014001', '7014001', '9001400'), ('2000014005', '7014005', '9001400'), ('2000014006', '7014006', '9001400'),
  ('2000014007', '7014007', '9001400'), ('2000014011', '7014011', '9001400');
INSERT INTO m_meliorderitem (meli_oid, item_id, variation_id) VALUES ('2000014011', 'MLC1400011', NULL);
