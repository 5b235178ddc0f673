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
-- Catalogue of the scaffold configuration's choice lists (Echafaudage.xsds lookups, read through the data views of
-- DataLinks.xml): one row per choice, Liste naming the list; Num1..Num4 are the list's numeric columns.
CREATE TABLE IF NOT EXISTS `Catalogue` (
  `Liste` VARCHAR(40) NOT NULL,
  `Ordre` INT NOT NULL DEFAULT 0,
  `Key` VARCHAR(40) NOT NULL,
  `Text` VARCHAR(100) NULL,
  `ShortText` VARCHAR(100) NULL,
  `Value` VARCHAR(100) NULL,
  `Num1` INT NULL,
  `Num2` INT NULL,
  `Num3` INT NULL,
  `Num4` INT NULL,
  PRIMARY KEY (`Liste`, `Key`)
);
INSERT IGNORE INTO `Catalogue` (`Liste`, `Ordre`, `Key`, `Text`, `ShortText`, `Value`, `Num1`, `Num2`, `Num3`, `Num4`) VALUES
 ('MODELE', 1, 'T14', 'MULTIDIRECTIONNEL', NULL, NULL, 2, NULL, NULL, NULL),
 ('MODELE', 2, 'T141', 'MULTISECU 1', NULL, NULL, 2, NULL, NULL, NULL),
 ('MODELE', 3, 'SEC', 'SECURIFRAN', NULL, NULL, 2, NULL, NULL, NULL),
 ('VERIN', 1, 'VR40', 'Vérin réglable 0,40 m', NULL, NULL, 700, 0, 0, 0),
 ('VERIN', 2, 'VR60', 'Vérin réglable 0,60 m', NULL, NULL, 700, 0, 0, 0),
 ('HPP', 1, 'HPP1', 'de 1000 à 1500 mm', NULL, NULL, 1000, 1500, NULL, NULL),
 ('HPP', 2, 'HPP2', 'de 1500 à 2000 mm', NULL, NULL, 1500, 2000, NULL, NULL),
 ('LARGEUR', 1, 'L07', '700', NULL, NULL, NULL, NULL, NULL, NULL),
 ('LARGEUR', 2, 'L10', '1000', NULL, NULL, NULL, NULL, NULL, NULL),
 ('PLANCHER', 1, 'PLA3', 'Plancher acier', NULL, NULL, NULL, NULL, NULL, NULL),
 ('PLANCHER', 2, 'PLB3', 'Plancher bois', NULL, NULL, NULL, NULL, NULL, NULL),
 ('PLINTHES', 1, 'PL15', 'Plinthe 0,15 m', NULL, NULL, NULL, NULL, NULL, NULL),
 ('GARDE_CORPS', 1, 'GCM', 'Garde-corps à montant', NULL, NULL, NULL, NULL, NULL, NULL),
 ('GARDE_CORPS', 2, 'GCS', 'Garde-corps simple', NULL, NULL, NULL, NULL, NULL, NULL),
 ('ANCRAGE', 1, 'ANC1', 'Ancrage tige + cheville', 'Cheville', NULL, 20, NULL, NULL, NULL),
 ('ACCES_LISSE', 1, 'TRL3', 'Plancher à trappe avec lisse', NULL, NULL, NULL, NULL, NULL, NULL),
 ('ACCES_SIMPLE', 1, 'TRA3', 'Plancher à trappe et échelle', NULL, NULL, NULL, NULL, NULL, NULL),
 ('PROTECTION', 1, 'GCI', 'Garde-corps intérieur', 'GC', 'GCIN', NULL, NULL, NULL, NULL),
 ('PROTECTION', 2, 'LAR', 'Lisse arrière', 'LA', 'LIAR', NULL, NULL, NULL, NULL),
 ('CONSOLE', 1, 'CS03', 'Console 0,30 m', NULL, 'CS03', NULL, NULL, NULL, NULL),
 ('CONSOLE', 2, 'CS07', 'Console 0,70 m', NULL, 'CS07', NULL, NULL, NULL, NULL),
 ('DECALAGE', 1, 'STD', 'Sans décalage', NULL, NULL, 0, 0, 0, NULL),
 ('LONGUEUR', 1, '3000', '3,00 m', NULL, NULL, NULL, NULL, NULL, NULL),
 ('LONGUEUR', 2, '2500', '2,50 m', NULL, NULL, NULL, NULL, NULL, NULL),
 ('LONGUEUR', 3, '2000', '2,00 m', NULL, NULL, NULL, NULL, NULL, NULL);
-- Prices of the components that a scaffold's bill of materials names (frames and ledgers are model_width and
-- model_length; the other keys are those of the choice lists).
INSERT IGNORE INTO `PRIX` (`Key`, `Text`, `Designation`, `ShortText`, `Poids`, `Pachat`, `Coeff`, `Prix_Commercial`) VALUES
 ('T14_0700', 'Cadre 0,70 m', 'Cadre T14 largeur 0,70 m', 60, 18.5, 30, 1.5, 48),
 ('T14_3000', 'Lisse 3,00 m', 'Lisse T14 longueur 3,00 m', 25, 6.2, 12, 1.5, 20),
 ('T14_2500', 'Lisse 2,50 m', 'Lisse T14 longueur 2,50 m', 22, 5.4, 10, 1.5, 17),
 ('VR40', 'Vérin 0,40 m', 'Vérin réglable 0,40 m', 15, 3.1, 7, 1.5, 12),
 ('PLA3', 'Plancher acier', 'Plancher acier 3,00 m', 80, 19.8, 40, 1.5, 64),
 ('PLI3', 'Plancher à trappe', 'Plancher à trappe 3,00 m', 140, 22.0, 70, 1.5, 112),
 ('TRA3', 'Plancher à trappe et échelle', 'Plancher à trappe et échelle 3,00 m', 160, 26.0, 80, 1.5, 128),
 ('PL15', 'Plinthe', 'Plinthe bois 0,15 m', 12, 4.0, 6, 1.5, 10),
 ('GCM', 'Garde-corps', 'Garde-corps à montant', 45, 9.5, 22, 1.5, 36),
 ('ANC1', 'Ancrage', 'Ancrage tige + cheville', 8, 0.6, 4, 1.5, 6);
