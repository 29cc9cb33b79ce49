-- SQL Server stand-in, used to run SolnoLor here: schema of the AutoCab dispatch system's database, as the program reads it.
-- Setting that points at it: 'AutoCab/Conexão' = 127.0.0.1,1433|AutoCab|u|p|vwCorridas|<tipoQru>|<companyId>|<limit>
-- Fare and Distance hold en-US text ("1,125.40"), which is how the program reads them.
CREATE TABLE vwCorridas (Id bigint PRIMARY KEY, CompanyId int, OriginalAutoID bigint, CustomerName varchar(60), PickupAddress varchar(80),
    DestinationAddress varchar(80), Fare varchar(20), PickupDueTime datetime, CompletedAtTime datetime, Distance varchar(20),
    LoyaltyCardId varchar(25), YourReference varchar(100), Xml varchar(max), Customer int, DriverID int, Reason varchar(20))
GO
