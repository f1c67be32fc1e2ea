CREATE TABLE Accounts (
    Description nvarchar(50) NOT NULL,
    Amount int NOT NULL CHECK (Amount >= 0)
);
INSERT INTO Accounts (Description, Amount) VALUES ('Karl', 1000);
INSERT INTO Accounts (Description, Amount) VALUES ('Anna', 500);
