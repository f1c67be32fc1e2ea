CREATE TABLE Accounts (
    Description nvarchar(50) NOT NULL,
    Amount int NOT NULL CHECK (Amount >= 0)
);
INSERT INTO Accounts (Description, Amount) VALUES ('Donald', 200);
INSERT INTO Accounts (Description, Amount) VALUES ('Daisy', 500);
