-- The program's database on MariaDB (run as root: mysql -uroot < BusinessProject.sql).
-- Its data access file (DataAccess.xml) points at 127.0.0.1 with this user.
CREATE DATABASE IF NOT EXISTS businessproject CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'bp'@'localhost' IDENTIFIED BY 'bp';
CREATE USER IF NOT EXISTS 'bp'@'127.0.0.1' IDENTIFIED BY 'bp';
GRANT ALL ON businessproject.* TO 'bp'@'localhost';
GRANT ALL ON businessproject.* TO 'bp'@'127.0.0.1';
