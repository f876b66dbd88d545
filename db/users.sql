-- Database and application user (load as root over the unix socket: mysql -uroot < db/users.sql)
CREATE DATABASE IF NOT EXISTS ya0501 DEFAULT CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'ya0501'@'127.0.0.1' IDENTIFIED BY 'ya0501';
CREATE USER IF NOT EXISTS 'ya0501'@'localhost' IDENTIFIED BY 'ya0501';
GRANT ALL PRIVILEGES ON ya0501.* TO 'ya0501'@'127.0.0.1';
GRANT ALL PRIVILEGES ON ya0501.* TO 'ya0501'@'localhost';
FLUSH PRIVILEGES;
