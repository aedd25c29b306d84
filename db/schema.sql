-- Tables, views and procedures that the program's SQL uses, named as the SQL spells them.

CREATE TABLE `user` (
  user_id INT AUTO_INCREMENT PRIMARY KEY,
  user_name VARCHAR(100) NOT NULL,
  email VARCHAR(150),
  password VARCHAR(64) NOT NULL,
  warehouse_id INT NOT NULL DEFAULT 1,
  warehouse_changestock INT NOT NULL DEFAULT 0,
  printer1 VARCHAR(150),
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
