CREATE TABLE Orders (
    OrderID INT NOT NULL PRIMARY KEY,
    OrderDate DATETIME NULL,
    RequiredShipDate DATETIME NULL,
    LastStatusUpdate DATETIME NULL
);
CREATE TABLE Invoices (
    OrderID INT NOT NULL,
    OrderDate DATETIME NULL,
    ShipDate DATETIME NULL
);
CREATE TABLE CustCards (
    ExpDate DATETIME NULL
);
