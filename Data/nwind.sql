-- The Northwind database: schema and sample rows. The build of 006_NorthWind makes nwind.mdb from this
-- script with the sqlite3 CLI; the Jet replacement (stubs/OleDb) opens that file.
-- Types as the Jet replacement reads them: INTEGER PRIMARY KEY AUTOINCREMENT is an AutoNumber key,
-- INT a Long Integer, SMALLINT an Integer, REAL a Single, CURRENCY a Currency, BIT a Yes/No,
-- DATETIME a Date/Time kept as text 'yyyy-MM-dd HH:mm:ss', VARCHAR(n) a Text, LONGTEXT a Memo and
-- BLOB an OLE Object. Text compares and sorts without regard to case, as in Jet.

CREATE TABLE Categories (
    CategoryID INTEGER PRIMARY KEY AUTOINCREMENT,
    CategoryName VARCHAR(15) COLLATE NOCASE NOT NULL,
    Description LONGTEXT COLLATE NOCASE,
    Picture BLOB
);

CREATE TABLE Suppliers (
    SupplierID INTEGER PRIMARY KEY AUTOINCREMENT,
    CompanyName VARCHAR(40) COLLATE NOCASE NOT NULL,
    ContactName VARCHAR(30) COLLATE NOCASE,
    ContactTitle VARCHAR(30) COLLATE NOCASE,
    Address VARCHAR(60) COLLATE NOCASE,
    City VARCHAR(15) COLLATE NOCASE,
    Region VARCHAR(15) COLLATE NOCASE,
    PostalCode VARCHAR(10) COLLATE NOCASE,
    Country VARCHAR(15) COLLATE NOCASE,
    Phone VARCHAR(24) COLLATE NOCASE,
    Fax VARCHAR(24) COLLATE NOCASE,
    HomePage LONGTEXT COLLATE NOCASE
);

CREATE TABLE Shippers (
    ShipperID INTEGER PRIMARY KEY AUTOINCREMENT,
    CompanyName VARCHAR(40) COLLATE NOCASE NOT NULL,
    Phone VARCHAR(24) COLLATE NOCASE
);

CREATE TABLE Products (
    ProductID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProductName VARCHAR(40) COLLATE NOCASE NOT NULL,
    SupplierID INT,
    CategoryID INT,
    QuantityPerUnit VARCHAR(20) COLLATE NOCASE,
    UnitPrice CURRENCY DEFAULT 0,
    UnitsInStock SMALLINT DEFAULT 0,
    UnitsOnOrder SMALLINT DEFAULT 0,
    ReorderLevel SMALLINT DEFAULT 0,
    Discontinued BIT DEFAULT 0
);

CREATE TABLE Customers (
    CustomerID VARCHAR(5) COLLATE NOCASE PRIMARY KEY,
    CompanyName VARCHAR(40) COLLATE NOCASE NOT NULL,
    ContactName VARCHAR(30) COLLATE NOCASE,
    ContactTitle VARCHAR(30) COLLATE NOCASE,
    Address VARCHAR(60) COLLATE NOCASE,
    City VARCHAR(15) COLLATE NOCASE,
    Region VARCHAR(15) COLLATE NOCASE,
    PostalCode VARCHAR(10) COLLATE NOCASE,
    Country VARCHAR(15) COLLATE NOCASE,
    Phone VARCHAR(24) COLLATE NOCASE,
    Fax VARCHAR(24) COLLATE NOCASE,
    [Phone 2] VARCHAR(24) COLLATE NOCASE,
    [Fax 2] VARCHAR(24) COLLATE NOCASE,
    [Cell Phone] VARCHAR(24) COLLATE NOCASE,
    [Cell Phone 2] VARCHAR(24) COLLATE NOCASE
);

CREATE TABLE Employees (
    EmployeeID INTEGER PRIMARY KEY AUTOINCREMENT,
    LastName VARCHAR(20) COLLATE NOCASE NOT NULL,
    FirstName VARCHAR(10) COLLATE NOCASE NOT NULL,
    Title VARCHAR(30) COLLATE NOCASE,
    TitleOfCourtesy VARCHAR(25) COLLATE NOCASE,
    BirthDate DATETIME,
    HireDate DATETIME,
    Address VARCHAR(60) COLLATE NOCASE,
    City VARCHAR(15) COLLATE NOCASE,
    Region VARCHAR(15) COLLATE NOCASE,
    PostalCode VARCHAR(10) COLLATE NOCASE,
    Country VARCHAR(15) COLLATE NOCASE,
    HomePhone VARCHAR(24) COLLATE NOCASE,
    Extension VARCHAR(4) COLLATE NOCASE,
    Photo BLOB,
    Notes LONGTEXT COLLATE NOCASE,
    ReportsTo INT
);

CREATE TABLE Orders (
    OrderID INTEGER PRIMARY KEY AUTOINCREMENT,
    CustomerID VARCHAR(5) COLLATE NOCASE,
    EmployeeID INT,
    OrderDate DATETIME,
    RequiredDate DATETIME,
    ShippedDate DATETIME,
    ShipVia INT,
    Freight CURRENCY DEFAULT 0,
    ShipName VARCHAR(40) COLLATE NOCASE,
    ShipAddress VARCHAR(60) COLLATE NOCASE,
    ShipCity VARCHAR(15) COLLATE NOCASE,
    ShipRegion VARCHAR(15) COLLATE NOCASE,
    ShipPostalCode VARCHAR(10) COLLATE NOCASE,
    ShipCountry VARCHAR(15) COLLATE NOCASE
);

CREATE TABLE [Order Details] (
    OrderID INT NOT NULL,
    ProductID INT NOT NULL,
    UnitPrice CURRENCY DEFAULT 0,
    Quantity SMALLINT DEFAULT 1,
    Discount REAL DEFAULT 0,
    PRIMARY KEY (OrderID, ProductID)
);

CREATE TABLE [Order Detail SerialNumbers] (
    OrderID INT NOT NULL,
    ProductID INT NOT NULL,
    SerialNumber VARCHAR(50) COLLATE NOCASE NOT NULL,
    PRIMARY KEY (OrderID, ProductID, SerialNumber)
);

CREATE TABLE [Order Detail Color] (
    LineID INTEGER PRIMARY KEY AUTOINCREMENT,
    OrderID INT NOT NULL,
    ProductID INT NOT NULL,
    Color VARCHAR(50) COLLATE NOCASE,
    Qty INT DEFAULT 0
);

INSERT INTO Categories (CategoryName, Description) VALUES
    ('Beverages', 'Soft drinks, coffees, teas, beers and ales'),
    ('Condiments', 'Sweet and savory sauces, relishes, spreads and seasonings'),
    ('Confections', 'Desserts, candies and sweet breads'),
    ('Dairy Products', 'Cheeses');

INSERT INTO Suppliers (CompanyName, ContactName, ContactTitle, Address, City, Region, PostalCode, Country, Phone, Fax, HomePage) VALUES
    ('Harbour Trading', 'Clara Mills', 'Purchasing Manager', '12 Quay Street', 'London', '', 'EC1 4SD', 'UK', '(171) 555-2222', '', ''),
    ('Bayou Provisions', 'Paul Arceneaux', 'Order Administrator', '4 Levee Road', 'New Orleans', 'LA', '70117', 'USA', '(100) 555-4822', '', 'http://bayou.example/'),
    ('Tokyo Foods', 'Yuki Sato', 'Marketing Manager', '9-8 Sekimai', 'Tokyo', '', '100', 'Japan', '(03) 3555-5011', '(03) 3555-5012', '');

INSERT INTO Shippers (CompanyName, Phone) VALUES
    ('Speedy Express', '(503) 555-9831'),
    ('United Package', '(503) 555-3199'),
    ('Federal Shipping', '(503) 555-9931');

INSERT INTO Products (ProductName, SupplierID, CategoryID, QuantityPerUnit, UnitPrice, UnitsInStock, UnitsOnOrder, ReorderLevel, Discontinued) VALUES
    ('Chai', 1, 1, '10 boxes x 20 bags', 18, 39, 0, 10, 0),
    ('Chang', 1, 1, '24 - 12 oz bottles', 19, 17, 40, 25, 0),
    ('Aniseed Syrup', 1, 2, '12 - 550 ml bottles', 10, 13, 70, 25, 0),
    ('Cajun Seasoning', 2, 2, '48 - 6 oz jars', 22, 53, 0, 0, 0),
    ('Gumbo Mix', 2, 2, '36 boxes', 21.35, 0, 0, 0, 1),
    ('Pecan Pralines', 2, 3, '20 - 8 oz boxes', 14.5, 29, 0, 5, 0),
    ('Rice Crackers', 3, 3, '24 pkgs', 9.75, 42, 10, 15, 0),
    ('Blue Cheese', 3, 4, '1 kg pkg', 32, 22, 0, 10, 0);

INSERT INTO Customers (CustomerID, CompanyName, ContactName, ContactTitle, Address, City, Region, PostalCode, Country, Phone, Fax, [Phone 2], [Fax 2], [Cell Phone], [Cell Phone 2]) VALUES
    ('ALFKI', 'Alfreds Futterkiste', 'Maria Anders', 'Sales Representative', 'Obere Str. 57', 'Berlin', '', '12209', 'Germany', '030-0074321', '030-0076545', '030-0074322', '', '0171-5550101', ''),
    ('BONAP', 'Bon app''', 'Laurence Lebihan', 'Owner', '12, rue des Bouchers', 'Marseille', '', '13008', 'France', '91.24.45.40', '91.24.45.41', '', '', '06.55.01.02', ''),
    ('GREAL', 'Great Lakes Food Market', 'Howard Snyder', 'Marketing Manager', '2732 Baker Blvd.', 'Eugene', 'OR', '97403', 'USA', '(503) 555-7555', '', '(503) 555-7556', '(503) 555-7557', '(503) 555-0101', '(503) 555-0102'),
    ('SEVES', 'Seven Seas Imports', 'Hari Kumar', 'Sales Manager', '90 Wadhurst Rd.', 'London', '', 'OX15 4NB', 'UK', '(171) 555-1717', '(171) 555-5646', '', '', '', '');

INSERT INTO Employees (LastName, FirstName, Title, TitleOfCourtesy, BirthDate, HireDate, Address, City, Region, PostalCode, Country, HomePhone, Extension, Notes, ReportsTo) VALUES
    ('Fuller', 'Andrew', 'Vice President, Sales', 'Dr.', '1952-02-19 00:00:00', '1992-08-14 00:00:00', '908 W. Capital Way', 'Tacoma', 'WA', '98401', 'USA', '(206) 555-9482', '3457', 'Joined as a sales representative, now leads the sales team.', NULL),
    ('Davolio', 'Nancy', 'Sales Representative', 'Ms.', '1968-12-08 00:00:00', '1992-05-01 00:00:00', '507 - 20th Ave. E.', 'Seattle', 'WA', '98122', 'USA', '(206) 555-9857', '5467', 'Holds a degree in psychology.', 1),
    ('Leverling', 'Janet', 'Sales Representative', 'Ms.', '1963-08-30 00:00:00', '1992-04-01 00:00:00', '722 Moss Bay Blvd.', 'Kirkland', 'WA', '98033', 'USA', '(206) 555-3412', '3355', 'Holds a degree in chemistry.', 1),
    ('Buchanan', 'Steven', 'Sales Manager', 'Mr.', '1955-03-04 00:00:00', '1993-10-17 00:00:00', '14 Garrett Hill', 'London', '', 'SW1 8JR', 'UK', '(71) 555-4848', '3453', 'Leads the London office.', 1);

INSERT INTO Orders (CustomerID, EmployeeID, OrderDate, RequiredDate, ShippedDate, ShipVia, Freight, ShipName, ShipAddress, ShipCity, ShipRegion, ShipPostalCode, ShipCountry) VALUES
    ('ALFKI', 2, '1996-07-04 00:00:00', '1996-08-01 00:00:00', '1996-07-16 00:00:00', 3, 32.38, 'Alfreds Futterkiste', 'Obere Str. 57', 'Berlin', '', '12209', 'Germany'),
    ('GREAL', 3, '1996-07-05 00:00:00', '1996-08-16 00:00:00', '1996-07-10 00:00:00', 1, 11.61, 'Great Lakes Food Market', '2732 Baker Blvd.', 'Eugene', 'OR', '97403', 'USA'),
    ('BONAP', 4, '1996-07-08 00:00:00', '1996-08-05 00:00:00', '1996-07-12 00:00:00', 2, 65.83, 'Bon app''', '12, rue des Bouchers', 'Marseille', '', '13008', 'France'),
    ('SEVES', 2, '1996-07-09 00:00:00', '1996-08-06 00:00:00', '1996-07-11 00:00:00', 1, 41.34, 'Seven Seas Imports', '90 Wadhurst Rd.', 'London', '', 'OX15 4NB', 'UK'),
    ('ALFKI', 3, '1996-07-10 00:00:00', '1996-07-24 00:00:00', NULL, 2, 51.30, 'Alfreds Futterkiste', 'Obere Str. 57', 'Berlin', '', '12209', 'Germany');

INSERT INTO [Order Details] (OrderID, ProductID, UnitPrice, Quantity, Discount) VALUES
    (1, 1, 14.4, 12, 0),
    (1, 3, 8, 10, 0),
    (1, 8, 25.6, 5, 0),
    (2, 2, 15.2, 9, 0),
    (2, 7, 7.8, 40, 0.05),
    (3, 4, 17.6, 35, 0.15),
    (3, 6, 11.6, 15, 0.15),
    (4, 1, 14.4, 6, 0),
    (4, 5, 17, 15, 0),
    (5, 2, 15.2, 20, 0.1);

INSERT INTO [Order Detail SerialNumbers] (OrderID, ProductID, SerialNumber) VALUES
    (1, 1, 'SN-1001'),
    (1, 1, 'SN-1002'),
    (1, 8, 'SN-8001'),
    (2, 7, 'SN-7001'),
    (3, 4, 'SN-4001');

INSERT INTO [Order Detail Color] (OrderID, ProductID, Color, Qty) VALUES
    (1, 1, 'Red', 8),
    (1, 1, 'Blue', 4),
    (2, 7, 'Green', 40),
    (3, 6, 'Purple', 15);
