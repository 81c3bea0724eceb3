CREATE TABLE Settings (UserName TEXT(255), PrivateKey LONGTEXT, IsSandBox BIT);
CREATE TABLE Invoices (UID TEXT(255), ReferenceNumber TEXT(255), Status TEXT(255), ConfirmationReferenceId TEXT(255), TaxId TEXT(255));
INSERT INTO Invoices (UID, ReferenceNumber, Status, ConfirmationReferenceId, TaxId) VALUES (NULL, NULL, NULL, NULL, NULL);
