-- SQL Server stand-in, used to run SolnoLor here: schema of EvraVex's PET/WPET database, as the program reads it.
-- Setting that points at it: 'EvraVex/Conexão PET/WPET' = 127.0.0.1,1433|EvraVexPet|u|p|vwPet
CREATE TABLE vwPet (nrChamado int PRIMARY KEY, nrContrato varchar(20), dsCliente varchar(100), cdStatus int, dsSiglaMoto varchar(20),
    dtInicio datetime, vlChamado numeric(12,2), cdFormaPagamento int)
GO
