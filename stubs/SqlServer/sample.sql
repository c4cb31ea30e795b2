-- Sample databases for the stand-in for Microsoft SQL Server 2000 (stubs/SqlServer): a small shop.
CREATE DATABASE Sample
GO
USE Sample
GO

-- Identity key, a unique constraint, a self-referencing foreign key, nullable and defaulted columns, a text column.
CREATE TABLE dbo.Customers (
	CustomerID int IDENTITY (1, 1) NOT NULL CONSTRAINT PK_Customers PRIMARY KEY CLUSTERED,
	Name nvarchar (50) NOT NULL,
	Email varchar (100) NULL CONSTRAINT UQ_Customers_Email UNIQUE NONCLUSTERED,
	ReferredBy int NULL CONSTRAINT FK_Customers_Customers REFERENCES dbo.Customers (CustomerID),
	Notes text NULL,
	Created datetime NOT NULL CONSTRAINT DF_Customers_Created DEFAULT (getdate())
)
GO

-- A row guid defaulting to NEWID(), a decimal and an image column.
CREATE TABLE dbo.Products (
	ProductID int IDENTITY (1, 1) NOT NULL PRIMARY KEY,
	RowID uniqueidentifier ROWGUIDCOL NOT NULL DEFAULT (newid()),
	Name nvarchar (40) NOT NULL,
	Price decimal (10, 2) NOT NULL DEFAULT (0),
	Picture image NULL
)
GO

CREATE TABLE dbo.Orders (
	OrderID int IDENTITY (1, 1) NOT NULL,
	CustomerID int NOT NULL,
	OrderDate datetime NOT NULL DEFAULT (getdate()),
	Shipped bit NOT NULL DEFAULT (0),
	CONSTRAINT PK_Orders PRIMARY KEY CLUSTERED (OrderID),
	CONSTRAINT FK_Orders_Customers FOREIGN KEY (CustomerID) REFERENCES dbo.Customers (CustomerID)
)
GO

CREATE INDEX IX_Orders_OrderDate ON dbo.Orders (OrderDate)
GO

-- The link table between Orders and Products: a composite key of two foreign keys.
CREATE TABLE dbo.OrderProducts (
	OrderID int NOT NULL REFERENCES dbo.Orders (OrderID),
	ProductID int NOT NULL REFERENCES dbo.Products (ProductID),
	CONSTRAINT PK_OrderProducts PRIMARY KEY CLUSTERED (OrderID, ProductID)
)
GO

CREATE VIEW dbo.ProductList AS
SELECT ProductID, Name, Price FROM dbo.Products
GO

-- A second database: float and real columns, and a foreign key column whose name still ends in "id" once its
-- ID is dropped (BidID gives Bid).
CREATE DATABASE Auction
GO
USE Auction
GO

CREATE TABLE dbo.Lots (
	LotID int IDENTITY (1, 1) NOT NULL PRIMARY KEY,
	Title nvarchar (50) NOT NULL,
	Weight float NULL,
	Rating real NULL
)
GO

CREATE TABLE dbo.Bids (
	BidID int IDENTITY (1, 1) NOT NULL PRIMARY KEY,
	LotID int NOT NULL REFERENCES dbo.Lots (LotID),
	Amount money NOT NULL
)
GO

CREATE TABLE dbo.Payments (
	PaymentID int IDENTITY (1, 1) NOT NULL PRIMARY KEY,
	BidID int NOT NULL REFERENCES dbo.Bids (BidID),
	Paid datetime NOT NULL DEFAULT (getdate())
)
GO
