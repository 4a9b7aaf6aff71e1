-- Stand-in for the SelteRen licence and update server, which can't be had here: the plainest
-- schema that the plug-in's queries need. It never holds a licence, so every licence check
-- refuses; products may be seeded, and tests may add products or activations.
CREATE DATABASE IF NOT EXISTS SelteRen_License;
USE SelteRen_License;

CREATE TABLE IF NOT EXISTS products (
  name VARCHAR(100) NOT NULL,
  plugin_id CHAR(36) NOT NULL,
  latest_version VARCHAR(20) NOT NULL,
  store_id INT NOT NULL,
  PRIMARY KEY (name, plugin_id)
);

CREATE TABLE IF NOT EXISTS licenses (
  id INT AUTO_INCREMENT PRIMARY KEY,
  store_id INT NOT NULL,
  product_key VARCHAR(40) NOT NULL,
  email VARCHAR(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS activations (
  email VARCHAR(100) NOT NULL,
  product_key VARCHAR(40) NOT NULL,
  store_id INT NOT NULL,
  computer_id VARCHAR(64) NOT NULL,
  ip VARCHAR(45),
  activated TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP,
  PRIMARY KEY (email, product_key, store_id, computer_id)
);

INSERT IGNORE INTO products VALUES ('Attribute Analysis 2.x', '486eda83-22f3-42a6-946c-ef81da509f32', '2.0.0.0', 1);

-- One user for each credential pair that the code names; none may write a licence.
CREATE USER IF NOT EXISTS 'license_client'@'%' IDENTIFIED BY '<DB_PASSWORD>';
CREATE USER IF NOT EXISTS 'YOUR_DB_USER'@'%' IDENTIFIED BY 'YOUR_DB_PASSWORD';
CREATE USER IF NOT EXISTS '<DB_USER_ID>'@'%' IDENTIFIED BY '<DB_PASSWORD>';
GRANT SELECT, INSERT, DELETE ON SelteRen_License.products TO 'license_client'@'%', 'YOUR_DB_USER'@'%', '<DB_USER_ID>'@'%';
GRANT SELECT, INSERT, DELETE ON SelteRen_License.activations TO 'license_client'@'%', 'YOUR_DB_USER'@'%', '<DB_USER_ID>'@'%';
GRANT SELECT ON SelteRen_License.licenses TO 'license_client'@'%', 'YOUR_DB_USER'@'%', '<DB_USER_ID>'@'%';
