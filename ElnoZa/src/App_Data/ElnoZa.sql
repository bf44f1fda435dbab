-- The SalesLT tables for SQLite, behind the SQL Server stand-in (stubs/SqlServer.cs): only the
-- columns the entity classes map, and a few sample rows of every table.
-- Build the database: sqlite3 ElnoZa.db < ElnoZa.sql
-- Identity keys are SQLite rowid aliases; computed columns are generated columns. rowguid and
-- ModifiedDate default for the sample rows (LINQ to SQL always sends both).

CREATE TABLE ProductCategory (
  ProductCategoryID INTEGER PRIMARY KEY AUTOINCREMENT,
  ParentProductCategoryID INT REFERENCES ProductCategory (ProductCategoryID),
  Name NVARCHAR(50) NOT NULL,
  rowguid UNIQUEIDENTIFIER NOT NULL DEFAULT (randomblob(16)),
  ModifiedDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP);

CREATE TABLE ProductModel (
  ProductModelID INTEGER PRIMARY KEY AUTOINCREMENT,
  Name NVARCHAR(50) NOT NULL,
  CatalogDescription XML,
  rowguid UNIQUEIDENTIFIER NOT NULL DEFAULT (randomblob(16)),
  ModifiedDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP);

CREATE TABLE ProductDescription (
  ProductDescriptionID INTEGER PRIMARY KEY AUTOINCREMENT,
  Description NVARCHAR(400) NOT NULL,
  rowguid UNIQUEIDENTIFIER NOT NULL DEFAULT (randomblob(16)),
  ModifiedDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP);

CREATE TABLE ProductModelProductDescription (
  ProductModelID INT NOT NULL REFERENCES ProductModel (ProductModelID),
  ProductDescriptionID INT NOT NULL REFERENCES ProductDescription (ProductDescriptionID),
  Culture NCHAR(6) NOT NULL,
  rowguid UNIQUEIDENTIFIER NOT NULL DEFAULT (randomblob(16)),
  ModifiedDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  PRIMARY KEY (ProductModelID, ProductDescriptionID, Culture));

CREATE TABLE Product (
  ProductID INTEGER PRIMARY KEY AUTOINCREMENT,
  Name NVARCHAR(50) NOT NULL,
  ProductNumber NVARCHAR(25) NOT NULL,
  Color NVARCHAR(15),
  StandardCost MONEY NOT NULL,
  ListPrice MONEY NOT NULL,
  Size NVARCHAR(5),
  Weight DECIMAL(8,2),
  ProductCategoryID INT REFERENCES ProductCategory (ProductCategoryID),
  ProductModelID INT REFERENCES ProductModel (ProductModelID),
  SellStartDate DATETIME NOT NULL,
  SellEndDate DATETIME,
  DiscontinuedDate DATETIME,
  ThumbNailPhoto VARBINARY,
  ThumbnailPhotoFileName NVARCHAR(50),
  rowguid UNIQUEIDENTIFIER NOT NULL DEFAULT (randomblob(16)),
  ModifiedDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP);

CREATE TABLE Customer (
  CustomerID INTEGER PRIMARY KEY AUTOINCREMENT,
  NameStyle BIT NOT NULL DEFAULT 0,
  Title NVARCHAR(8),
  FirstName NVARCHAR(50) NOT NULL,
  MiddleName NVARCHAR(50),
  LastName NVARCHAR(50) NOT NULL,
  Suffix NVARCHAR(10),
  CompanyName NVARCHAR(128),
  SalesPerson NVARCHAR(256),
  EmailAddress NVARCHAR(50),
  Phone NVARCHAR(25),
  PasswordHash VARCHAR(128) NOT NULL,
  PasswordSalt VARCHAR(10) NOT NULL,
  rowguid UNIQUEIDENTIFIER NOT NULL DEFAULT (randomblob(16)),
  ModifiedDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP);

CREATE TABLE Address (
  AddressID INTEGER PRIMARY KEY AUTOINCREMENT,
  AddressLine1 NVARCHAR(60) NOT NULL,
  City NVARCHAR(30) NOT NULL);

CREATE TABLE CustomerAddress (
  CustomerID INT NOT NULL REFERENCES Customer (CustomerID),
  AddressID INT NOT NULL REFERENCES Address (AddressID),
  PRIMARY KEY (CustomerID, AddressID));

CREATE TABLE SalesOrderHeader (
  SalesOrderID INTEGER PRIMARY KEY AUTOINCREMENT,
  RevisionNumber TINYINT NOT NULL DEFAULT 0,
  OrderDate DATETIME NOT NULL,
  DueDate DATETIME NOT NULL,
  ShipDate DATETIME,
  Status TINYINT NOT NULL DEFAULT 1,
  OnlineOrderFlag BIT NOT NULL DEFAULT 1,
  SalesOrderNumber NVARCHAR(25) GENERATED ALWAYS AS ('SO' || SalesOrderID) VIRTUAL,
  PurchaseOrderNumber NVARCHAR(25),
  AccountNumber NVARCHAR(15),
  CustomerID INT NOT NULL REFERENCES Customer (CustomerID),
  ShipToAddressID INT REFERENCES Address (AddressID),
  BillToAddressID INT REFERENCES Address (AddressID),
  ShipMethod NVARCHAR(50) NOT NULL,
  CreditCardApprovalCode VARCHAR(15),
  SubTotal MONEY NOT NULL DEFAULT 0,
  TaxAmt MONEY NOT NULL DEFAULT 0,
  Freight MONEY NOT NULL DEFAULT 0,
  TotalDue MONEY GENERATED ALWAYS AS (SubTotal + TaxAmt + Freight) VIRTUAL,
  Comment NVARCHAR,
  rowguid UNIQUEIDENTIFIER NOT NULL DEFAULT (randomblob(16)),
  ModifiedDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP);

-- SalesOrderID and SalesOrderDetailID form the key in SQL Server; SQLite's identity key must
-- stand alone, and SalesOrderDetailID is unique by itself.
CREATE TABLE SalesOrderDetail (
  SalesOrderID INT NOT NULL REFERENCES SalesOrderHeader (SalesOrderID) ON DELETE CASCADE,
  SalesOrderDetailID INTEGER PRIMARY KEY AUTOINCREMENT,
  OrderQty SMALLINT NOT NULL,
  ProductID INT NOT NULL REFERENCES Product (ProductID),
  UnitPrice MONEY NOT NULL,
  UnitPriceDiscount MONEY NOT NULL DEFAULT 0,
  LineTotal DECIMAL(38,6) GENERATED ALWAYS AS (UnitPrice * (1 - UnitPriceDiscount) * OrderQty) VIRTUAL,
  rowguid UNIQUEIDENTIFIER NOT NULL DEFAULT (randomblob(16)),
  ModifiedDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP);

INSERT INTO ProductCategory (ProductCategoryID, ParentProductCategoryID, Name) VALUES
  (1, NULL, 'Bikes'), (2, NULL, 'Components'), (3, NULL, 'Accessories'),
  (4, 1, 'Mountain Bikes'), (5, 1, 'Road Bikes'), (6, 2, 'Handlebars'), (7, 3, 'Bottles and Cages');

INSERT INTO ProductModel (ProductModelID, Name, CatalogDescription) VALUES
  (1, 'Mountain-100', '<ProductDescription><Summary>Top-of-the-line competition mountain bike.</Summary></ProductDescription>'),
  (2, 'Road-150', NULL), (3, 'HL Mountain Handlebars', NULL), (4, 'Water Bottle', NULL);

INSERT INTO ProductDescription (ProductDescriptionID, Description) VALUES
  (1, 'Top-of-the-line competition mountain bike.'),
  (2, 'This bike is ridden by race winners.'),
  (3, 'Ce vélo de course est utilisé par les gagnants.');

INSERT INTO ProductModelProductDescription (ProductModelID, ProductDescriptionID, Culture) VALUES
  (1, 1, 'en'), (2, 2, 'en'), (2, 3, 'fr');

INSERT INTO Product (ProductID, Name, ProductNumber, Color, StandardCost, ListPrice, Size, Weight,
    ProductCategoryID, ProductModelID, SellStartDate, SellEndDate, DiscontinuedDate, ThumbNailPhoto, ThumbnailPhotoFileName) VALUES
  (1, 'Mountain-100 Silver, 38', 'BK-M82S-38', 'Silver', 1912.1544, 3399.99, '38', 9230.56, 4, 1, '2005-07-01 00:00:00', '2006-06-30 00:00:00', NULL, X'47494638396101000100', 'mountain_silver.gif'),
  (2, 'Mountain-100 Black, 42', 'BK-M82B-42', 'Black', 1898.0944, 3374.99, '42', 9412.08, 4, 1, '2005-07-01 00:00:00', NULL, NULL, NULL, NULL),
  (3, 'Road-150 Red, 44', 'BK-R93R-44', 'Red', 2171.2942, 3578.27, '44', 6435.56, 5, 2, '2005-07-01 00:00:00', NULL, NULL, NULL, NULL),
  (4, 'Road-150 Red, 62', 'BK-R93R-62', 'Red', 2171.2942, 3578.27, '62', 6803.85, 5, 2, '2005-07-01 00:00:00', '2006-06-30 00:00:00', '2007-01-01 00:00:00', NULL, NULL),
  (5, 'HL Mountain Handlebars', 'HB-M918', NULL, 53.3999, 120.27, NULL, NULL, 6, 3, '2006-07-01 00:00:00', NULL, NULL, NULL, NULL),
  (6, 'Water Bottle - 30 oz.', 'WB-H098', NULL, 1.8663, 4.99, NULL, NULL, 7, 4, '2007-07-01 00:00:00', NULL, NULL, NULL, NULL);

INSERT INTO Customer (CustomerID, Title, FirstName, MiddleName, LastName, CompanyName, SalesPerson, EmailAddress, Phone, PasswordHash, PasswordSalt) VALUES
  (1, 'Mr.', 'Orlando', 'N.', 'Gee', 'A Bike Store', 'adventure-works\pamela0', 'orlando0@adventure-works.com', '245-555-0173', 'L/Rlwxzp4w7RWmEgXX+/A7cXaePEPcp+KwQhl2fJL7w=', '1KjXYs4='),
  (2, 'Mr.', 'Keith', NULL, 'Harris', 'Progressive Sports', 'adventure-works\david8', 'keith0@adventure-works.com', '170-555-0127', 'YPdtRdvqeAhj6wyxEsFdshBDNXxkCXn+CRgbvJItknw=', 'fs1ZGhY=');

INSERT INTO Address (AddressID, AddressLine1, City) VALUES
  (1, '8713 Yosemite Ct.', 'Bothell'), (2, '7943 Walnut Ave', 'Renton'), (3, '2251 Elliot Avenue', 'Seattle');

INSERT INTO CustomerAddress (CustomerID, AddressID) VALUES (1, 1), (2, 2), (2, 3);

INSERT INTO SalesOrderHeader (SalesOrderID, RevisionNumber, OrderDate, DueDate, ShipDate, Status, OnlineOrderFlag,
    PurchaseOrderNumber, AccountNumber, CustomerID, ShipToAddressID, BillToAddressID, ShipMethod, SubTotal, TaxAmt, Freight) VALUES
  (71774, 2, '2008-06-01 00:00:00', '2008-06-13 00:00:00', '2008-06-08 00:00:00', 5, 0,
    'PO348186287', '10-4020-000609', 2, 2, 3, 'CARGO TRANSPORT 5', 3813.9992, 305.1199, 95.35);

INSERT INTO SalesOrderDetail (SalesOrderID, SalesOrderDetailID, OrderQty, ProductID, UnitPrice, UnitPriceDiscount) VALUES
  (71774, 110562, 1, 3, 3578.27, 0), (71774, 110563, 2, 5, 120.27, 0.02);
