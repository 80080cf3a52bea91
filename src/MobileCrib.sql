-- MobileCrib database: the tables, view and stored procedures that the screens use (T-SQL).

CREATE TABLE Company (
    PoNo INT NOT NULL,
    AutoIncPONO BIT NOT NULL DEFAULT 0
)
GO

CREATE TABLE Item (
    Code VARCHAR(30) NOT NULL PRIMARY KEY,
    Description1 VARCHAR(50),
    Description2 VARCHAR(50),
    ItemType VARCHAR(10),
    Serialize BIT NOT NULL DEFAULT 0,
    Vendor VARCHAR(20),
    AvgUnitCost MONEY NOT NULL DEFAULT 0,
    Cost MONEY NOT NULL DEFAULT 0,
    LeadTime INT NOT NULL DEFAULT 0
)
GO

CREATE TABLE Bin (
    RecordID INT IDENTITY(1,1) PRIMARY KEY,
    Station VARCHAR(10) NOT NULL,
    MyNo VARCHAR(20) NOT NULL,
    Item VARCHAR(30),
    OnHand INT NOT NULL DEFAULT 0,
    BurnQty INT NOT NULL DEFAULT 0,
    OnOrder INT NOT NULL DEFAULT 0,
    MyCount INT NOT NULL DEFAULT 0,
    IssueQty INT NOT NULL DEFAULT 0,
    Restock BIT NOT NULL DEFAULT 1,
    RFID BIT NOT NULL DEFAULT 0,
    LastCount DATETIME
)
GO

CREATE TABLE Vend (
    MyNo VARCHAR(20) NOT NULL PRIMARY KEY
)
GO

CREATE TABLE Release (
    PoNo INT NOT NULL,
    Line INT NOT NULL,
    Station VARCHAR(10),
    Bin VARCHAR(20),
    Employee VARCHAR(20),
    MyDate DATETIME,
    MyTime DATETIME,
    OrderQty INT,
    DueDate DATETIME,
    PromiseDate DATETIME,
    Supplier VARCHAR(20),
    SpotTranCode INT,
    UnitPrice MONEY,
    UnitCost MONEY
)
GO

CREATE TABLE SpotBy (
    SpotTranCode INT NOT NULL PRIMARY KEY,
    Item VARCHAR(30),
    Employee VARCHAR(20),
    Qty INT,
    Vendor VARCHAR(20)
)
GO

CREATE TABLE ItemRF (
    Crib VARCHAR(10),
    Bin VARCHAR(20),
    Item VARCHAR(30),
    ItemRFID VARCHAR(24),
    Serial VARCHAR(30),
    Taken BIT NOT NULL DEFAULT 0,
    QtyType VARCHAR(1),
    Container BIT NOT NULL DEFAULT 0
)
GO

CREATE TABLE TempItemRF (
    Crib VARCHAR(10),
    Bin VARCHAR(20),
    Item VARCHAR(30),
    ItemRFID VARCHAR(24),
    Serial VARCHAR(30),
    Taken BIT NOT NULL DEFAULT 0,
    QtyType VARCHAR(1),
    Container BIT NOT NULL DEFAULT 0
)
GO

CREATE TABLE Serial (
    Item VARCHAR(30),
    Serial VARCHAR(30),
    QtyType VARCHAR(1)
)
GO

CREATE VIEW vw_PO2 AS
SELECT Bin.Station AS BinStation, Bin.MyNo AS BinMyNo, Bin.Item AS BinItem, Bin.Restock AS BinRestock,
       Bin.OnOrder AS BinOnOrder, Bin.OnHand AS BinOnHand, Bin.BurnQty AS BinBurnQty, Bin.MyCount AS BinMyCount,
       Bin.IssueQty AS BinIssueQty, Item.LeadTime AS ItemLeadTime, Bin.RecordID AS RecordID
FROM Bin INNER JOIN Item ON Bin.Item = Item.Code
GO

-- Stores a PO line, adds its quantity to the bin's OnOrder and moves Company.PoNo past the PO.
CREATE PROCEDURE sproc_Purchase
    @Station VARCHAR(10), @Bin VARCHAR(20), @Emp VARCHAR(20), @MyDate DATETIME, @MyTime DATETIME,
    @PoNo VARCHAR(20), @Line INT, @OrderQty INT, @DueDate DATETIME, @PromiseDate DATETIME,
    @Supplier VARCHAR(20), @SpotTranCode INT, @UnitPrice MONEY, @UnitCost MONEY
AS
BEGIN
    INSERT INTO Release (PoNo, Line, Station, Bin, Employee, MyDate, MyTime, OrderQty, DueDate, PromiseDate,
                         Supplier, SpotTranCode, UnitPrice, UnitCost)
    VALUES (CAST(@PoNo AS INT), @Line, @Station, @Bin, @Emp, @MyDate, @MyTime, CAST(@OrderQty AS INT), @DueDate, @PromiseDate,
            @Supplier, CAST(@SpotTranCode AS INT), @UnitPrice, @UnitCost);
    UPDATE Bin SET OnOrder = OnOrder + CAST(@OrderQty AS INT) WHERE Station = @Station AND MyNo = @Bin;
    UPDATE Company SET PoNo = CAST(@PoNo AS INT) + 1 WHERE PoNo <= CAST(@PoNo AS INT);
END
GO

-- Sets the bin's OnHand and BurnQty to the physical count and its LastCount.
CREATE PROCEDURE sproc_DralanixPhysical
    @Station VARCHAR(10), @Bin VARCHAR(20), @Emp VARCHAR(20), @POnHand INT, @PBurnQty INT,
    @MyDate DATETIME, @MyTime DATETIME, @Comment VARCHAR(255)
AS
BEGIN
    UPDATE Bin SET OnHand = @POnHand, BurnQty = @PBurnQty, LastCount = @MyDate WHERE Station = @Station AND MyNo = @Bin;
END
GO
