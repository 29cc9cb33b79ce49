-- SQL Server stand-in, used to run SolnoLor here: schema of the EvraVex dispatch system's database
-- (also reached as Evravex by the portal import), with the views the program reads as tables.
-- Settings that point at it: 'EvraVex/Conexão' = 127.0.0.1,1433|EvraVex|u|p|vwChamados|<tipoQru>,
-- 'EvraVex/Conexão portal' = 127.0.0.1,1433|Evravex|u|p|vwPortal|...; image view vwChamadosImagens.
CREATE TABLE vwChamados (nrChamado varchar(20) PRIMARY KEY, cdChamado int, cdVoucher int, dsTransbordoPrefixo varchar(20),
    dsNomeSolicitante varchar(100), dsNomePassageiro varchar(100), dsLogradouroOrigem varchar(100), dsNumeroOrigem varchar(20),
    dsBairroOrigem varchar(60), dsCidadeOrigem varchar(60), dsLogradouroDestino varchar(100), dsCidadeDestino varchar(60),
    vlChamado numeric(12,2), dsBoleto varchar(30), dtCadastro datetime, dtInicio datetime, dtFinal datetime, dtUltimaAlteracao datetime,
    nrKm numeric(9,1), nrContrato varchar(20), dsCliente varchar(100), nrMatricula varchar(25), nrCentroCusto varchar(25),
    dsInfoExtra1 varchar(100), dsInfoExtra2 varchar(100), dsInfoExtra3 varchar(100), dsSiglaMoto varchar(20), dsNomeMoto varchar(100),
    dsStatus varchar(30), cdFormaPagamento int)
GO
CREATE TABLE vwChamadosImagens (nrChamado varchar(20), dsUsuario varchar(100), dtOperacao datetime, bbImagem varbinary(max))
GO
CREATE TABLE vwPortal (nrChamado bigint PRIMARY KEY, dsNomeFantasia varchar(100), dsNomeSolicitante varchar(100), dsNomePassageiro varchar(100),
    dsLogradouroOrigem varchar(100), dsNumeroOrigem varchar(20), dsCidadeOrigem varchar(60), dsLogradouroDestino varchar(100),
    vlChamado numeric(12,2), dtCadastro datetime, dtChamado date, hrInicio time, hrFim time, nrKm numeric(9,1), nrContrato varchar(20),
    dsCliente varchar(100), dsClassificador1 varchar(100), dsClassificador2 varchar(100), dsClassificador3 varchar(100),
    dsClassificador4 varchar(100), dsClassificador5 varchar(100), dsSiglaMoto varchar(20), dsNomeMoto varchar(100), dsStatus varchar(30),
    cdFormaPagamento int)
GO
