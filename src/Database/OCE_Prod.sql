CREATE TABLE Products (
    BeginningInventory INT NOT NULL
);
CREATE TABLE PurchaseOrders (
    ReferenceID INT NOT NULL,
    OrderDate DATETIME NULL
);
