-- SQL Server stand-in, used to run SolnoLor here: schema of the legacy financeiro database that ConsultaFaturasFrm reads (use financeiro).
CREATE TABLE fatura (cad int PRIMARY KEY, contrato int, QuantBoletos int, valor numeric(12,2), ValorLiquido numeric(12,2),
    TaxaAdmim numeric(12,2), IRRF numeric(12,2), ISS numeric(12,2), Multa numeric(12,2), Juros numeric(12,2),
    Dta datetime, DtaV datetime, DtaB datetime)
GO
