-- WebGridDemo demo database (SQLite). Build: sqlite3 common/WebGridDemo.mdb < common/WebGridDemo.sql
-- Stands in for the Jet database the samples open through the OleDb stand-in (stubs/OleDb).
-- All rows are invented for these samples. Only the tables, views and columns the code uses.
--
-- Declared types follow Jet's as Mono.Data.Sqlite maps them: INTEGER/INT -> Long (the stand-in
-- gives Int64 as Int32), SMALLINT -> Integer (Int16), MONEY -> Currency (Decimal), BIT -> Yes/No
-- (Boolean), DATETIME -> Date ('yyyy-MM-dd HH:mm:ss'), BLOB -> OLE Object (byte[]),
-- VARCHAR/TEXT -> Text/Memo, REAL -> Single.
-- Photo and Picture hold an OLE Object as Jet keeps it: a 78-byte header, then a 4x4 24-bit BMP.

BEGIN TRANSACTION;

CREATE TABLE Categories (
  CategoryID   INTEGER PRIMARY KEY,
  CategoryName VARCHAR(15) NOT NULL,
  Description  TEXT,
  Picture      BLOB
);
-- 018's value list fixes these ids and names.
INSERT INTO Categories (CategoryID, CategoryName, Description) VALUES
 (1, 'Beverages',      'Waters, teas, coffees, ciders and cordials'),
 (2, 'Condiments',     'Syrups, sauces, mustards and seasonings'),
 (3, 'Confections',    'Sweets, cookies, fudge and wafers'),
 (4, 'Dairy Products', 'Cheeses, butter, yogurt and cream'),
 (5, 'Grains/Cereals', 'Flours, noodles, crispbreads and flakes'),
 (6, 'Meat/Poultry',   'Cured, smoked and prepared meats'),
 (7, 'Produce',        'Dried fruit, preserved vegetables and mushrooms'),
 (8, 'Seafood',        'Fish, shellfish and preserves from the sea');
UPDATE Categories SET Picture = X'5745424752494444454D4F204F4C45204F424A4543542048454144455200000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000424D660000000000000036000000280000000400000004000000010018000000000030000000130B0000130B00000000000000000000284664284664D2E6F0D2E6F0284664284664D2E6F0D2E6F0D2E6F0D2E6F0284664284664D2E6F0D2E6F0284664284664';

-- ProductID runs 1..N without gaps: 012 pages by "productid > n".
CREATE TABLE Products (
  ProductID       INTEGER PRIMARY KEY,
  ProductName     VARCHAR(40) NOT NULL,
  SupplierID      INT,
  CategoryID      INT,
  QuantityPerUnit VARCHAR(20),
  UnitPrice       MONEY DEFAULT 0,
  UnitsInStock    SMALLINT DEFAULT 0,
  UnitsOnOrder    SMALLINT DEFAULT 0,
  ReorderLevel    SMALLINT DEFAULT 0,
  Discontinued    BIT NOT NULL DEFAULT 0
);
INSERT INTO Products VALUES
 ( 1, 'Highland Spring Water',   1, 1, '24 - 500 ml bottles',  9.50, 120,  0, 20, 0),
 ( 2, 'Ginger Mint Syrup',       2, 2, '12 - 250 ml bottles', 11.00,  40, 10, 10, 0),
 ( 3, 'Honey Almond Brittle',    3, 3, '20 - 100 g bags',      7.25,  55,  0, 15, 0),
 ( 4, 'Aged Alpine Cheese',      4, 4, '6 - 500 g wheels',    32.00,  18, 20, 10, 0),
 ( 5, 'Stoneground Rye Flour',   5, 5, '10 - 1 kg bags',       8.40,  70,  0, 20, 0),
 ( 6, 'Smoked Turkey Breast',    6, 6, '4 - 1 kg packs',      27.90,   0,  0,  0, 1),
 ( 7, 'Sun-dried Apricots',      7, 7, '12 - 250 g boxes',    14.30,  33,  0, 10, 0),
 ( 8, 'Pickled Herring Fillets', 8, 8, '16 - 200 g jars',     12.75,  46,  0, 15, 0),
 ( 9, 'Darjeeling Leaf Tea',     1, 1, '10 - 200 g tins',     21.00,  64,  0, 10, 0),
 (10, 'Smoky Chipotle Sauce',    2, 2, '24 - 150 ml bottles', 13.60,  12, 30, 15, 0),
 (11, 'Dark Cherry Truffles',    3, 3, '16 - 120 g boxes',    18.90,  25,  0, 10, 0),
 (12, 'Cultured Butter',         4, 4, '20 - 250 g blocks',   10.20,  80,  0, 25, 0),
 (13, 'Pearl Barley',            5, 5, '12 - 500 g bags',      5.10,  95,  0, 20, 0),
 (14, 'Lamb Sausages',           6, 6, '10 - 400 g packs',    16.45,  22, 10, 10, 0),
 (15, 'Marinated Artichokes',    7, 7, '12 - 300 g jars',     15.80,  38,  0, 10, 0),
 (16, 'King Prawns',             8, 8, '10 - 1 kg bags',      41.50,   9, 20, 10, 0),
 (17, 'Sparkling Apple Cider',   1, 1, '12 - 750 ml bottles', 12.40, 102,  0, 25, 0),
 (18, 'Wholegrain Mustard',      2, 2, '12 - 200 g jars',      6.95,  57,  0, 15, 0),
 (19, 'Maple Fudge',             3, 3, '24 - 150 g bars',      9.80,  44,  0, 10, 0),
 (20, 'Goat Milk Yogurt',        4, 4, '12 - 500 g tubs',      7.70,  15, 25, 20, 0),
 (21, 'Buckwheat Noodles',       5, 5, '20 - 300 g packs',     6.30,  88,  0, 20, 0),
 (22, 'Venison Terrine',         6, 6, '8 - 250 g tins',      35.00,   5,  0,  0, 1),
 (23, 'Roasted Red Peppers',     7, 7, '12 - 400 g jars',      8.90,  61,  0, 15, 0),
 (24, 'Smoked Mackerel',         8, 8, '10 - 300 g packs',    19.25,  27,  0, 10, 0),
 (25, 'Cold Brew Coffee',        1, 1, '12 - 330 ml cans',    15.60,  73,  0, 20, 0),
 (26, 'Lemon Pepper Seasoning',  2, 2, '24 - 80 g shakers',    4.85, 110,  0, 25, 0),
 (27, 'Hazelnut Wafers',         3, 3, '30 - 125 g packs',     5.95,  90,  0, 20, 0),
 (28, 'Ricotta Cream',           4, 4, '10 - 250 g tubs',      9.15,  19, 15, 10, 0),
 (29, 'Spelt Crispbread',        5, 5, '16 - 200 g packs',     4.60,  36,  0, 10, 1),
 (30, 'Wild Boar Salami',        6, 6, '10 - 300 g sticks',   29.40,  14,  0, 10, 0),
 (31, 'Dried Porcini Mushrooms', 7, 7, '20 - 50 g bags',      24.75,   0, 40, 15, 0),
 (32, 'Salted Cod Loins',        8, 8, '6 - 1 kg packs',      38.20,  11,  0,  5, 0),
 (33, 'Elderflower Cordial',     1, 1, '12 - 500 ml bottles', 10.90,  52,  0, 15, 0),
 (34, 'Black Garlic Paste',      2, 2, '12 - 100 g jars',     17.30,  23,  0, 10, 0),
 (35, 'Cocoa Nib Cookies',       3, 3, '24 - 200 g boxes',     8.25,  67,  0, 20, 0),
 (36, 'Blue Vein Cheese',        4, 4, '8 - 400 g wedges',    26.50,  21,  0, 10, 0),
 (37, 'Rolled Oat Flakes',       5, 5, '12 - 1 kg bags',       5.40, 140,  0, 30, 0),
 (38, 'Canned Crab Meat',        8, 8, '24 - 170 g tins',     22.10,  30, 10, 10, 0);

-- 004 reads Nancy Davolio and Andrew Fuller; 005 and 011 need ReportsTo nulls (2 and 9) and
-- managers that exist. 010 offers only these titles of courtesy: Ms., Mr., Mrs., Dr.
CREATE TABLE Employees (
  EmployeeID      INTEGER PRIMARY KEY,
  LastName        VARCHAR(20) NOT NULL,
  FirstName       VARCHAR(10) NOT NULL,
  Title           VARCHAR(30),
  TitleOfCourtesy VARCHAR(25),
  BirthDate       DATETIME,
  HireDate        DATETIME,
  Address         VARCHAR(60),
  City            VARCHAR(15),
  Region          VARCHAR(15),
  PostalCode      VARCHAR(10),
  Country         VARCHAR(15),
  HomePhone       VARCHAR(24),
  Extension       VARCHAR(4),
  Photo           BLOB,
  Notes           TEXT,
  ReportsTo       INT,
  PhotoPath       VARCHAR(255)
);
INSERT INTO Employees VALUES
 (1, 'Davolio', 'Nancy', 'Sales Representative', 'Ms.', '1972-04-11 00:00:00', '2001-03-05 00:00:00',
  '310 Cedar Court', 'Portland', 'OR', '97205', 'USA', '(503) 555-0141', '3104', X'5745424752494444454D4F204F4C45204F424A4543542048454144455200000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000424D660000000000000036000000280000000400000004000000010018000000000030000000130B0000130B000000000000000000003C3CC83C3CC8C8DCFAC8DCFA3C3CC83C3CC8C8DCFAC8DCFAC8DCFAC8DCFA3C3CC83C3CC8C8DCFAC8DCFA3C3CC83C3CC8',
  'Looks after grocery chains on the west coast. Holds a degree in marketing and runs the quarterly product tastings.', 5, 'photos/davolio.bmp'),
 (2, 'Fuller', 'Andrew', 'Vice President, Sales', 'Dr.', '1963-09-27 00:00:00', '1999-08-16 00:00:00',
  '88 Lakeview Drive', 'Portland', 'OR', '97210', 'USA', '(503) 555-0177', '3200', X'5745424752494444454D4F204F4C45204F424A4543542048454144455200000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000424D660000000000000036000000280000000400000004000000010018000000000030000000130B0000130B00000000000000000000A05028A05028F0D2C8F0D2C8A05028A05028F0D2C8F0D2C8F0D2C8F0D2C8A05028A05028F0D2C8F0D2C8A05028A05028',
  'Leads the sales organisation. Joined as a regional manager and wrote the company''s first export plan.', NULL, 'photos/fuller.bmp'),
 (3, 'Marsh', 'Helen', 'Sales Representative', 'Mrs.', '1975-12-02 00:00:00', '2002-01-14 00:00:00',
  '17 Orchard Row', 'Salem', 'OR', '97301', 'USA', '(503) 555-0119', '3107', X'5745424752494444454D4F204F4C45204F424A4543542048454144455200000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000424D660000000000000036000000280000000400000004000000010018000000000030000000130B0000130B0000000000000000000046963C46963CD2F0DCD2F0DC46963C46963CD2F0DCD2F0DCD2F0DCD2F0DC46963C46963CD2F0DCD2F0DC46963C46963C',
  'Handles independent delicatessens and speaks fluent Spanish.', 5, 'photos/marsh.bmp'),
 (4, 'Osei', 'Peter', 'Sales Representative', 'Mr.', '1978-06-19 00:00:00', '2002-09-02 00:00:00',
  '5 Kings Yard', 'London', NULL, 'SE1 7PB', 'UK', '(020) 7946 0312', '412', X'5745424752494444454D4F204F4C45204F424A4543542048454144455200000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000424D660000000000000036000000280000000400000004000000010018000000000030000000130B0000130B000000000000000000001E5A961E5A96B4DCF0B4DCF01E5A961E5A96B4DCF0B4DCF0B4DCF0B4DCF01E5A961E5A96B4DCF0B4DCF01E5A961E5A96',
  'Covers the British and Irish accounts from the London office.', 8, 'photos/osei.bmp'),
 (5, 'Whitfield', 'Karen', 'Sales Manager', 'Ms.', '1968-02-08 00:00:00', '2000-05-22 00:00:00',
  '2204 Birch Street', 'Seattle', 'WA', '98101', 'USA', '(206) 555-0150', '3300', X'5745424752494444454D4F204F4C45204F424A4543542048454144455200000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000424D660000000000000036000000280000000400000004000000010018000000000030000000130B0000130B000000000000000000008C28788C2878F0C8E6F0C8E68C28788C2878F0C8E6F0C8E6F0C8E6F0C8E68C28788C2878F0C8E6F0C8E68C28788C2878',
  'Manages the North American representatives and sets the yearly targets.', 2, 'photos/whitfield.bmp'),
 (6, 'Haddad', 'Omar', 'Sales Representative', 'Mr.', '1980-10-30 00:00:00', '2003-04-07 00:00:00',
  '41 Harbour Street', 'London', NULL, 'E14 5AB', 'UK', '(020) 7946 0877', '428', X'5745424752494444454D4F204F4C45204F424A4543542048454144455200000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000424D660000000000000036000000280000000400000004000000010018000000000030000000130B0000130B000000000000000000008C821E8C821EF0EBC8F0EBC88C821E8C821EF0EBC8F0EBC8F0EBC8F0EBC88C821E8C821EF0EBC8F0EBC88C821E8C821E',
  'Works with importers in the Mediterranean and the Middle East.', 4, 'photos/haddad.bmp'),
 (7, 'Romero', 'Lucia', 'Sales Representative', 'Ms.', '1982-03-15 00:00:00', '2003-11-10 00:00:00',
  '960 Alder Lane', 'Tacoma', 'WA', '98402', 'USA', '(253) 555-0163', '3115', X'5745424752494444454D4F204F4C45204F424A4543542048454144455200000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000424D660000000000000036000000280000000400000004000000010018000000000030000000130B0000130B0000000000000000000014A0B414A0B4C8F5FAC8F5FA14A0B414A0B4C8F5FAC8F5FAC8F5FAC8F5FA14A0B414A0B4C8F5FAC8F5FA14A0B414A0B4',
  'Newest member of the team; looks after Latin American customers.', 5, 'photos/romero.bmp'),
 (8, 'Berg', 'Jonas', 'Inside Sales Coordinator', 'Mr.', '1974-07-21 00:00:00', '2001-10-01 00:00:00',
  '12 Mill Lane', 'Bristol', NULL, 'BS1 4DJ', 'UK', '(0117) 496 0458', '450', X'5745424752494444454D4F204F4C45204F424A4543542048454144455200000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000424D660000000000000036000000280000000400000004000000010018000000000030000000130B0000130B000000000000000000005A5A5A5A5A5ADCDCDCDCDCDC5A5A5A5A5A5ADCDCDCDCDCDCDCDCDCDCDCDC5A5A5A5A5A5ADCDCDCDCDCDC5A5A5A5A5A5A',
  'Coordinates orders, shipping and samples for the European representatives.', 2, 'photos/berg.bmp'),
 (9, 'Tanaka', 'Grace', 'Business Consultant', 'Mrs.', '1970-01-25 00:00:00', '2004-02-16 00:00:00',
  '73 Fern Avenue', 'Vancouver', 'BC', 'V6B 2W9', 'Canada', '(604) 555-0184', '3401', X'5745424752494444454D4F204F4C45204F424A4543542048454144455200000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000424D660000000000000036000000280000000400000004000000010018000000000030000000130B0000130B000000000000000000000064C80064C8BEE6FFBEE6FF0064C80064C8BEE6FFBEE6FFBEE6FFBEE6FF0064C80064C8BEE6FFBEE6FF0064C80064C8',
  'External consultant for key accounts; reports to no one in the sales line.', NULL, 'photos/tanaka.bmp');

CREATE TABLE Region (
  RegionID          INTEGER PRIMARY KEY,
  RegionDescription VARCHAR(50) NOT NULL
);
INSERT INTO Region VALUES (1, 'Coastal'), (2, 'Mountain'), (3, 'Lakes'), (4, 'Plains');

CREATE TABLE Territories (
  TerritoryID          VARCHAR(20) PRIMARY KEY,
  TerritoryDescription VARCHAR(50) NOT NULL,
  RegionID             INT NOT NULL
);
INSERT INTO Territories VALUES
 ('11001', 'Harbor Point', 1), ('11002', 'Gull Bay', 1), ('11003', 'Saltmarsh', 1), ('11004', 'Driftwood', 1),
 ('12001', 'Pine Ridge', 2), ('12002', 'Granite Falls', 2), ('12003', 'Eagle Pass', 2),
 ('13001', 'Willow Shore', 3), ('13002', 'Reed Lake', 3), ('13003', 'Loon Cove', 3),
 ('14001', 'Prairie Glen', 4), ('14002', 'Wheatfield', 4), ('14003', 'Sandhill', 4);

-- 11004, 13003 and 14003 stay unassigned so that 015 can add them; employee 9 has none.
CREATE TABLE EmployeeTerritories (
  EmployeeID  INT NOT NULL,
  TerritoryID VARCHAR(20) NOT NULL,
  PRIMARY KEY (EmployeeID, TerritoryID)
);
INSERT INTO EmployeeTerritories VALUES
 (1, '11001'), (1, '11002'), (2, '12001'), (3, '13001'), (4, '11003'),
 (5, '12002'), (5, '14001'), (6, '13002'), (7, '14002'), (8, '12003');

CREATE TABLE Customers (
  CustomerID  VARCHAR(5) PRIMARY KEY,
  CompanyName VARCHAR(40) NOT NULL,
  Address     VARCHAR(60),
  City        VARCHAR(15),
  Region      VARCHAR(15),
  PostalCode  VARCHAR(10),
  Country     VARCHAR(15)
);
INSERT INTO Customers VALUES
 ('ALDER', 'Alder & Finch Trading',  'Birkenweg 14',       'Hamburg',  NULL, '20095',     'Germany'),
 ('BALTI', 'Baltic Provisions',      'Kalnu iela 3',       'Riga',     NULL, 'LV-1050',   'Latvia'),
 ('CORVO', 'Corvo Alimentari',       'Via dei Mille 22',   'Torino',   NULL, '10123',     'Italy'),
 ('DUNES', 'Dunes Market Hall',      '418 Shoreline Ave',  'Monterey', 'CA', '93940',     'USA'),
 ('EMBER', 'Ember Street Grocers',   '77 Ember Street',    'Leeds',    NULL, 'LS1 4AB',   'UK'),
 ('FJORD', 'Fjord Delikatesser',     'Strandgata 9',       'Bergen',   NULL, '5013',      'Norway'),
 ('GALEO', 'Galeon Importadora',     'Rua do Porto 150',   'Santos',   'SP', '11010-000', 'Brazil'),
 ('HARBO', 'Harbor Lane Foods',      '12 Harbor Lane',     'Halifax',  'NS', 'B3H 1A1',   'Canada'),
 ('IBERI', 'Iberia Gourmet',         'Calle Mayor 45',     'Valencia', NULL, '46001',     'Spain'),
 ('JASPR', 'Jasper Pantry',          '905 Pine Road',      'Boise',    'ID', '83702',     'USA'),
 ('KESTR', 'Kestrel Epicerie',       '8 rue des Lilas',    'Lyon',     NULL, '69002',     'France'),
 ('LUMEN', 'Lumen Comestibles',      'Avenida Juarez 210', 'Puebla',   NULL, '72000',     'Mexico');

CREATE TABLE Shippers (
  ShipperID   INTEGER PRIMARY KEY,
  CompanyName VARCHAR(40) NOT NULL
);
INSERT INTO Shippers VALUES (1, 'Swift Parcel'), (2, 'Northern Freight Lines'), (3, 'BlueWave Couriers');

-- 160 orders 5001..5160, one every 8 days from January 2002 to mid 2005, spread over all
-- customers, employees and shippers; the last five are not shipped yet.
CREATE TABLE Orders (
  OrderID        INTEGER PRIMARY KEY,
  CustomerID     VARCHAR(5),
  EmployeeID     INT,
  OrderDate      DATETIME,
  RequiredDate   DATETIME,
  ShippedDate    DATETIME,
  ShipVia        INT,
  Freight        MONEY DEFAULT 0,
  ShipName       VARCHAR(40),
  ShipAddress    VARCHAR(60),
  ShipCity       VARCHAR(15),
  ShipRegion     VARCHAR(15),
  ShipPostalCode VARCHAR(10),
  ShipCountry    VARCHAR(15)
);
WITH RECURSIVE seq(n) AS (SELECT 1 UNION ALL SELECT n + 1 FROM seq WHERE n < 160),
 cust(i, id) AS (SELECT row_number() OVER (ORDER BY CustomerID) - 1, CustomerID FROM Customers)
INSERT INTO Orders
SELECT 5000 + n, c.CustomerID, (n * 5) % 9 + 1,
       datetime('2002-01-07', '+' || (n * 8) || ' days'),
       datetime('2002-01-07', '+' || (n * 8 + 28) || ' days'),
       CASE WHEN n > 155 THEN NULL ELSE datetime('2002-01-07', '+' || (n * 8 + 2 + n % 7) || ' days') END,
       n % 3 + 1, round(1.5 + ((n * 37) % 400) / 4.0, 2),
       c.CompanyName, c.Address, c.City, c.Region, c.PostalCode, c.Country
FROM seq JOIN cust ON cust.i = (n * 7) % 12 JOIN Customers c ON c.CustomerID = cust.id
ORDER BY n;

-- ExtendedPrice is a generated column so that the views hand it on with the MONEY type
-- (Decimal, as Jet's CCur gives); a computed view column would come back as Double.
CREATE TABLE [Order Details] (
  OrderID       INT NOT NULL,
  ProductID     INT NOT NULL,
  UnitPrice     MONEY NOT NULL DEFAULT 0,
  Quantity      SMALLINT NOT NULL DEFAULT 1,
  Discount      REAL NOT NULL DEFAULT 0,
  ExtendedPrice MONEY GENERATED ALWAYS AS (round(UnitPrice * Quantity * (1 - Discount), 2)) VIRTUAL,
  PRIMARY KEY (OrderID, ProductID)
);
-- One to three lines per order (about 320 in all); every product is sold.
WITH RECURSIVE seq(n) AS (SELECT 1 UNION ALL SELECT n + 1 FROM seq WHERE n < 160),
 k(k) AS (VALUES (1), (2), (3))
INSERT INTO [Order Details] (OrderID, ProductID, UnitPrice, Quantity, Discount)
SELECT 5000 + n, p.ProductID, p.UnitPrice, (n * 7 + k * 11) % 40 + 1,
       CASE (n + k) % 5 WHEN 0 THEN 0.1 WHEN 1 THEN 0.05 WHEN 2 THEN 0.2 ELSE 0 END
FROM seq JOIN k ON k.k <= n % 3 + 1
JOIN Products p ON p.ProductID = (n * 11 + k * 13) % 38 + 1
ORDER BY n, k;

CREATE VIEW [Order Details Extended] AS
SELECT od.OrderID, od.ProductID, p.ProductName, od.UnitPrice, od.Quantity, od.Discount, od.ExtendedPrice
FROM [Order Details] AS od JOIN Products AS p ON p.ProductID = od.ProductID
ORDER BY od.OrderID, od.ProductID;

-- The columns 004's table mapping names, in its order; Salesperson is "FirstName LastName".
CREATE VIEW Invoices AS
SELECT o.ShipName, o.ShipAddress, o.ShipCity, o.ShipRegion, o.ShipPostalCode, o.ShipCountry,
       o.CustomerID, c.CompanyName AS [Customers.CompanyName], c.Address, c.City, c.Region,
       c.PostalCode, c.Country, e.FirstName || ' ' || e.LastName AS Salesperson,
       o.OrderID, o.OrderDate, o.RequiredDate, o.ShippedDate, s.CompanyName AS [Shippers.CompanyName],
       od.ProductID, p.ProductName, od.UnitPrice, od.Quantity, od.Discount, od.ExtendedPrice, o.Freight
FROM Orders AS o
JOIN Customers AS c ON c.CustomerID = o.CustomerID
JOIN Employees AS e ON e.EmployeeID = o.EmployeeID
JOIN Shippers AS s ON s.ShipperID = o.ShipVia
JOIN [Order Details] AS od ON od.OrderID = o.OrderID
JOIN Products AS p ON p.ProductID = od.ProductID;

-- ProductSales is the product's total over all orders (a Double: SQLite gives no type to an
-- aggregate; round() keeps it a real number).
CREATE VIEW [Sales by Category] AS
SELECT c.CategoryID, c.CategoryName, p.ProductName, round(sum(od.ExtendedPrice), 2) AS ProductSales
FROM Categories AS c
JOIN Products AS p ON p.CategoryID = c.CategoryID
JOIN [Order Details] AS od ON od.ProductID = p.ProductID
GROUP BY c.CategoryID, c.CategoryName, p.ProductID, p.ProductName;

COMMIT;
