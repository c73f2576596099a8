CREATE TABLE Authorize (
    ChargeLimit MONEY NOT NULL,
    Charges MONEY NOT NULL,
    Holds MONEY NOT NULL,
    Available MONEY NOT NULL,
    ExpDate DATETIME NULL
);
CREATE TABLE Transactions (
    Reference INT NOT NULL,
    TransactionTypeID INT NOT NULL,
    TransactionDate DATETIME NULL
);
