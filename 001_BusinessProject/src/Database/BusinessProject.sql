-- The program's database on MariaDB (run as root: mysql -uroot < BusinessProject.sql).
-- Its data access file (DataAccess.xml) points at 127.0.0.1 with this user.
CREATE DATABASE IF NOT EXISTS businessproject CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'bp'@'localhost' IDENTIFIED BY 'bp';
CREATE USER IF NOT EXISTS 'bp'@'127.0.0.1' IDENTIFIED BY 'bp';
GRANT ALL ON businessproject.* TO 'bp'@'localhost';
GRANT ALL ON businessproject.* TO 'bp'@'127.0.0.1';

-- The tables of the SmartDatasetCollections (columns named as the fields of their schemas).
USE businessproject;
-- Devis
CREATE TABLE IF NOT EXISTS `Estimates` (
  `EstimateId` VARCHAR(100) NOT NULL,
  `Designation` VARCHAR(255) NULL,
  `CustomerId` VARCHAR(100) NULL,
  `SubTotal` DOUBLE NULL,
  `Taxe` DOUBLE NULL,
  `Freight` DOUBLE NULL,
  `Total` DOUBLE NULL,
  `CreatedBy` VARCHAR(100) NULL,
  `ModifiedBy` VARCHAR(100) NULL,
  `CreatedDate` DATETIME NULL,
  `ModifiedDate` DATETIME NULL,
  `CompanyName` VARCHAR(255) NULL,
  `Inactif` TINYINT(1) NULL,
  `Region` VARCHAR(100) NULL,
  `PostalCode` VARCHAR(100) NULL,
  PRIMARY KEY (`EstimateId`)
);
-- Lignes de devis
CREATE TABLE IF NOT EXISTS `EstimatesLines` (
  `Guid` VARCHAR(100) NOT NULL,
  `EstimateId` VARCHAR(100) NULL,
  `Line` INT NULL,
  `ProductId` VARCHAR(100) NULL,
  `Designation` VARCHAR(255) NULL,
  `Quantity` INT NULL,
  `UnitPrice` DOUBLE NULL,
  `Discount` DOUBLE NULL,
  `Price` DOUBLE NULL,
  `ConfigurationName` VARCHAR(100) NULL,
  `ConfigurationData` LONGTEXT NULL,
  `TechnicalDataName` VARCHAR(100) NULL,
  `TechnicalData` LONGTEXT NULL,
  `FormName` VARCHAR(100) NULL,
  `CreatedBy` VARCHAR(100) NULL,
  `CreatedDate` DATETIME NULL,
  `ModifiedBy` VARCHAR(100) NULL,
  `ModifiedDate` DATETIME NULL,
  PRIMARY KEY (`Guid`)
);
-- Commandes
CREATE TABLE IF NOT EXISTS `Orders` (
  `OrderId` VARCHAR(100) NOT NULL,
  `Designation` VARCHAR(255) NULL,
  `CustomerId` VARCHAR(100) NULL,
  `SubTotal` DOUBLE NULL,
  `Taxe` DOUBLE NULL,
  `Freight` DOUBLE NULL,
  `Total` DOUBLE NULL,
  `CreatedBy` VARCHAR(100) NULL,
  `ModifiedBy` VARCHAR(100) NULL,
  `CreatedDate` DATETIME NULL,
  `ModifiedDate` DATETIME NULL,
  `CompanyName` VARCHAR(255) NULL,
  `Inactif` TINYINT(1) NULL,
  `Region` VARCHAR(100) NULL,
  `PostalCode` VARCHAR(100) NULL,
  PRIMARY KEY (`OrderId`)
);
-- Lignes de commande
CREATE TABLE IF NOT EXISTS `OrdersLines` (
  `Guid` VARCHAR(100) NOT NULL,
  `OrderId` VARCHAR(100) NULL,
  `Line` INT NULL,
  `ProductId` VARCHAR(100) NULL,
  `Designation` VARCHAR(255) NULL,
  `Quantity` INT NULL,
  `UnitPrice` DOUBLE NULL,
  `Discount` DOUBLE NULL,
  `Price` DOUBLE NULL,
  `ConfigurationName` VARCHAR(100) NULL,
  `ConfigurationData` LONGTEXT NULL,
  `TechnicalDataName` VARCHAR(100) NULL,
  `TechnicalData` LONGTEXT NULL,
  `FormName` VARCHAR(100) NULL,
  `CreatedBy` VARCHAR(100) NULL,
  `CreatedDate` DATETIME NULL,
  `ModifiedBy` VARCHAR(100) NULL,
  `ModifiedDate` DATETIME NULL,
  PRIMARY KEY (`Guid`)
);
-- Clients
CREATE TABLE IF NOT EXISTS `Customers` (
  `CustomerId` VARCHAR(100) NOT NULL,
  `Title` VARCHAR(100) NULL,
  `FirstName` VARCHAR(100) NULL,
  `LastName` VARCHAR(100) NULL,
  `CompanyName` VARCHAR(255) NULL,
  `Address1` VARCHAR(255) NULL,
  `Address2` VARCHAR(255) NULL,
  `City` VARCHAR(100) NULL,
  `PostalCode` VARCHAR(100) NULL,
  `Region` VARCHAR(100) NULL,
  `Country` VARCHAR(100) NULL,
  `Phone` VARCHAR(100) NULL,
  `Fax` VARCHAR(100) NULL,
  `Mobile` VARCHAR(100) NULL,
  `Email` VARCHAR(255) NULL,
  `WebSite` VARCHAR(255) NULL,
  `Notes` TEXT NULL,
  `CreatedDate` DATETIME NULL,
  `ModifiedDate` DATETIME NULL,
  PRIMARY KEY (`CustomerId`)
);
-- Clients du serveur (import par secteur)
CREATE TABLE IF NOT EXISTS `CustomersB` (
  `CustomerId` VARCHAR(100) NOT NULL,
  `Title` VARCHAR(100) NULL,
  `FirstName` VARCHAR(100) NULL,
  `LastName` VARCHAR(100) NULL,
  `CompanyName` VARCHAR(255) NULL,
  `Address1` VARCHAR(255) NULL,
  `Address2` VARCHAR(255) NULL,
  `City` VARCHAR(100) NULL,
  `PostalCode` VARCHAR(100) NULL,
  `Region` VARCHAR(100) NULL,
  `Country` VARCHAR(100) NULL,
  `Phone` VARCHAR(100) NULL,
  `Fax` VARCHAR(100) NULL,
  `Mobile` VARCHAR(100) NULL,
  `Email` VARCHAR(255) NULL,
  `WebSite` VARCHAR(255) NULL,
  `Notes` TEXT NULL,
  `CreatedDate` DATETIME NULL,
  `ModifiedDate` DATETIME NULL,
  PRIMARY KEY (`CustomerId`)
);
-- Utilisateurs
CREATE TABLE IF NOT EXISTS `Users` (
  `UserId` VARCHAR(100) NOT NULL,
  `Title` VARCHAR(100) NULL,
  `Password` VARCHAR(100) NULL,
  `UserTypeId` VARCHAR(100) NULL,
  `LevelId` VARCHAR(100) NULL,
  `FirstName` VARCHAR(100) NULL,
  `LastName` VARCHAR(100) NULL,
  `Address1` VARCHAR(255) NULL,
  `Address2` VARCHAR(255) NULL,
  `City` VARCHAR(100) NULL,
  `PostalCode` VARCHAR(100) NULL,
  `Region` VARCHAR(100) NULL,
  `Country` VARCHAR(100) NULL,
  `Phone` VARCHAR(100) NULL,
  `Fax` VARCHAR(100) NULL,
  `Mobile` VARCHAR(100) NULL,
  `Email` VARCHAR(255) NULL,
  `Notes` TEXT NULL,
  `CreatedDate` DATETIME NULL,
  `ModifiedDate` DATETIME NULL,
  PRIMARY KEY (`UserId`)
);
-- Tarif des composants
CREATE TABLE IF NOT EXISTS `PRIX` (
  `Key` VARCHAR(100) NOT NULL,
  `Text` VARCHAR(255) NULL,
  `Designation` VARCHAR(255) NULL,
  `ShortText` DOUBLE NULL,
  `Poids` DOUBLE NULL,
  `Pachat` DOUBLE NULL,
  `Coeff` DOUBLE NULL,
  `Prix_Commercial` DOUBLE NULL,
  PRIMARY KEY (`Key`)
);
-- Counters of the numbers given to new estimates and customers (DbQuery.xml: Requete_Compteur, Update_Compteur).
CREATE TABLE IF NOT EXISTS `Compteurs` (
  `Type_Compteur` VARCHAR(50) NOT NULL,
  `Valeur` INT NOT NULL DEFAULT 0,
  PRIMARY KEY (`Type_Compteur`)
);
INSERT IGNORE INTO `Compteurs` (`Type_Compteur`, `Valeur`) VALUES ('EstimateId', 0), ('CustomerId', 0);
-- Revision counter of each estimate (base_N): Creer_Compteur_Revision, Verifier_Presence_Compteur, Update_Compteur_Revision.
CREATE TABLE IF NOT EXISTS `Compteurs_Revision` (
  `EstimateId` VARCHAR(100) NOT NULL,
  `Revision` INT NOT NULL DEFAULT 0,
  PRIMARY KEY (`EstimateId`)
);
-- The administrator to log in with: ADMIN / admin (UserTypeId 1 = Administrateur; ADMIN sees every user;
-- region and sector "00" see every customer).
INSERT IGNORE INTO `Users` (`UserId`, `Title`, `Password`, `UserTypeId`, `LevelId`, `FirstName`, `LastName`, `Region`, `Country`, `CreatedDate`, `ModifiedDate`)
VALUES ('ADMIN', '', 'admin', '1', '1', 'Administrateur', 'ADMIN', '00', '00', NOW(), NOW());
