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

INSERT INTO supplier (supplier_id, supplier_name, active) VALUES (1, 'Proveedor General', 1);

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

-- Bulk loads (issue 8, ids 8000-8999): a product that the sale-order workbook names by seller_sku or reference,
-- and one that the Walmart fulfilment sheet names by SKU.
INSERT INTO product (product_id, seller_sku, reference, product_name, supplier_id, cost) VALUES
  (8001, 'CM-8001', 'CM-REF-8001', 'Bocina Portatil', 1, 116),
  (8002, 'WM-8002', 'WM-REF-8002', 'Lampara LED', 1, 58);
