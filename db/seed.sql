-- Seed rows the jobs need. The user signs in as admin / admin.
INSERT INTO `user` (user_id, user_name, email, password, warehouse_id, warehouse_changestock, printer1)
VALUES (1, 'admin', 'admin@elrevan.local', SHA2('admin', 256), 1, 1, 'ZebraAlmacen');
