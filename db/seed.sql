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

-- Shipping, warranty and return labels (issue 11). The warehouse that ships and receives returns.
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
  ('RedPack_ID', '1101'), ('RedPack_PIN', 'redpack-pin'), ('RedPack_Cliente', '11001'),
  ('ENDPOINT_99MINUTOS', 'http://127.0.0.1:8085/99minutos/'), ('ENDPOINT_99MINUTOS_APIKEY', 'elrevan-99min'),
  ('ENDPOINT_WSP', 'http://127.0.0.1:8085/wsp/'), ('ENDPOINT_WSP_APIKEY', 'elrevan-wsp'),
  ('ENDPOINT_ESTAFETACREATELABEL', 'http://127.0.0.1:8085/estafeta/label/');
INSERT INTO carrier_credentials (carrier_name, title, value) VALUES
  ('IENVIAME', 'UrlQuotes', 'http://127.0.0.1:8085/enviame/rates'),
  ('IENVIAME', 'UrlShipments', 'http://127.0.0.1:8085/enviame/shipments'),
  ('FEDEX', 'Url', 'http://127.0.0.1:8085/fedex/ship/'), ('FEDEX', 'Key', 'elrevan-fedex'),
  ('FEDEX', 'Password', 'fedex-pass'), ('FEDEX', 'AccountNumber', '510087000'), ('FEDEX', 'MeterNumber', '119000000'),
  ('IENVIOS', 'Url', 'http://127.0.0.1:8085/ienvios/'), ('IENVIOS', 'Token', 'elrevan-ienvios');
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
INSERT INTO sale_order_warranty (sale_order_warranty_id, sale_order_id) VALUES (11011, 11011);
INSERT INTO shipping_label_info (sale_order_id, tracking_number, carrier_name, service_type, shipment_cost, shipment_type, user_id, date_created) VALUES
  (11011, 'FWD11011', 'FEDEX', 'express', '5990', 1, 1, NOW() - INTERVAL 5 DAY),
  (11012, 'FWD11012', 'FEDEX', 'express', '5990', 1, 1, NOW() - INTERVAL 5 DAY);
INSERT INTO sale_order_tracking_history (sale_order_id, carrier_name, tracking_number, status_name, date_tracking) VALUES
  (11013, 'FEDEX', 'TRK11013', 'Recolectado', NOW() - INTERVAL 3 DAY),
  (11013, 'FEDEX', 'TRK11013', 'Entregado', NOW() - INTERVAL 1 DAY),
  (11013, 'FEDEX', 'TRK11013', 'En transito', NOW() - INTERVAL 2 DAY);
