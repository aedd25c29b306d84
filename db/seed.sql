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
