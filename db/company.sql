-- SolnoLor: the program's company database (any name, e.g. JalviRenDemo).
-- Plain T-SQL for SQL Server, batches separated by GO; run inside the database it is meant for.
-- Tables with the columns the program reads and writes (all nullable but keys), the dbo.f...
-- functions and the procedures it calls, and the settings rows it reads to start.
-- No licence or version row is written here.

-- Formatted CPF/CNPJ: person 1 gives ###.###.###-##, 2 gives ##.###.###/####-##, any other the
-- plain number; no number gives ''. Same as JalviRen.dbo.fCpfCnnpj, here for TB_CLD's computed columns.
CREATE FUNCTION dbo.fCpfCnnpj(@Pessoa tinyint, @CpfCnpj bigint)
RETURNS varchar(20)
AS
BEGIN
    DECLARE @Numero varchar(20)
    IF isnull(@CpfCnpj, 0) = 0
        RETURN ''
    IF @Pessoa = 1
    BEGIN
        SET @Numero = right('00000000000' + convert(varchar(20), @CpfCnpj), 11)
        RETURN substring(@Numero, 1, 3) + '.' + substring(@Numero, 4, 3) + '.' + substring(@Numero, 7, 3) + '-' + substring(@Numero, 10, 2)
    END
    IF @Pessoa = 2
    BEGIN
        SET @Numero = right('00000000000000' + convert(varchar(20), @CpfCnpj), 14)
        RETURN substring(@Numero, 1, 2) + '.' + substring(@Numero, 3, 3) + '.' + substring(@Numero, 6, 3) + '/' + substring(@Numero, 9, 4) + '-' + substring(@Numero, 13, 2)
    END
    RETURN convert(varchar(20), @CpfCnpj)
END
GO

-- Settings (OcrTabela DIVERSOS, aFormaPagto, HTML...) and audit log (OcrTabela = table name); several rows per key, the newest OcrDataHora wins. insert TB_OCR values (...) gives the 5 columns in this order.
CREATE TABLE dbo.TB_OCR (
    OcrTabela     varchar(64) NOT NULL,
    OcrChave      varchar(256) NOT NULL,
    OcrDataHora   datetime NOT NULL,
    OcrUsuario    varchar(50) NULL,
    OcrOcorrencia varchar(max) NULL
)
GO

-- Next numbers: ProximoCodigo is the last number handed out for NomeTabela (TB_FTR, TB_FTR/1, TB_IBL; TB_MTR only for manual matriculas).
CREATE TABLE dbo.TB_PROXIMO_CODIGO (
    NomeTabela    varchar(100) NOT NULL,
    ProximoCodigo int NULL,
    PRIMARY KEY (NomeTabela)
)
GO

-- The cooperative's own companies; row 1 is read at start-up.
CREATE TABLE dbo.TB_EPR (
    EprEmpresa            tinyint NOT NULL,
    EprAlteradoEm         datetime NULL,
    EprAlteradoPor        varchar(50) NULL,
    EprBairro             varchar(50) NULL,
    EprCcm                varchar(25) NULL,
    EprCep                varchar(15) NULL,
    EprCidade             varchar(50) NULL,
    EprCompl              varchar(50) NULL,
    EprContato            varchar(100) NULL,
    EprContatos           varchar(max) NULL,
    EprContrato           int NULL,
    EprCpfCnpj            bigint NULL,
    EprCtaFaturamento     int NULL,
    EprCtaMensalidade     int NULL,
    EprCtaRepasses        int NULL,
    EprEmail              varchar(100) NULL,
    EprEmailEndereco      varchar(100) NULL,
    EprEmailNome          varchar(100) NULL,
    EprEmailPassword      varchar(100) NULL,
    EprEmailPopPorta      int NULL,
    EprEmailPopServidor   varchar(100) NULL,
    EprEmailPopSsl        bit NULL,
    EprEmailReplyEndereco varchar(100) NULL,
    EprEmailReplyNome     varchar(100) NULL,
    EprEmailSmtpPorta     int NULL,
    EprEmailSmtpServidor  varchar(100) NULL,
    EprEmailSmtpSsl       bit NULL,
    EprEmailUsuario       varchar(100) NULL,
    EprEndereco           varchar(100) NULL,
    EprEstado             char(2) NULL,
    EprFtpSenha           varchar(100) NULL,
    EprFtpTipo            tinyint NULL,
    EprFtpUrl             varchar(255) NULL,
    EprFtpUsuario         varchar(100) NULL,
    EprImgHeight          int NULL,
    EprImgSrc             varchar(255) NULL,
    EprImgWidth           int NULL,
    EprNome               varchar(100) NULL,
    EprNomeFantasia       varchar(60) NULL,
    EprNumero             int NULL,
    EprPessoa             tinyint NULL,
    EprPrefixo            int NULL,
    EprRgInscr            varchar(25) NULL,
    EprSite               varchar(100) NULL,
    EprSituacao           tinyint NULL,
    EprTelefone           varchar(100) NULL,
    EprTipoQru            tinyint NULL,
    EprUrlLogo            varchar(255) NULL,
    PRIMARY KEY (EprEmpresa)
)
GO

-- Company bank accounts.
CREATE TABLE dbo.TB_CTA (
    CtaConta             int NOT NULL,
    CtaAgencia           int NULL,
    CtaAgenciaDC         varchar(2) NULL,
    CtaBcoCodigo         smallint NULL,
    CtaBcoConta          bigint NULL,
    CtaBcoContaDC        varchar(2) NULL,
    CtaCedenteCpfCnpj    bigint NULL,
    CtaCedentePessoa     tinyint NULL,
    CtaCobranca          int NULL,
    CtaComPgtoEletronico bit NULL,
    CtaDtHrAlt           datetime NULL,
    CtaEmpresa           tinyint NULL,
    CtaMensalidade       bit NULL,
    CtaNome              varchar(60) NULL,
    CtaRepasses          bit NULL,
    CtaRetornoCobranca   int NULL,
    CtaSituacao          tinyint NULL,
    CtaTipo              tinyint NULL,
    CtaUsuarioAlt        varchar(50) NULL,
    CtaCarteira          smallint NULL,
    CtaCarteiras         varchar(50) NULL,
    CtaCodigoPagamentos  varchar(20) NULL,
    CtaCedenteNome       varchar(100) NULL,
    CtaBcoNome           varchar(50) NULL,
    PRIMARY KEY (CtaConta)
)
GO

-- Client contracts; CldCpfCnnpj and CldCpfCnnpjTitular are the formatted CPF/CNPJ read by CLD.LerRegistro.
CREATE TABLE dbo.TB_CLD (
    CldContrato               int NOT NULL,
    CldAdesao                 date NULL,
    CldAgencia                int NULL,
    CldAgenciaDv              char(1) NULL,
    CldAliqCofins             numeric(5,2) NULL,
    CldBairro                 varchar(50) NULL,
    CldBanco                  smallint NULL,
    CldCcMascara              varchar(25) NULL,
    CldCcObrigatorio          bit NULL,
    CldCcTitulo               varchar(25) NULL,
    CldCcm                    varchar(25) NULL,
    CldCep                    char(9) NULL,
    CldChavePix               varchar(100) NULL,
    CldCidade                 varchar(50) NULL,
    CldCobranca               int NULL,
    CldCompl                  varchar(50) NULL,
    CldConta                  bigint NULL,
    CldContaCredito           int NULL,
    CldContaDv                varchar(5) NULL,
    CldContato                varchar(100) NULL,
    CldContratoFaturar        int NULL,
    CldConveniada             tinyint NULL,
    CldCpfCnnpj               AS (dbo.fCpfCnnpj(CldPessoa, CldCpfCnpj)),
    CldCpfCnnpjTitular        AS (dbo.fCpfCnnpj(CldPessoaTitular, CldCpfCnpjTitular)),
    CldCpfCnpj                bigint NULL,
    CldCpfCnpjTitular         bigint NULL,
    CldDiaDeCorte             tinyint NULL,
    CldDiaVct1                tinyint NULL,
    CldDiaVct2                tinyint NULL,
    CldDiasDeCorte            varchar(15) NULL,
    CldDiasDePrazo            tinyint NULL,
    CldDsTransbordo           varchar(25) NULL,
    CldDtHrAlt                datetime NULL,
    CldEmail                  varchar(100) NULL,
    CldEmailFaturamento       varchar(150) NULL,
    CldEmpresa                tinyint NULL,
    CldEndereco               varchar(100) NULL,
    CldEstado                 char(2) NULL,
    CldExtra1Obrigatorio      bit NULL,
    CldExtra1Titulo           varchar(25) NULL,
    CldExtra2Obrigatorio      bit NULL,
    CldExtra2Titulo           varchar(25) NULL,
    CldFaturaWeb              bit NULL,
    CldFechamento             tinyint NULL,
    CldFinalizacao            tinyint NULL,
    CldGrupo                  int NULL,
    CldGrupoFaturamento       tinyint NULL,
    CldIdContrato             int NULL,
    CldIdTransbordo           int NULL,
    CldIdadeVeiculos          tinyint NULL,
    CldMatricDV               tinyint NULL,
    CldMatricMascara          varchar(25) NULL,
    CldMatricTamanho          tinyint NULL,
    CldMatricTipo             char(1) NULL,
    CldMatricTitulo           varchar(25) NULL,
    CldMatricula              int NULL,
    CldModeloFat              tinyint NULL,
    CldNome                   varchar(100) NULL,
    CldNomeFantasia           varchar(60) NULL,
    CldNomeFantasiaTransbordo varchar(100) NULL,
    CldNomeTitular            varchar(60) NULL,
    CldNumero                 int NULL,
    CldObs                    varchar(max) NULL,
    CldObsBoleto              varchar(100) NULL,
    CldObsDados               varchar(40) NULL,
    CldObsVencimento          varchar(35) NULL,
    CldOrdenacao              int NULL,
    CldPagarMotoristas        bit NULL,
    CldPcAdm                  numeric(4,2) NULL,
    CldPcCom                  numeric(4,2) NULL,
    CldPcConveniadas          numeric(5,2) NULL,
    CldPcCorrida              numeric(5,2) NULL,
    CldPcDesc                 numeric(4,2) NULL,
    CldPcDescVcto             numeric(4,2) NULL,
    CldPcMora                 numeric(5,2) NULL,
    CldPcMulta                numeric(5,2) NULL,
    CldPerfil                 int NULL,
    CldPessoa                 tinyint NULL,
    CldPessoaTitular          tinyint NULL,
    CldPlanilha               bit NULL,
    CldPrevia                 bit NULL,
    CldQrl                    int NULL,
    CldRecibo                 bit NULL,
    CldRegistrarNaConta       int NULL,
    CldRepresentante          int NULL,
    CldRescisao               date NULL,
    CldRgInscr                varchar(25) NULL,
    CldSituacao               tinyint NULL,
    CldTarifaBoleto           numeric(11,2) NULL,
    CldTarifaEnvio            numeric(11,2) NULL,
    CldTaxaCartao             numeric(5,2) NULL,
    CldTelefone               varchar(100) NULL,
    CldTextoNf                varchar(max) NULL,
    CldTipNaoPerm             varchar(5) NULL,
    CldTipoConta              tinyint NULL,
    CldTipoDePrazo            tinyint NULL,
    CldTipoEnvio              tinyint NULL,
    CldTipoPix                tinyint NULL,
    CldTributos               tinyint NULL,
    CldUltimoBoleto           bigint NULL,
    CldUsarPix                bit NULL,
    CldUsuarioAlt             varchar(50) NULL,
    CldValorMax               numeric(11,2) NULL,
    CldVoucher                int NULL,
    CldVoucherFisico          bit NULL,
    CldVrCorrida              numeric(5,2) NULL,
    CldVrDesconto             numeric(12,2) NULL,
    PRIMARY KEY (CldContrato)
)
GO

-- Drivers/units. FRMMTRI3 probes sys.objects for the key name pk_MtrMatricula (automatic matricula).
CREATE TABLE dbo.TB_MTR (
    MtrMatricula               int IDENTITY(1,1) NOT NULL CONSTRAINT pk_MtrMatricula PRIMARY KEY,
    MtrAceitarBoletosTerceiros bit NULL,
    MtrAdmissao                date NULL,
    MtrAgencia                 int NULL,
    MtrAgenciaDv               varchar(2) NULL,
    MtrAlvara                  varchar(25) NULL,
    MtrAlvaraCelular           varchar(25) NULL,
    MtrAlvaraNome              varchar(100) NULL,
    MtrAlvaraTelefone          varchar(25) NULL,
    MtrAlvaraVencto            date NULL,
    MtrAmex                    bit NULL,
    MtrAnoFabricacao           smallint NULL,
    MtrAnoModelo               smallint NULL,
    MtrBairro                  varchar(50) NULL,
    MtrBanco                   smallint NULL,
    MtrBarraMatricula          int NULL,
    MtrCcm                     varchar(25) NULL,
    MtrCelDDD                  tinyint NULL,
    MtrCelNumero               int NULL,
    MtrCep                     char(9) NULL,
    MtrChavePix                varchar(100) NULL,
    MtrCidade                  varchar(50) NULL,
    MtrCnh                     varchar(25) NULL,
    MtrCnhCategoria            varchar(3) NULL,
    MtrCnhValidade             date NULL,
    MtrCombustivel             tinyint NULL,
    MtrCompl                   varchar(50) NULL,
    MtrCondutax                varchar(25) NULL,
    MtrCondutaxValidade        date NULL,
    MtrConta                   bigint NULL,
    MtrContaDv                 varchar(5) NULL,
    MtrCor                     varchar(15) NULL,
    MtrCpfCnpj                 bigint NULL,
    MtrCpfCnpjTitular          bigint NULL,
    MtrCredito                 bit NULL,
    MtrDebito                  bit NULL,
    MtrDepIr                   tinyint NULL,
    MtrDescMensalidade         numeric(5,2) NULL,
    MtrDesligamento            date NULL,
    MtrDtHrAlt                 datetime NULL,
    MtrElo                     bit NULL,
    MtrEmail                   varchar(100) NULL,
    MtrEmpresa                 tinyint NULL,
    MtrEndereco                varchar(100) NULL,
    MtrEscolaridade            tinyint NULL,
    MtrEstado                  char(2) NULL,
    MtrExPrefixo               smallint NULL,
    MtrIdPrefixo               int NULL,
    MtrIdRappiPay              int NULL,
    MtrIdWappa                 int NULL,
    MtrInss                    bigint NULL,
    MtrMarcaModelo             varchar(50) NULL,
    MtrMastercard              bit NULL,
    MtrMatriculaPagador        int NULL,
    MtrNascimento              date NULL,
    MtrNome                    varchar(100) NULL,
    MtrNomeFrota               varchar(100) NULL,
    MtrNomeTitular             varchar(60) NULL,
    MtrNumero                  int NULL,
    MtrObs                     varchar(max) NULL,
    MtrPerfil                  int NULL,
    MtrPeriodoMensalidade      tinyint NULL,
    MtrPessoa                  tinyint NULL,
    MtrPessoaTitular           tinyint NULL,
    MtrPlaca                   varchar(8) NULL,
    MtrPrazoPagamento          tinyint NULL,
    MtrPrefixo                 smallint NULL,
    MtrPrefixoQru              varchar(20) NULL,
    MtrRecados1                varchar(max) NULL,
    MtrRecados2                varchar(max) NULL,
    MtrRede                    bit NULL,
    MtrRegistrarMensalidade    bit NULL,
    MtrRenavam                 varchar(25) NULL,
    MtrRgInscr                 varchar(25) NULL,
    MtrSexo                    tinyint NULL,
    MtrSituacao                tinyint NULL,
    MtrTabelaMensalidade       tinyint NULL,
    MtrTelefone                varchar(100) NULL,
    MtrTipoConta               tinyint NULL,
    MtrTipoPix                 tinyint NULL,
    MtrTipoUnidade             tinyint NULL,
    MtrUrl                     varchar(255) NULL,
    MtrUsarPix                 bit NULL,
    MtrUsuarioAlt              varchar(50) NULL,
    MtrVenctoMensalidade       tinyint NULL,
    MtrVisa                    bit NULL
)
GO

-- Rides (QRUs).
CREATE TABLE dbo.TB_CRF (
    CrfPrestador     int NOT NULL,
    CrfTipoQru       tinyint NOT NULL,
    CrfQru           int NOT NULL,
    CrfBoleto        bigint NULL,
    CrfCc            varchar(25) NULL,
    CrfContrato      int NULL,
    CrfData          date NULL,
    CrfDepositante   int NULL,
    CrfDeposito      int NULL,
    CrfDestino       varchar(80) NULL,
    CrfDtHrDeposito  datetime NULL,
    CrfEmitente      int NULL,
    CrfEmpresa       tinyint NULL,
    CrfEmpresaFtr    tinyint NULL,
    CrfExtra1        varchar(100) NULL,
    CrfExtra2        varchar(100) NULL,
    CrfFatura        int NULL,
    CrfFormaPagto    tinyint NULL,
    CrfId            bigint NULL,
    CrfIdContrato    int NULL,
    CrfIdOperacao    int NULL,
    CrfIdPrefixo     int NULL,
    CrfIdSolicitacao int NULL,
    CrfInicio        time(0) NULL,
    CrfKmTotal       int NULL,
    CrfMatricula     varchar(25) NULL,
    CrfNomeMotorista varchar(255) NULL,
    CrfObs           varchar(60) NULL,
    CrfOrigem        varchar(80) NULL,
    CrfPcTaxa        numeric(7,4) NULL,
    CrfPerfil        int NULL,
    CrfPrefixo       smallint NULL,
    CrfPrefixoQru    varchar(255) NULL,
    CrfQruDestino    int NULL,
    CrfQruId         int NULL,
    CrfQruOrigem     int NULL,
    CrfRepasse       int NULL,
    CrfRtDestino     int NULL,
    CrfRtOrigem      int NULL,
    CrfSituacao      tinyint NULL,
    CrfTermino       time(0) NULL,
    CrfTipoBol       tinyint NULL,
    CrfTpDepositante tinyint NULL,
    CrfTxCorridaCli  numeric(12,2) NULL,
    CrfUnidade       int NULL,
    CrfUsuario       varchar(60) NULL,
    CrfUsuarioDep    varchar(50) NULL,
    CrfVoucher       bigint NULL,
    CrfVrCorrida     numeric(12,2) NULL,
    CrfVrDepositado  numeric(12,2) NULL,
    CrfVrDesconto    numeric(12,2) NULL,
    CrfVrDescontoCli numeric(12,2) NULL,
    CrfVrDescontoMot numeric(12,2) NULL,
    CrfVrMotorista   numeric(12,2) NULL,
    CrfVrQruOrigem   numeric(12,2) NULL,
    CrfVrTaxa        numeric(12,2) NULL,
    PRIMARY KEY (CrfPrestador, CrfTipoQru, CrfQru)
)
GO

-- Deposit receipts (RDs).
CREATE TABLE dbo.TB_DPT (
    DptDeposito         int IDENTITY(1,1) NOT NULL,
    DptComImagens       bit NULL,
    DptDtDeposito       date NULL,
    DptDtHrAlt          datetime NULL,
    DptDtPagamento      date NULL,
    DptDtVencimento     date NULL,
    DptEmpresa          tinyint NULL,
    DptFaturaEmitidaEm  date NULL,
    DptFaturaNumero     int NULL,
    DptFaturaRecebidaEm date NULL,
    DptFaturaVencimento date NULL,
    DptFaturaVrLiquido  numeric(12,2) NULL,
    DptLancado          tinyint NULL,
    DptMatricula        int NULL,
    DptModificado       bit NULL,
    DptPcBoletos        numeric(7,4) NULL,
    DptPerfil           int NULL,
    DptPrefixo          int NULL,
    DptQtBoletos        smallint NULL,
    DptQtBoletosInf     smallint NULL,
    DptQtWappa          smallint NULL,
    DptQtWappaInf       smallint NULL,
    DptSituacao         tinyint NULL,
    DptTpDepositante    tinyint NULL,
    DptTxBoletos        numeric(12,2) NULL,
    DptTxBoletosInf     numeric(12,2) NULL,
    DptTxWappa          numeric(12,2) NULL,
    DptTxWappaInf       numeric(12,2) NULL,
    DptUsuarioAlt       varchar(50) NULL,
    DptVrBoletos        numeric(12,2) NULL,
    DptVrBoletosInf     numeric(12,2) NULL,
    DptVrDeposito       numeric(12,2) NULL,
    DptVrDepositoInf    numeric(12,2) NULL,
    DptVrDesconto       numeric(12,2) NULL,
    DptVrDescontoInf    numeric(12,2) NULL,
    DptVrWappa          numeric(12,2) NULL,
    DptVrWappaInf       numeric(12,2) NULL,
    PRIMARY KEY (DptDeposito)
)
GO

-- Ledger entries and payments.
CREATE TABLE dbo.TB_LDP (
    LdpLancamento       int IDENTITY(1,1) NOT NULL,
    LdpAgencia          int NULL,
    LdpAgenciaDv        varchar(1) NULL,
    LdpBanco            smallint NULL,
    LdpCadastro         int NULL,
    LdpChavePix         varchar(100) NULL,
    LdpConta            bigint NULL,
    LdpContaDv          varchar(5) NULL,
    LdpContaId          int NULL,
    LdpContabilizadoEm  datetime NULL,
    LdpContabilizadoPor varchar(50) NULL,
    LdpContrato         int NULL,
    LdpCpfCnpjTitular   bigint NULL,
    LdpCtaConta         int NULL,
    LdpData             date NULL,
    LdpDeposito         int NULL,
    LdpDescricao        varchar(100) NULL,
    LdpDiversos         varchar(250) NULL,
    LdpDocumento        int NULL,
    LdpEmailEnvio       bit NULL,
    LdpEmpresa          int NULL,
    LdpExclusaoAdm      bit NULL,
    LdpGrupoId          int NULL,
    LdpGrupoIdContabil  int NULL,
    LdpHistorico        smallint NULL,
    LdpLancadoEm        datetime NULL,
    LdpLancadoPor       varchar(50) NULL,
    LdpLiberadoEm       datetime NULL,
    LdpLiberadoPor      varchar(50) NULL,
    LdpMatricula        int NULL,
    LdpMotivoRejeicao   varchar(10) NULL,
    LdpNomeTitular      varchar(60) NULL,
    LdpNrFechamento     int NULL,
    LdpPagamento        date NULL,
    LdpPagoEm           datetime NULL,
    LdpPagoPor          varchar(50) NULL,
    LdpPessoaTitular    tinyint NULL,
    LdpPrefixo          int NULL,
    LdpReenvio          tinyint NULL,
    LdpRemessa          int NULL,
    LdpSituacao         tinyint NULL,
    LdpTipo             tinyint NULL,
    LdpTipoAplicacao    tinyint NULL,
    LdpTipoConta        tinyint NULL,
    LdpTipoPix          tinyint NULL,
    LdpValor            numeric(12,2) NULL,
    LdpVrAcrescimo      numeric(12,2) NULL,
    LdpVrDesconto       numeric(12,2) NULL,
    PRIMARY KEY (LdpLancamento)
)
GO

-- History codes.
CREATE TABLE dbo.TB_HTR (
    HtrHistorico       smallint NOT NULL,
    HtrContas          varchar(50) NULL,
    HtrDescricao       varchar(60) NULL,
    HtrDtHrAlt         datetime NULL,
    HtrGrupo           char(1) NULL,
    HtrMultiplicador   smallint NULL,
    HtrNome            varchar(100) NULL,
    HtrRestritoSistema bit NULL,
    HtrSequencia       smallint NULL,
    HtrSituacao        tinyint NULL,
    HtrTipo            char(1) NULL,
    HtrTitulo          varchar(100) NULL,
    HtrUsuarioAlt      varchar(50) NULL,
    HtrTipoPix         tinyint NULL,
    PRIMARY KEY (HtrHistorico)
)
GO

-- Client invoices.
CREATE TABLE dbo.TB_FTR (
    FtrEmpresa            tinyint NOT NULL,
    FtrFatura             int NOT NULL,
    FtrCanceladaWebEm     datetime NULL,
    FtrCanceladaWebPor    varchar(50) NULL,
    FtrCancelamento       datetime NULL,
    FtrCc                 varchar(25) NULL,
    FtrCodigoVerificacao  varchar(20) NULL,
    FtrContaCredito       int NULL,
    FtrContrato           int NULL,
    FtrContratoNf         int NULL,
    FtrDtHrAlt            datetime NULL,
    FtrFaturamento        datetime NULL,
    FtrFaturamentoAte     datetime NULL,
    FtrFaturamentoDe      datetime NULL,
    FtrGeradaWebEm        datetime NULL,
    FtrGeradaWebPor       varchar(50) NULL,
    FtrNf                 int NULL,
    FtrNfEmitidaEm        datetime NULL,
    FtrPagamento          date NULL,
    FtrPcAdm              numeric(4,2) NULL,
    FtrPcCom              numeric(4,2) NULL,
    FtrPcConveniadas      numeric(5,2) NULL,
    FtrPcDesc             numeric(4,2) NULL,
    FtrPcDescVcto         numeric(4,2) NULL,
    FtrPcMora             numeric(5,2) NULL,
    FtrPcMulta            numeric(5,2) NULL,
    FtrPrevia             bit NULL,
    FtrPreviaGeradaEm     datetime NULL,
    FtrQtBoletos          int NULL,
    FtrRemessaNf          int NULL,
    FtrRemessaNfGeradaEm  datetime NULL,
    FtrRemessaNfGeradaPor varchar(50) NULL,
    FtrRepassadaEm        datetime NULL,
    FtrRepassadaPor       varchar(50) NULL,
    FtrRepasse            int NULL,
    FtrSequenciaRps       smallint NULL,
    FtrSituacao           tinyint NULL,
    FtrTarifaBoleto       numeric(11,2) NULL,
    FtrTarifaEnvio        numeric(11,2) NULL,
    FtrTextoNf            varchar(max) NULL,
    FtrTipo               tinyint NULL,
    FtrTransportado       varchar(50) NULL,
    FtrTributos           tinyint NULL,
    FtrTributosOk         bit NULL,
    FtrUrlBoleto          varchar(max) NULL,
    FtrUrlFatura          varchar(max) NULL,
    FtrUrlResumo          varchar(max) NULL,
    FtrUrlXml             varchar(max) NULL,
    FtrUsuarioAlt         varchar(50) NULL,
    FtrUsuarioCanc        varchar(50) NULL,
    FtrUsuarioFat         varchar(50) NULL,
    FtrUsuarioPgt         varchar(50) NULL,
    FtrVencimento         date NULL,
    FtrVrAbatimento       numeric(12,2) NULL,
    FtrVrBruto            numeric(12,2) NULL,
    FtrVrCofins           numeric(12,2) NULL,
    FtrVrConveniadas      numeric(12,2) NULL,
    FtrVrCorridas         numeric(12,2) NULL,
    FtrVrCreditoAnt       numeric(12,2) NULL,
    FtrVrCsll             numeric(12,2) NULL,
    FtrVrDebitoAnt        numeric(12,2) NULL,
    FtrVrDesconto         numeric(12,2) NULL,
    FtrVrEmpresa1         numeric(12,2) NULL,
    FtrVrEmpresa2         numeric(12,2) NULL,
    FtrVrExtras           numeric(12,2) NULL,
    FtrVrInss             numeric(12,2) NULL,
    FtrVrIrrf             numeric(12,2) NULL,
    FtrVrIss              numeric(12,2) NULL,
    FtrVrLiquido          numeric(12,2) NULL,
    FtrVrMultaMora        numeric(12,2) NULL,
    FtrVrPagamento        numeric(12,2) NULL,
    FtrVrPis              numeric(12,2) NULL,
    FtrVrReceber          numeric(12,2) NULL,
    FtrVrTxConveniadas    numeric(12,2) NULL,
    FtrVrTxEmpresa1       numeric(12,2) NULL,
    FtrVrTxEmpresa2       numeric(12,2) NULL,
    PRIMARY KEY (FtrEmpresa, FtrFatura)
)
GO

-- Invoice values per history (kept by dbo.JalviRenDftUpdate).
CREATE TABLE dbo.TB_DFT (
    DftEmpresa     tinyint NOT NULL,
    DftFatura      int NOT NULL,
    DftHistorico   smallint NOT NULL,
    DftAlteradoEm  datetime NULL,
    DftAlteradoPor varchar(50) NULL,
    DftDescricao   varchar(100) NULL,
    DftValor       numeric(12,2) NULL,
    PRIMARY KEY (DftEmpresa, DftFatura, DftHistorico)
)
GO

-- Receivables: DbtTipo 1 client invoice (TB_FTR), 2 driver slip (TB_FTM).
CREATE TABLE dbo.TB_DBT (
    DbtEmpresa          tinyint NOT NULL,
    DbtTipo             tinyint NOT NULL,
    DbtDocumento        int NOT NULL,
    DbtAcordo           int NULL,
    DbtAlterado         bit NULL,
    DbtCarteira         smallint NULL,
    DbtConta            int NULL,
    DbtCredito          date NULL,
    DbtCtaConta         int NULL,
    DbtDeposito         int NULL,
    DbtDiasAtraso       smallint NULL,
    DbtDtHrAlt          datetime NULL,
    DbtDtHrPgt          datetime NULL,
    DbtDtRepasse        date NULL,
    DbtFormaPagamento   tinyint NULL,
    DbtLiberadoEm       datetime NULL,
    DbtLiberadoPor      varchar(50) NULL,
    DbtLiberadoRemessa  bit NULL,
    DbtNaoCobrar        bit NULL,
    DbtNossoNumero      varchar(20) NULL,
    DbtNumBoleto        bigint NULL,
    DbtNumRemessa       int NULL,
    DbtObs              varchar(max) NULL,
    DbtOcorrencia       tinyint NULL,
    DbtPagamento        date NULL,
    DbtParcela          tinyint NULL,
    DbtParcelas         tinyint NULL,
    DbtPcDiferenca      numeric(12,2) NULL,
    DbtProtestado       bit NULL,
    DbtRegistrado       bit NULL,
    DbtRejeicoes        varchar(10) NULL,
    DbtRejeitado        bit NULL,
    DbtSituacao         tinyint NULL,
    DbtSituacaoWeb      tinyint NULL,
    DbtStatusEnvioEmail varchar(50) NULL,
    DbtUsuarioAlt       varchar(50) NULL,
    DbtUsuarioPgt       varchar(50) NULL,
    DbtVencimento       date NULL,
    DbtVrAcordo         numeric(12,2) NULL,
    DbtVrDebito         numeric(12,2) NULL,
    DbtVrDesconto       numeric(12,2) NULL,
    DbtVrDiferenca      numeric(12,2) NULL,
    DbtVrMultaMora      numeric(12,2) NULL,
    DbtVrPagamento      numeric(12,2) NULL,
    PRIMARY KEY (DbtEmpresa, DbtTipo, DbtDocumento)
)
GO

-- Driver slips; FtmNumero from dbo.fFtmNumero, 40000000+ for manual slips.
CREATE TABLE dbo.TB_FTM (
    FtmNumero             int NOT NULL,
    FtmAdmissao           date NULL,
    FtmBarraMatricula     int NULL,
    FtmDescMensalidade    numeric(5,2) NULL,
    FtmDescPagtoEmDia     numeric(11,2) NULL,
    FtmDesligamento       date NULL,
    FtmDtHrAlt            datetime NULL,
    FtmEmpresa            tinyint NULL,
    FtmMatricula          int NULL,
    FtmNumeroOrigem       int NULL,
    FtmPeriodoMensalidade tinyint NULL,
    FtmPrefixo            int NULL,
    FtmSituacao           tinyint NULL,
    FtmTipoUnidade        tinyint NULL,
    FtmUsuarioAlt         varchar(50) NULL,
    FtmVenctoMensalidade  tinyint NULL,
    FtmVrDebito           numeric(11,2) NULL,
    FtmVrMultaMora        numeric(12,2) NULL,
    FtmVrPagamento        numeric(12,2) NULL,
    FtmVrReceber          numeric(11,2) NULL,
    PRIMARY KEY (FtmNumero)
)
GO

-- Lines of a driver slip.
CREATE TABLE dbo.TB_DDB (
    DdbNumero         int NOT NULL,
    DdbHistorico      smallint NOT NULL,
    DdbAnoCompetencia smallint NULL,
    DdbDescricao      varchar(100) NULL,
    DdbDias           tinyint NULL,
    DdbDtHrAlt        datetime NULL,
    DdbMatricula      int NULL,
    DdbMesCompetencia tinyint NULL,
    DdbParcela        tinyint NULL,
    DdbParcelas       tinyint NULL,
    DdbUsuarioAlt     varchar(50) NULL,
    DdbValor          numeric(11,2) NULL,
    PRIMARY KEY (DdbNumero, DdbHistorico)
)
GO

-- Recurring debits/credits per driver.
CREATE TABLE dbo.TB_CDB (
    CdbMatricula  int NOT NULL,
    CdbHistorico  smallint NOT NULL,
    CdbDescricao  varchar(60) NULL,
    CdbDias       tinyint NULL,
    CdbDtHrAlt    datetime NULL,
    CdbParcela    tinyint NULL,
    CdbParcelas   tinyint NULL,
    CdbUsuarioAlt varchar(50) NULL,
    CdbValor      numeric(9,2) NULL,
    PRIMARY KEY (CdbMatricula, CdbHistorico)
)
GO

-- Monthly fee parameters.
CREATE TABLE dbo.TB_PRM (
    PrmEmpresa       tinyint NOT NULL,
    PrmTabela        tinyint NOT NULL,
    PrmTipoUnidade   tinyint NOT NULL,
    PrmHistorico     smallint NOT NULL,
    PrmDtHrAlt       datetime NULL,
    PrmTaxaAdm       numeric(12,2) NULL,
    PrmUsuarioAlt    varchar(50) NULL,
    PrmValor         numeric(12,2) NULL,
    PrmValorAnterior numeric(12,2) NULL,
    PrmVigencia      date NULL,
    PRIMARY KEY (PrmEmpresa, PrmTabela, PrmTipoUnidade, PrmHistorico)
)
GO

-- Boleto image / PIX QR code per document.
CREATE TABLE dbo.TB_DFJ (
    DfjId         int NOT NULL,
    DfjCadastro   tinyint NULL,
    DfjDocumento  int NULL,
    DfjHost       tinyint NULL,
    DfjTipo       tinyint NULL,
    DfjTipoImagem tinyint NULL,
    DfjTxIdQrCode varchar(100) NULL,
    DfjUpLoadEm   datetime NULL,
    DfjUpLoadPor  varchar(50) NULL,
    DfjUrl        varchar(max) NULL,
    DfjUrlQrCode  varchar(240) NULL,
    DfjValor      numeric(12,2) NULL,
    DfjVencimento date NULL,
    PRIMARY KEY (DfjId)
)
GO

-- Voucher images.
CREATE TABLE dbo.TB_IBL (
    IblId            bigint NOT NULL,
    IblDeposito      int NULL,
    IblVrCorrida     numeric(12,2) NULL,
    IblUrl           varchar(max) NULL,
    IblDepositadoPor varchar(50) NULL,
    IblDepositadoEm  datetime NULL,
    IblComProblemas  varchar(100) NULL,
    IblPrestador     int NULL,
    IblTipoQru       tinyint NULL,
    IblQru           int NULL,
    IblOrigem        tinyint NULL,
    IblSituacao      tinyint NULL,
    PRIMARY KEY (IblId)
)
GO

-- Discounts per contract (DmcPrestador 0 = any provider) from DmcInicio on.
CREATE TABLE dbo.TB_DMC (
    DmcPrestador       int NOT NULL,
    DmcContrato        int NOT NULL,
    DmcInicio          date NOT NULL,
    DmcAlteradoEm      datetime NULL,
    DmcAlteradoPor     varchar(50) NULL,
    DmcCliEletronico   numeric(5,2) NULL,
    DmcCliVoucher      numeric(5,2) NULL,
    DmcContratoFaturar int NULL,
    DmcDescEletronico  numeric(5,2) NULL,
    DmcDescVoucher     numeric(5,2) NULL,
    DmcTxCorridaCli    numeric(12,2) NULL,
    DmcTxCorridaMot    numeric(12,2) NULL,
    PRIMARY KEY (DmcPrestador, DmcContrato, DmcInicio)
)
GO

-- Fee profiles.
CREATE TABLE dbo.TB_PFI (
    PfiPerfil                    int NOT NULL,
    PfiInvestidor                int NOT NULL,
    PfiAguardarPagamentoDaFatura bit NULL,
    PfiAliquota                  numeric(7,4) NULL,
    PfiEmpresa                   tinyint NULL,
    PfiNome                      varchar(60) NULL,
    PfiPrefixos                  varchar(250) NULL,
    PfiSequencia                 smallint NULL,
    PfiSituacao                  tinyint NULL,
    PfiTaxaAntecipacao           numeric(7,4) NULL,
    PfiTiposUnidade              varchar(50) NULL,
    PRIMARY KEY (PfiPerfil, PfiInvestidor)
)
GO

-- Persons and companies.
CREATE TABLE dbo.TB_PFJ (
    PfjCadastro     int NOT NULL,
    PfjAlteradoEm   datetime NULL,
    PfjAlteradoPor  varchar(50) NULL,
    PfjAtividade    varchar(100) NULL,
    PfjBairro       varchar(50) NULL,
    PfjCcm          varchar(25) NULL,
    PfjCei          varchar(25) NULL,
    PfjCelular      int NULL,
    PfjCep          varchar(15) NULL,
    PfjChave        varchar(255) NULL,
    PfjChavePix     varchar(100) NULL,
    PfjCidade       varchar(50) NULL,
    PfjCodigo       int NULL,
    PfjComplemento  varchar(50) NULL,
    PfjContato      varchar(100) NULL,
    PfjCpfCnpj      bigint NULL,
    PfjDdd          int NULL,
    PfjDdi          int NULL,
    PfjDiversos     varchar(250) NULL,
    PfjEmail        varchar(100) NULL,
    PfjEndereco     varchar(100) NULL,
    PfjEstado       char(2) NULL,
    PfjEstadoCivil  tinyint NULL,
    PfjGrupo        smallint NULL,
    PfjInicio       date NULL,
    PfjInss         bigint NULL,
    PfjNascimento   date NULL,
    PfjNome         varchar(100) NULL,
    PfjNomeFantasia varchar(60) NULL,
    PfjNumero       int NULL,
    PfjObs          varchar(max) NULL,
    PfjPais         varchar(50) NULL,
    PfjPessoa       tinyint NULL,
    PfjRgInscr      varchar(25) NULL,
    PfjSexo         tinyint NULL,
    PfjSituacao     tinyint NULL,
    PfjSkype        varchar(50) NULL,
    PfjTelefone     varchar(100) NULL,
    PfjTermino      date NULL,
    PfjTipoPix      tinyint NULL,
    PfjTitulo       varchar(15) NULL,
    PfjWhatsApp     bit NULL,
    PRIMARY KEY (PfjCadastro)
)
GO

-- Bank accounts of TB_PFJ entries.
CREATE TABLE dbo.TB_CFJ (
    CfjContaId     int NOT NULL,
    CfjAgencia     int NULL,
    CfjAgenciaDv   varchar(2) NULL,
    CfjAlteradoEm  datetime NULL,
    CfjAlteradoPor varchar(50) NULL,
    CfjBanco       smallint NULL,
    CfjCadastro    int NULL,
    CfjChavePix    varchar(100) NULL,
    CfjConta       bigint NULL,
    CfjContaDv     varchar(2) NULL,
    CfjContaMestre int NULL,
    CfjCpfCnpj     bigint NULL,
    CfjDiversos    varchar(250) NULL,
    CfjNome        varchar(100) NULL,
    CfjPessoa      tinyint NULL,
    CfjRemessaPag  int NULL,
    CfjSituacao    tinyint NULL,
    CfjTipoConta   tinyint NULL,
    CfjTipoPix     tinyint NULL,
    PRIMARY KEY (CfjContaId)
)
GO

-- Relationships of TB_PFJ entries.
CREATE TABLE dbo.TB_RFJ (
    RfjRelacionamento int IDENTITY(1,1) NOT NULL,
    RfjAlteradoEm     datetime NULL,
    RfjAlteradoPor    varchar(50) NULL,
    RfjCadastro       int NULL,
    RfjCodigo         varchar(32) NULL,
    RfjContato        varchar(100) NULL,
    RfjEmail          varchar(100) NULL,
    RfjInicio         date NULL,
    RfjObs            varchar(max) NULL,
    RfjSituacao       tinyint NULL,
    RfjTelefone       varchar(100) NULL,
    RfjTermino        date NULL,
    RfjTipo           tinyint NULL,
    PRIMARY KEY (RfjRelacionamento)
)
GO

-- Relationship types.
CREATE TABLE dbo.TB_TFJ (
    TfjTipo          tinyint NOT NULL,
    TfjCampo         varchar(50) NULL,
    TfjChave         varchar(50) NULL,
    TfjCpfCnpj       tinyint NULL,
    TfjFisica        bit NULL,
    TfjFormato       varchar(50) NULL,
    TfjInternacional bit NULL,
    TfjJuridica      bit NULL,
    TfjMultiplos     bit NULL,
    TfjNome          varchar(60) NULL,
    TfjPagar         bit NULL,
    TfjReceber       bit NULL,
    TfjTabela        varchar(20) NULL,
    TfjTipoCodigo    tinyint NULL,
    TfjTitulo        varchar(50) NULL,
    PRIMARY KEY (TfjTipo)
)
GO

-- Classification groups.
CREATE TABLE dbo.TB_GRP (
    GrpGrupoId     int NOT NULL,
    GrpAlteradoEm  datetime NULL,
    GrpAlteradoPor varchar(50) NULL,
    GrpGrupo       smallint NULL,
    GrpNome        varchar(100) NULL,
    GrpSituacao    tinyint NULL,
    GrpSubGrupo    smallint NULL,
    GrpSubstitutos varchar(250) NULL,
    GrpTipo        smallint NULL,
    PRIMARY KEY (GrpGrupoId)
)
GO

-- Tax slips (DARF/GPS).
CREATE TABLE dbo.TB_GTR (
    GtrGuiaId            int NOT NULL,
    GtrAlteradoEm        datetime NULL,
    GtrAlteradoPor       varchar(50) NULL,
    GtrApuracao          date NULL,
    GtrBairro            varchar(50) NULL,
    GtrCadastroTomador   int NULL,
    GtrCep               varchar(15) NULL,
    GtrCidade            varchar(50) NULL,
    GtrCodigoReceita     smallint NULL,
    GtrCompetencia       date NULL,
    GtrComplemento       varchar(50) NULL,
    GtrContaId           int NULL,
    GtrCpfCnpj           bigint NULL,
    GtrEndereco          varchar(100) NULL,
    GtrEstado            char(2) NULL,
    GtrFormaPagamento    tinyint NULL,
    GtrHistorico         smallint NULL,
    GtrLancamento        int NULL,
    GtrNome              varchar(100) NULL,
    GtrNumero            int NULL,
    GtrNumeroReferencia  varchar(30) NULL,
    GtrPercentualSimples numeric(5,2) NULL,
    GtrPessoa            tinyint NULL,
    GtrSituacao          tinyint NULL,
    GtrTelefone          varchar(100) NULL,
    GtrTipoDeGuia        varchar(50) NULL,
    GtrVencimento        date NULL,
    GtrVrEncargos        numeric(12,2) NULL,
    GtrVrJuros           numeric(12,2) NULL,
    GtrVrMulta           numeric(12,2) NULL,
    GtrVrOutros          numeric(12,2) NULL,
    GtrVrPrincipal       numeric(12,2) NULL,
    GtrVrReceita         numeric(12,2) NULL,
    GtrVrResiduo         numeric(12,2) NULL,
    GtrVrTotal           numeric(12,2) NULL,
    PRIMARY KEY (GtrGuiaId)
)
GO

-- User permissions: task or GERENCIAR, department or *.
CREATE TABLE dbo.TB_PMS (
    PmsLogin  varchar(50) NOT NULL,
    PmsTarefa varchar(100) NOT NULL,
    PmsDepto  char(3) NOT NULL,
    PRIMARY KEY (PmsLogin, PmsTarefa, PmsDepto)
)
GO

-- URLs posted for invoice documents.
CREATE TABLE dbo.TB_PST (
    PstEmpresa    tinyint NOT NULL,
    PstTipo       tinyint NOT NULL,
    PstDocumento  int NOT NULL,
    PstTipoUrl    varchar(16) NOT NULL,
    PstPostadoEm  datetime NULL,
    PstPostadoPor varchar(50) NULL,
    PstUrl        varchar(255) NULL,
    PRIMARY KEY (PstEmpresa, PstTipo, PstDocumento, PstTipoUrl)
)
GO

-- Voucher-book number ranges.
CREATE TABLE dbo.TB_BLT (
    BltTipoBol       tinyint NOT NULL,
    BltBoletoInicial bigint NOT NULL,
    BltBoletoFinal   bigint NULL,
    BltCc            varchar(25) NULL,
    BltContrato      int NULL,
    BltDtHrAlt       datetime NULL,
    BltMatricula     int NULL,
    BltObs           varchar(100) NULL,
    BltPrefixo       smallint NULL,
    BltQtBoletos     smallint NULL,
    BltSolicitante   varchar(100) NULL,
    BltUsuarioAlt    varchar(50) NULL,
    PRIMARY KEY (BltTipoBol, BltBoletoInicial)
)
GO

-- Cost centres allowed per contract.
CREATE TABLE dbo.TB_CCT (
    CctContrato int NOT NULL,
    CctCc       varchar(25) NOT NULL,
    PRIMARY KEY (CctContrato, CctCc)
)
GO

-- Uploaded documents.
CREATE TABLE dbo.TB_DCT (
    DctId                int NOT NULL,
    DctApagarEm          date NULL,
    DctArquivo           varchar(20) NULL,
    DctArquivoDataHora   datetime2 NULL,
    DctArquivoOrigem     varchar(1024) NULL,
    DctArquivoTamanho    bigint NULL,
    DctCadastroPrestador int NULL,
    DctCadastroTomador   int NULL,
    DctCcm               varchar(20) NULL,
    DctChave             varchar(20) NULL,
    DctCodigoVerificacao varchar(20) NULL,
    DctComentario        varchar(100) NULL,
    DctContrato          int NULL,
    DctCpfOuCnpj         varchar(20) NULL,
    DctEmail             varchar(100) NULL,
    DctEmissao           date NULL,
    DctEmpresaDepto      varchar(50) NULL,
    DctEncryptado        bit NULL,
    DctEnviadoEm         datetime2 NULL,
    DctEnviadoPor        varchar(100) NULL,
    DctExtensao          varchar(10) NULL,
    DctHashCode          varchar(256) NULL,
    DctIdTabela          bigint NULL,
    DctNome              varchar(50) NULL,
    DctNumero            bigint NULL,
    DctPessoa            tinyint NULL,
    DctSituacao          tinyint NULL,
    DctSituacaoEm        datetime2 NULL,
    DctSituacaoPor       varchar(100) NULL,
    DctTabela            varchar(20) NULL,
    DctTipo              tinyint NULL,
    DctUrl               varchar(512) NULL,
    DctValidade          date NULL,
    DctVersao            smallint NULL,
    PRIMARY KEY (DctId)
)
GO

-- File-hosting servers.
CREATE TABLE dbo.TB_HPD (
    HpdHospedagem tinyint NOT NULL,
    HpdImgSrc     varchar(255) NULL,
    HpdSenha      varchar(50) NULL,
    HpdSituacao   tinyint NULL,
    HpdTipo       tinyint NULL,
    HpdUrl        varchar(255) NULL,
    HpdUsuario    varchar(50) NULL,
    PRIMARY KEY (HpdHospedagem)
)
GO

-- Hosted files.
CREATE TABLE dbo.TB_HPA (
    HpaArquivo     bigint NOT NULL,
    HpaAlteradoEm  datetime NULL,
    HpaAlteradoPor varchar(50) NULL,
    HpaHospedagem  tinyint NULL,
    HpaIdAnterior  bigint NULL,
    HpaIdEmail     bigint NULL,
    HpaSituacao    tinyint NULL,
    HpaTipoArquivo tinyint NULL,
    HpaTipoVinculO tinyint NULL,
    HpaUrl         varchar(255) NULL,
    HpaValidade    date NULL,
    HpaVinculo     bigint NULL,
    PRIMARY KEY (HpaArquivo)
)
GO

-- Documents transmitted to a third party.
CREATE TABLE dbo.TB_TTR (
    TtrEmpresa   tinyint NOT NULL,
    TtrTipo      tinyint NOT NULL,
    TtrDocumento int NOT NULL,
    TtrExcluido  bit NULL,
    PRIMARY KEY (TtrEmpresa, TtrTipo, TtrDocumento)
)
GO

-- Tax tables by validity date.
CREATE TABLE dbo.TB_TVR (
    TvrTipoDeValor varchar(60) NOT NULL,
    TvrData        date NOT NULL,
    TvrVrFaixaDe   numeric(12,2) NOT NULL,
    TvrPcFaixa     numeric(7,4) NULL,
    TvrValor       numeric(12,2) NULL,
    PRIMARY KEY (TvrTipoDeValor, TvrData, TvrVrFaixaDe)
)
GO

-- Payments received through Wappa.
CREATE TABLE dbo.TB_WAPPA (
    WappaCodTransacao   bigint NOT NULL,
    WappaCodSolicitacao bigint NULL,
    WappaData           date NULL,
    WappaDataHora       datetime2 NULL,
    WappaDestino        varchar(255) NULL,
    WappaEmpresa        varchar(100) NULL,
    WappaEstorno        varchar(100) NULL,
    WappaFuncionario    varchar(100) NULL,
    WappaKmPercorrido   int NULL,
    WappaObservacao     varchar(max) NULL,
    WappaOrigem         varchar(255) NULL,
    WappaPrefixo        int NULL,
    WappaRecebimento    varchar(max) NULL,
    WappaValor          numeric(12,2) NULL,
    PRIMARY KEY (WappaCodTransacao)
)
GO

-- Wappa reimbursements.
CREATE TABLE dbo.TB_WRBS (
    WrbsEmpresa  int NOT NULL,
    WrbsData     date NOT NULL,
    WrbsBruto    numeric(12,2) NULL,
    WrbsDesconto numeric(12,2) NULL,
    WrbsRecebido numeric(12,2) NULL,
    WrbsSituacao tinyint NULL,
    WrbsTaxa     numeric(12,2) NULL,
    PRIMARY KEY (WrbsEmpresa, WrbsData)
)
GO

-- Wappa companies.
CREATE TABLE dbo.TB_WEPR (
    WeprEmpresa int NOT NULL,
    WeprNome    varchar(100) NULL,
    WeprUsuario varchar(50) NULL,
    PRIMARY KEY (WeprEmpresa)
)
GO
-- Driver balance at @Data, the rule of MTR.FVrSaldo: credits (HtrTipo C) minus receipts and
-- debits (R, D), history 501 left out, entries of RDs of other depositors left out; an entry is
-- dated by its RD's deposit date, else by LdpData.
CREATE FUNCTION dbo.fSaldoMotorista(@Matricula int, @Data date)
RETURNS numeric(12,2)
AS
BEGIN
    DECLARE @Saldo numeric(12,2)
    SELECT @Saldo = sum(CASE WHEN HtrTipo = 'C' THEN LdpValor ELSE -LdpValor END)
        FROM TB_LDP
        INNER JOIN TB_HTR ON HtrHistorico = LdpHistorico
        LEFT JOIN TB_DPT ON DptDeposito = LdpDeposito
        WHERE LdpMatricula = @Matricula AND isnull(DptTpDepositante, 1) = 1
          AND HtrTipo IN ('C', 'R', 'D') AND HtrHistorico NOT IN (501)
          AND isnull(DptDtDeposito, LdpData) <= @Data
    RETURN isnull(@Saldo, 0.00)
END
GO

-- Credits of the driver between @De and @Ate (same rule as dbo.fSaldoMotorista).
CREATE FUNCTION dbo.fCreditosMotorista(@Matricula int, @De date, @Ate date)
RETURNS numeric(12,2)
AS
BEGIN
    DECLARE @Valor numeric(12,2)
    SELECT @Valor = sum(LdpValor)
        FROM TB_LDP
        INNER JOIN TB_HTR ON HtrHistorico = LdpHistorico
        LEFT JOIN TB_DPT ON DptDeposito = LdpDeposito
        WHERE LdpMatricula = @Matricula AND isnull(DptTpDepositante, 1) = 1
          AND HtrTipo = 'C' AND HtrHistorico NOT IN (501)
          AND isnull(DptDtDeposito, LdpData) BETWEEN @De AND @Ate
    RETURN isnull(@Valor, 0.00)
END
GO

-- Receipts and debits of the driver between @De and @Ate, as a positive number.
CREATE FUNCTION dbo.fDebitosMotorista(@Matricula int, @De date, @Ate date)
RETURNS numeric(12,2)
AS
BEGIN
    DECLARE @Valor numeric(12,2)
    SELECT @Valor = sum(LdpValor)
        FROM TB_LDP
        INNER JOIN TB_HTR ON HtrHistorico = LdpHistorico
        LEFT JOIN TB_DPT ON DptDeposito = LdpDeposito
        WHERE LdpMatricula = @Matricula AND isnull(DptTpDepositante, 1) = 1
          AND HtrTipo IN ('R', 'D') AND HtrHistorico NOT IN (501)
          AND isnull(DptDtDeposito, LdpData) BETWEEN @De AND @Ate
    RETURN isnull(@Valor, 0.00)
END
GO

-- Open driver slips (TB_DBT type 2 of the driver's TB_FTM) due on or before @Data.
CREATE FUNCTION dbo.fDbtMtrValorVencidoEm(@Matricula int, @Data date)
RETURNS numeric(12,2)
AS
BEGIN
    DECLARE @Valor numeric(12,2)
    SELECT @Valor = sum(DbtVrDebito)
        FROM TB_DBT
        INNER JOIN TB_FTM ON FtmNumero = DbtDocumento
        WHERE DbtTipo = 2 AND DbtSituacao = 1 AND FtmMatricula = @Matricula AND DbtVencimento <= @Data
    RETURN isnull(@Valor, 0.00)
END
GO

-- Open driver slips already overdue today.
CREATE FUNCTION dbo.fDbtMtrValorVencido(@Matricula int)
RETURNS numeric(12,2)
AS
BEGIN
    DECLARE @Valor numeric(12,2)
    SELECT @Valor = sum(DbtVrDebito)
        FROM TB_DBT
        INNER JOIN TB_FTM ON FtmNumero = DbtDocumento
        WHERE DbtTipo = 2 AND DbtSituacao = 1 AND FtmMatricula = @Matricula AND DbtVencimento < convert(date, sysdatetime())
    RETURN isnull(@Valor, 0.00)
END
GO

-- Driver discount of a ride as if it belonged to @Contrato: the driver's value times the TB_DMC
-- percentage in force on the ride's date (electronic rate for CrfFormaPagto 8, voucher rate
-- otherwise); the provider's own row wins over the contract row (DmcPrestador 0).
CREATE FUNCTION dbo.fNovoVrDescontoMot(@Prestador int, @TipoQru tinyint, @Qru int, @Contrato int)
RETURNS numeric(12,2)
AS
BEGIN
    DECLARE @Data date, @FormaPagto tinyint, @Valor numeric(12,2), @PcContrato numeric(5,2), @PcPrestador numeric(5,2)
    SELECT @Data = CrfData, @FormaPagto = CrfFormaPagto, @Valor = isnull(CrfVrMotorista, CrfVrCorrida)
        FROM TB_CRF WHERE CrfPrestador = @Prestador AND CrfTipoQru = @TipoQru AND CrfQru = @Qru
    SELECT TOP 1 @PcContrato = CASE WHEN @FormaPagto = 8 THEN DmcDescEletronico ELSE DmcDescVoucher END
        FROM TB_DMC WHERE DmcPrestador = 0 AND DmcContrato = @Contrato AND DmcInicio <= @Data
        ORDER BY DmcInicio DESC
    SELECT TOP 1 @PcPrestador = CASE WHEN @FormaPagto = 8 THEN DmcDescEletronico ELSE DmcDescVoucher END
        FROM TB_DMC WHERE DmcPrestador = @Prestador AND DmcContrato = @Contrato AND DmcInicio <= @Data
        ORDER BY DmcInicio DESC
    RETURN round(@Valor * isnull(isnull(@PcPrestador, @PcContrato), 0.00) / 100, 2)
END
GO

-- Client discount of a ride as if it belonged to @Contrato: the fare times the TB_DMC client
-- percentage in force on the ride's date (the rule of the inline update in FRMDPTI1.8).
CREATE FUNCTION dbo.fNovoVrDescontoCli(@Prestador int, @TipoQru tinyint, @Qru int, @Contrato int)
RETURNS numeric(12,2)
AS
BEGIN
    DECLARE @Data date, @FormaPagto tinyint, @Valor numeric(12,2), @PcContrato numeric(5,2), @PcPrestador numeric(5,2)
    SELECT @Data = CrfData, @FormaPagto = CrfFormaPagto, @Valor = CrfVrCorrida
        FROM TB_CRF WHERE CrfPrestador = @Prestador AND CrfTipoQru = @TipoQru AND CrfQru = @Qru
    SELECT TOP 1 @PcContrato = CASE WHEN @FormaPagto = 8 THEN DmcCliEletronico ELSE DmcCliVoucher END
        FROM TB_DMC WHERE DmcPrestador = 0 AND DmcContrato = @Contrato AND DmcInicio <= @Data
        ORDER BY DmcInicio DESC
    SELECT TOP 1 @PcPrestador = CASE WHEN @FormaPagto = 8 THEN DmcCliEletronico ELSE DmcCliVoucher END
        FROM TB_DMC WHERE DmcPrestador = @Prestador AND DmcContrato = @Contrato AND DmcInicio <= @Data
        ORDER BY DmcInicio DESC
    RETURN convert(numeric(12,2), @Valor * isnull(isnull(@PcPrestador, @PcContrato), 0.00) / 100)
END
GO

-- Driver discount of a ride under its own contract.
CREATE FUNCTION dbo.fCrfVrDescontoMot(@Prestador int, @TipoQru tinyint, @Qru int)
RETURNS numeric(12,2)
AS
BEGIN
    DECLARE @Contrato int
    SELECT @Contrato = CrfContrato FROM TB_CRF WHERE CrfPrestador = @Prestador AND CrfTipoQru = @TipoQru AND CrfQru = @Qru
    RETURN dbo.fNovoVrDescontoMot(@Prestador, @TipoQru, @Qru, @Contrato)
END
GO

-- Client discount of a ride under its own contract.
CREATE FUNCTION dbo.fCrfVrDescontoCli(@Prestador int, @TipoQru tinyint, @Qru int)
RETURNS numeric(12,2)
AS
BEGIN
    DECLARE @Contrato int
    SELECT @Contrato = CrfContrato FROM TB_CRF WHERE CrfPrestador = @Prestador AND CrfTipoQru = @TipoQru AND CrfQru = @Qru
    RETURN dbo.fNovoVrDescontoCli(@Prestador, @TipoQru, @Qru, @Contrato)
END
GO

-- The driver discount percentage that dbo.fCrfVrDescontoMot applies to a ride (NULL when none).
CREATE FUNCTION dbo.fCrfPcDescontoMot(@Prestador int, @TipoQru tinyint, @Qru int)
RETURNS numeric(5,2)
AS
BEGIN
    DECLARE @Data date, @FormaPagto tinyint, @Contrato int, @PcContrato numeric(5,2), @PcPrestador numeric(5,2)
    SELECT @Data = CrfData, @FormaPagto = CrfFormaPagto, @Contrato = CrfContrato
        FROM TB_CRF WHERE CrfPrestador = @Prestador AND CrfTipoQru = @TipoQru AND CrfQru = @Qru
    SELECT TOP 1 @PcContrato = CASE WHEN @FormaPagto = 8 THEN DmcDescEletronico ELSE DmcDescVoucher END
        FROM TB_DMC WHERE DmcPrestador = 0 AND DmcContrato = @Contrato AND DmcInicio <= @Data
        ORDER BY DmcInicio DESC
    SELECT TOP 1 @PcPrestador = CASE WHEN @FormaPagto = 8 THEN DmcDescEletronico ELSE DmcDescVoucher END
        FROM TB_DMC WHERE DmcPrestador = @Prestador AND DmcContrato = @Contrato AND DmcInicio <= @Data
        ORDER BY DmcInicio DESC
    RETURN isnull(@PcPrestador, @PcContrato)
END
GO

-- Tax withheld on an invoice's gross value for history 211 IRRF, 212 INSS, 213 ISS, 214 PIS,
-- 215 COFINS, 216 CSLL under the client's regime (CldTributos / FtrTributos), with the rates of
-- FTR.vb's own calculation; IRRF and INSS below 'Valor mínimo DARF' are not withheld.
CREATE FUNCTION dbo.fPtrValor(@VrBruto numeric(11,2), @Tributos tinyint, @Historico smallint)
RETURNS numeric(11,2)
AS
BEGIN
    DECLARE @Valor numeric(11,2), @Base numeric(11,2), @MinimoDarf numeric(11,2), @AliqIss numeric(5,2)
    SET @Valor = 0.00
    SET @Base = round(@VrBruto * 0.05, 2)
    SELECT TOP 1 @MinimoDarf = convert(numeric(11,2), OcrOcorrencia) FROM TB_OCR
        WHERE OcrTabela = 'DIVERSOS' AND OcrChave = 'Valor mínimo DARF' ORDER BY OcrDataHora DESC
    IF @Historico = 211 AND @Tributos IN (2, 3)
        SET @Valor = round(round(@VrBruto * 0.60, 2) * 0.015, 2)
    IF @Historico = 211 AND @Tributos = 4 AND @Base > 5000.00
        SET @Valor = round(@Base * 0.015, 2)
    IF @Historico = 212 AND @Tributos IN (3, 6)
        SET @Valor = round(round(@VrBruto * 0.30, 2) * 0.11, 2)
    IF @Historico = 213 AND @Tributos IN (3, 4)
    BEGIN
        SELECT TOP 1 @AliqIss = convert(numeric(5,2), OcrOcorrencia) FROM TB_OCR
            WHERE OcrTabela = 'DIVERSOS'
              AND OcrChave = CASE WHEN @Tributos = 3 THEN 'RETENÇÃO DE ISS NO MUNICÍPIO' ELSE 'RETENÇÃO DE ISS FORA DO MUNICÍPIO' END
            ORDER BY OcrDataHora DESC
        SET @Valor = round(@VrBruto * isnull(@AliqIss, 0.00) / 100.00, 2)
    END
    IF @Historico = 214 AND @Tributos = 4 AND @Base > 5000.00
        SET @Valor = round(@Base * 0.0065, 2)
    IF @Historico = 215 AND @Tributos = 4 AND @Base > 5000.00
        SET @Valor = round(@Base * 0.0300, 2)
    IF @Historico = 216 AND @Tributos = 4 AND @Base > 5000.00
        SET @Valor = round(@Base * 0.0100, 2)
    IF @Historico IN (211, 212) AND @Valor < isnull(@MinimoDarf, 0.00)
        SET @Valor = 0.00
    RETURN @Valor
END
GO

-- Number of a driver slip, 8 digits like the slip mask #.####.###: the slot (0 avulso, 1 month,
-- 2 and 3 first and second half-month, 5 to 9 the 7-day block of the month for weekly slips),
-- the month counted from 2000-01 (3 digits) and the prefix (4 digits). Slot 4 stays free for the
-- 40000000-49999999 numbers of manual slips (FRMDBTI1.5). A period not given counts as monthly.
CREATE FUNCTION dbo.fFtmNumero(@Prefixo int, @Periodo int, @Data date)
RETURNS int
AS
BEGIN
    DECLARE @Slot int
    SET @Slot = 1
    IF @Periodo = 0
        SET @Slot = 0
    IF @Periodo = 2
        SET @Slot = CASE WHEN day(@Data) <= 15 THEN 2 ELSE 3 END
    IF @Periodo = 3
        SET @Slot = 5 + (day(@Data) - 1) / 7
    RETURN @Slot * 10000000 + (((year(@Data) - 2000) * 12 + month(@Data) - 1) % 1000) * 10000 + @Prefixo
END
GO

-- Path of a voucher image (IblId) relative to the company's EprImgSrc / EprFtpUrl.
CREATE FUNCTION dbo.fUrlVoucher(@Id bigint, @Extensao varchar(max))
RETURNS varchar(max)
AS
BEGIN
    RETURN 'v' + convert(varchar(20), @Id) + lower(isnull(@Extensao, ''))
END
GO

-- Driver documents missing or expired today (photo, CNH, alvará, condutax), as a line of the
-- RD receipt; '' when all are in order.
CREATE FUNCTION dbo.fMtrDocumentos(@Matricula int)
RETURNS varchar(max)
AS
BEGIN
    DECLARE @Texto varchar(max), @Hoje date
    SET @Texto = ''
    SET @Hoje = convert(date, sysdatetime())
    SELECT @Texto = CASE WHEN MtrUrl IS NULL THEN 'foto; ' ELSE '' END
                  + CASE WHEN MtrCnhValidade <= @Hoje THEN 'CNH vencida em ' + convert(varchar(10), MtrCnhValidade, 103) + '; ' ELSE '' END
                  + CASE WHEN MtrAlvaraVencto <= @Hoje THEN 'alvará vencido em ' + convert(varchar(10), MtrAlvaraVencto, 103) + '; ' ELSE '' END
                  + CASE WHEN MtrCondutaxValidade <= @Hoje THEN 'condutax vencido em ' + convert(varchar(10), MtrCondutaxValidade, 103) + '; ' ELSE '' END
        FROM TB_MTR WHERE MtrMatricula = @Matricula
    IF @Texto <> ''
        SET @Texto = '<p>Documentos pendentes: ' + @Texto + '</p>'
    RETURN @Texto
END
GO

-- Integer as text for audit lines ('' for NULL).
CREATE FUNCTION dbo.fIntToStr(@Valor int)
RETURNS varchar(12)
AS
BEGIN
    RETURN isnull(ltrim(str(@Valor)), '')
END
GO

-- Value with 2 decimals as text for audit lines ('' for NULL).
CREATE FUNCTION dbo.fDecimalToStr(@Valor numeric(12,2))
RETURNS varchar(20)
AS
BEGIN
    RETURN isnull(ltrim(str(@Valor, 15, 2)), '')
END
GO

-- Instalment as 'n/N' when there are instalments, else ''.
CREATE FUNCTION dbo.fParcela(@Parcela tinyint, @Parcelas tinyint)
RETURNS varchar(10)
AS
BEGIN
    IF isnull(@Parcelas, 0) = 0
        RETURN ''
    RETURN ltrim(str(isnull(@Parcela, 0))) + '/' + ltrim(str(@Parcelas))
END
GO

-- Bit as 0, 1, or 2 for NULL (as the program's FBit).
CREATE FUNCTION dbo.fBit(@Bit bit)
RETURNS tinyint
AS
BEGIN
    IF @Bit = 0
        RETURN 0
    IF @Bit = 1
        RETURN 1
    RETURN 2
END
GO

-- Next number for @NomeTabela, returned as the procedure's value; the row is made on first use.
-- Runs inside the caller's transaction.
CREATE PROCEDURE dbo.JALVIREN_PROXIMO_CODIGO_SELECT
    @NomeTabela varchar(100)
AS
BEGIN
    DECLARE @Codigo int
    UPDATE TB_PROXIMO_CODIGO SET ProximoCodigo = isnull(ProximoCodigo, 0) + 1 WHERE NomeTabela = @NomeTabela
    IF @@ROWCOUNT = 0
        INSERT TB_PROXIMO_CODIGO (NomeTabela, ProximoCodigo) VALUES (@NomeTabela, 1)
    SELECT @Codigo = ProximoCodigo FROM TB_PROXIMO_CODIGO WHERE NomeTabela = @NomeTabela
    RETURN @Codigo
END
GO

-- Keeps one invoice value per history in TB_DFT (a zero value removes the row);
-- returns 0 on success, -1 on error.
CREATE PROCEDURE dbo.JalviRenDftUpdate
    @Empresa tinyint,
    @Fatura int,
    @Historico smallint,
    @Descricao varchar(100),
    @Valor numeric(12,2),
    @AlteradoPor varchar(50)
AS
BEGIN
    BEGIN TRY
        IF isnull(@Valor, 0.00) = 0.00
            DELETE FROM TB_DFT WHERE DftEmpresa = @Empresa AND DftFatura = @Fatura AND DftHistorico = @Historico
        ELSE
        BEGIN
            UPDATE TB_DFT SET DftValor = @Valor, DftDescricao = @Descricao, DftAlteradoPor = @AlteradoPor, DftAlteradoEm = sysdatetime()
                WHERE DftEmpresa = @Empresa AND DftFatura = @Fatura AND DftHistorico = @Historico
            IF @@ROWCOUNT = 0
                INSERT TB_DFT (DftEmpresa, DftFatura, DftHistorico, DftDescricao, DftValor, DftAlteradoPor, DftAlteradoEm)
                    VALUES (@Empresa, @Fatura, @Historico, @Descricao, @Valor, @AlteradoPor, sysdatetime())
        END
        RETURN 0
    END TRY
    BEGIN CATCH
        RETURN -1
    END CATCH
END
GO

-- Hands a finished electronic ride (situação 2, forma 8) to invoicing: client discount, situação
-- 3, deposit stamp and user, as FRMCRFT1's own update does. One row: '' when done, else why not.
CREATE PROCEDURE dbo.JalviRenCrfVrDescontoCli
    @Prestador int,
    @TipoQru int,
    @Qru int,
    @Usuario varchar(50)
AS
BEGIN
    DECLARE @Situacao tinyint, @FormaPagto tinyint, @VrCorrida numeric(12,2), @Existe char(1)
    SET @Existe = 'N'
    SELECT @Existe = 'S', @Situacao = CrfSituacao, @FormaPagto = CrfFormaPagto, @VrCorrida = CrfVrCorrida
        FROM TB_CRF WHERE CrfPrestador = @Prestador AND CrfTipoQru = @TipoQru AND CrfQru = @Qru
    IF @Existe = 'N'
        SELECT 'Corrida inexistente' [status]
    ELSE IF isnull(@Situacao, 0) <> 2 OR isnull(@FormaPagto, 0) <> 8 OR isnull(@VrCorrida, 0.00) <= 0.00
        SELECT 'Corrida não finalizada, não eletrônica ou sem valor' [status]
    ELSE
    BEGIN
        UPDATE TB_CRF SET CrfVrDescontoCli = isnull(dbo.fCrfVrDescontoCli(CrfPrestador, CrfTipoQru, CrfQru), 0.00),
                          CrfSituacao = 3, CrfDtHrDeposito = sysdatetime(), CrfUsuarioDep = @Usuario
            WHERE CrfPrestador = @Prestador AND CrfTipoQru = @TipoQru AND CrfQru = @Qru
        SELECT '' [status]
    END
END
GO

-- Settings rows read at start-up and by the screens (TB_OCR, table DIVERSOS unless shown).
-- Lists are indexed by the code stored in the column they name.
-- 'aMtrTabelaMensalidade N' and 'aMtrTipoUnidade N' read 'N-name': FRMDBTI1's fee grid shows them and takes N back with Val.
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'aTsmCodigoNome', '2024-01-01T00:00:00', 'db', 'T01-Cadastros|T02-RDs|T03-Clientes|T04-QRUs|T05-Motoristas|T06-Faturamento|T07-Financeiro|T08-Diversos|T09-Contabilidade|T10-Compras|T11-Usuários|T12-Suporte'),
    ('DIVERSOS', 'Suporte Técnico', '2024-01-01T00:00:00', 'db', 'Suporte técnico: suporte@cooperativa.example'),
    ('DIVERSOS', 'IMPRESSORAS', '2024-01-01T00:00:00', 'db', 'Matricial,1,80,lpt2,localhost,matricial,,'),
    ('DIVERSOS', 'FERIADOS', '2024-01-01T00:00:00', 'db', '01/01,21/04,01/05,07/09,12/10,02/11,15/11,20/11,25/12'),
    ('DIVERSOS', 'FTP port', '2024-01-01T00:00:00', 'db', '2121'),
    ('DIVERSOS', 'MDIPrincipal-URL SolnoLor', '2024-01-01T00:00:00', 'db', 'http://127.0.0.1:8088/'),
    ('DIVERSOS', 'Empresa Default', '2024-01-01T00:00:00', 'db', '1'),
    ('DIVERSOS', 'aFormaPagto', '2024-01-01T00:00:00', 'db', 'Selecione,01-Transferência,02-DOC,03-TED,04-Boleto,05-Conta/tributo,06-DARF,08-GPS,20-PIX conta,21-PIX celular,22-PIX e-mail,23-PIX CPF/CNPJ,24-PIX aleatória,25-PIX QR code'),
    ('DIVERSOS', 'aCldSituacao', '2024-01-01T00:00:00', 'db', '0-Selecione,1-Normal,2-Suspenso,3-Rescindido'),
    ('DIVERSOS', 'aCldFechamento', '2024-01-01T00:00:00', 'db', '0-Todos,1-Fechamento 1,2-Fechamento 2'),
    ('DIVERSOS', 'aCldTipoDePrazo', '2024-01-01T00:00:00', 'db', '0-Selecione,1-Faturamento,2-Dia do mês,3-Dias úteis,4-Recebimento,5-Dia da semana,6-Após ok da prévia'),
    ('DIVERSOS', 'aDbtSituacao', '2024-01-01T00:00:00', 'db', '0-Todas,1-Em aberto,2-Pago,3-,4-,5-,6-,7-Perda'),
    ('DIVERSOS', 'aDbtTipo', '2024-01-01T00:00:00', 'db', '0-Todos,1-Fatura,2-Cliente'),
    ('DIVERSOS', 'aMtrSituacao', '2024-01-01T00:00:00', 'db', '0-Não verificado,1-Ativo,2-QRT,3-Desligado'),
    ('DIVERSOS', 'aCldTributos', '2024-01-01T00:00:00', 'db', 'Selecione,Isento,IRRF,IRRF e INSS,PIS/COFINS/CSLL/IRRF,Sem IRRF,INSS'),
    ('DIVERSOS', 'aCldTributosOk', '2024-01-01T00:00:00', 'db', 'Selecione,Isento,IRRF,IRRF e INSS,PIS/COFINS/CSLL/IRRF,Sem IRRF,INSS'),
    ('DIVERSOS', 'aMtrTipoUnidade', '2024-01-01T00:00:00', 'db', 'Selecione,Comum,Comum 2º motorista,Coordenador,Sem faixa,Acessível,Acessível 2º motorista'),
    ('DIVERSOS', 'aMtrTipoUnidade 1', '2024-01-01T00:00:00', 'db', '1-Comum'),
    ('DIVERSOS', 'aMtrTipoUnidade 2', '2024-01-01T00:00:00', 'db', '2-Comum 2º motorista'),
    ('DIVERSOS', 'aMtrTipoUnidade 3', '2024-01-01T00:00:00', 'db', '3-Coordenador'),
    ('DIVERSOS', 'aMtrTipoUnidade 4', '2024-01-01T00:00:00', 'db', '4-Sem faixa'),
    ('DIVERSOS', 'aMtrTipoUnidade 5', '2024-01-01T00:00:00', 'db', '5-Acessível'),
    ('DIVERSOS', 'aMtrTipoUnidade 6', '2024-01-01T00:00:00', 'db', '6-Acessível 2º motorista'),
    ('DIVERSOS', 'aMtrTabelaMensalidade', '2024-01-01T00:00:00', 'db', 'Selecione,Normal'),
    ('DIVERSOS', 'aMtrTabelaMensalidade 1', '2024-01-01T00:00:00', 'db', '1-Normal'),
    ('DIVERSOS', 'aMtrCombustivel', '2024-01-01T00:00:00', 'db', 'Selecione,Gasolina,Etanol,Flex,Diesel,GNV,Elétrico,Híbrido'),
    ('DIVERSOS', 'aMtrEscolaridade', '2024-01-01T00:00:00', 'db', 'Selecione,Fundamental,Médio,Superior'),
    ('DIVERSOS', 'aMtrCnhCategoria', '2024-01-01T00:00:00', 'db', 'Selecione,A,B,C,D,E,AB,AC,AD,AE'),
    ('DIVERSOS', 'Vencimentos mensalidades', '2024-01-01T00:00:00', 'db', '|5,10,15,20,25'),
    ('DIVERSOS', 'FRMMTRI3-períodos mensalidade válidos', '2024-01-01T00:00:00', 'db', 'False,True,True,True'),
    ('DIVERSOS', 'FRMCDBI1-tipos permitidos', '2024-01-01T00:00:00', 'db', '1,2,3,4,5,6'),
    ('DIVERSOS', 'aTipoConta', '2024-01-01T00:00:00', 'db', 'Selecione,Conta corrente,Poupança,Conta salário'),
    ('DIVERSOS', 'aTipoContaTxt', '2024-01-01T00:00:00', 'db', ',C/C,P/L,C/S'),
    ('DIVERSOS', 'aTipoPix', '2024-01-01T00:00:00', 'db', 'Selecione,20-pix conta,21-pix celular,22-pix e-mail,23-pix cpf/cnpj,24-pix ch.aleatória'),
    ('aFormaPagto', '0', '2024-01-01T00:00:00', 'db', 'Selecione'),
    ('aFormaPagto', '1', '2024-01-01T00:00:00', 'db', 'Dinheiro'),
    ('aFormaPagto', '2', '2024-01-01T00:00:00', 'db', 'Voucher'),
    ('aFormaPagto', '3', '2024-01-01T00:00:00', 'db', 'Voucher avulso'),
    ('aFormaPagto', '4', '2024-01-01T00:00:00', 'db', 'Cartão'),
    ('aFormaPagto', '5', '2024-01-01T00:00:00', 'db', 'Wappa'),
    ('aFormaPagto', '6', '2024-01-01T00:00:00', 'db', 'Transbordo'),
    ('aFormaPagto', '7', '2024-01-01T00:00:00', 'db', 'Enviar boleto'),
    ('aFormaPagto', '8', '2024-01-01T00:00:00', 'db', 'Boleto eletrônico')
GO

-- Company 1: e-mail through the SMTP stand-in (127.0.0.1:2525), files through the FTP stand-in
-- (ftp://127.0.0.1:2121/, user solnolor) and images from the HTTP stand-in (http://127.0.0.1:8088/).
INSERT TB_EPR (EprEmpresa, EprNome, EprNomeFantasia, EprEndereco, EprNumero, EprCompl, EprBairro, EprCidade, EprEstado, EprCep,
               EprContato, EprTelefone, EprEmail, EprPessoa, EprCpfCnpj, EprRgInscr, EprCcm, EprSite, EprContatos, EprSituacao, EprTipoQru,
               EprUrlLogo, EprImgSrc, EprImgWidth, EprImgHeight,
               EprEmailNome, EprEmailEndereco, EprEmailUsuario, EprEmailPassword, EprEmailSmtpServidor, EprEmailSmtpPorta, EprEmailSmtpSsl,
               EprEmailReplyNome, EprEmailReplyEndereco,
               EprFtpUrl, EprFtpUsuario, EprFtpSenha, EprAlteradoPor, EprAlteradoEm)
    VALUES (1, 'Cooperativa de Táxi Demonstração', 'Coop Demo', 'Rua das Flores', 100, 'Sala 1', 'Centro', 'São Paulo', 'SP', '01001-000',
            'Atendimento', '(11) 3333-4444', 'contato@cooperativa.example', 2, 11222333000181, '111.111.111.111', '1.234.567-8', 'http://127.0.0.1:8088/', 'Tel. (11) 3333-4444', 1, 1,
            'http://127.0.0.1:8088/logo.png', 'http://127.0.0.1:8088/', 200, 60,
            'Coop Demo', 'financeiro@cooperativa.example', 'solnolor', 'solnolor', '127.0.0.1', 2525, 0,
            'Coop Demo', 'financeiro@cooperativa.example',
            'ftp://127.0.0.1:2121/', 'solnolor', 'solnolor', 'db', '2024-01-01T00:00:00')
GO

-- Company 1 as register 1 of TB_PFJ, with what TB_EPR holds: FRMPFJI2, FRMLDPI1 and FRMLDPI4 name an entry's company
-- (LdpEmpresa) from the register of that number. No type (PfjGrupo) nor code: it is no entry of the TB_TFJ types.
INSERT TB_PFJ (PfjCadastro, PfjPessoa, PfjCpfCnpj, PfjRgInscr, PfjCcm, PfjNome, PfjNomeFantasia, PfjEndereco, PfjNumero, PfjComplemento,
               PfjBairro, PfjCidade, PfjEstado, PfjCep, PfjPais, PfjTelefone, PfjEmail, PfjContato, PfjSituacao, PfjAlteradoPor, PfjAlteradoEm)
    VALUES (1, 2, 11222333000181, '111.111.111.111', '1.234.567-8', 'Cooperativa de Táxi Demonstração', 'Coop Demo', 'Rua das Flores', 100, 'Sala 1',
            'Centro', 'São Paulo', 'SP', '01001-000', 'Brasil', '(11) 3333-4444', 'contato@cooperativa.example', 'Atendimento', 1, 'db', '2024-01-01T00:00:00')
GO

-- Company 1's bank account for the drivers' monthly fees and slips: FRMDBTI1 and FRMCDBI1 offer the accounts with
-- CtaMensalidade=1, FRMDBTC1 (and FRMDBTE1, FRMMTRI3 through it) prints on accounts numbered 10 or more. Itaú (341),
-- branch 1500, current account (CtaTipo 1) 10010-0, wallet 109 (CtaCarteiras); no bank return read yet. The assignor
-- is the company (TB_EPR), as CTA reads it when the account names none.
INSERT TB_CTA (CtaConta, CtaEmpresa, CtaNome, CtaTipo, CtaBcoCodigo, CtaAgencia, CtaBcoConta, CtaBcoContaDC, CtaCarteiras,
               CtaMensalidade, CtaSituacao, CtaRetornoCobranca, CtaUsuarioAlt, CtaDtHrAlt)
    VALUES (10, 1, 'Mensalidades motoristas', 1, 341, 1500, 10010, '0', '109', 1, 1, 0, 'db', '2024-01-01T00:00:00')
GO

-- Numbers handed out so far (FRMDPTI3 only updates the TB_IBL row, so it must exist).
INSERT TB_PROXIMO_CODIGO (NomeTabela, ProximoCodigo) VALUES ('TB_FTR', 0), ('TB_FTR/1', 0), ('TB_IBL', 0)
GO

-- One user who may do every task in every department (FPermitido: GERENCIAR / *).
INSERT TB_PMS (PmsLogin, PmsTarefa, PmsDepto) VALUES ('Demo', 'GERENCIAR', '*')
GO

-- Web services through the stand-in stubs/WebServices (127.0.0.1:8090).
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'Taxi Machine WebService Taxistas', '2024-01-01T00:00:00', 'db', 'http://127.0.0.1:8090/taximachine/taxistas'),
    ('DIVERSOS', 'Taxi Machine WebService Empresas', '2024-01-01T00:00:00', 'db', 'http://127.0.0.1:8090/taximachine/empresas'),
    ('DIVERSOS', 'Taxi Machine WebService Corridas', '2024-01-01T00:00:00', 'db', 'http://127.0.0.1:8090/taximachine/corridas?desde={0}'),
    ('DIVERSOS', 'URL consulta CEP', '2024-01-01T00:00:00', 'db', 'http://127.0.0.1:8090/cep/{0}/json'),
    ('DIVERSOS', 'EvraVex/Web Service Faturas/cdFilial', '2024-01-01T00:00:00', 'db', '10'),
    ('DIVERSOS', 'EvraVex/Web Service Faturas/dsSenha', '2024-01-01T00:00:00', 'db', 'demo10'),
    ('DIVERSOS', 'EvraVex/Web Service Faturas/FtrFaturamento inicial', '2024-01-01T00:00:00', 'db', '01/01/2024'),
    ('DIVERSOS', 'EvraVex/Web Service Faturas/WsFaturaSoapClient/endpointConfigurationName', '2024-01-01T00:00:00', 'db', 'WsFaturaSoap'),
    ('DIVERSOS', 'EvraVex/Web Service Faturas/WsFaturaSoapClient/remoteAddress', '2024-01-01T00:00:00', 'db', 'http://127.0.0.1:8090/evravex/WsFatura.asmx')
GO

-- The other systems' databases, served by the SQL Server stand-in (stubs/SqlServer/schemas).
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'AutoCab/Conexão', '2024-01-01T00:00:00', 'db', '127.0.0.1,1433|AutoCab|u|p|vwCorridas|1|1|100'),
    ('DIVERSOS', 'EvraVex/Conexão', '2024-01-01T00:00:00', 'db', '127.0.0.1,1433|EvraVex|u|p|vwChamados|1'),
    ('DIVERSOS', 'EvraVex/Conexão PET/WPET', '2024-01-01T00:00:00', 'db', '127.0.0.1,1433|EvraVexPet|u|p|vwPet'),
    ('DIVERSOS', 'EvraVex/Conexão portal', '2024-01-01T00:00:00', 'db', '127.0.0.1,1433|Evravex|u|p|vwPortal|1|')
GO

-- FRMCRFI7 (QRUs Wappa) reads these on opening: Wappa rates' start dates and profiles, the first date of its rides,
-- the first date it imports, the QRU type of its rides and the Wappa contracts (5555 now, 55 before, as the screen
-- names them).
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'FRMCRFI7-Datas e perfis Wappa', '2024-01-01T00:00:00', 'db', '01/01/2024|1'),
    ('DIVERSOS', 'FRMCRFI7-Data inicial', '2024-01-01T00:00:00', 'db', '01/01/2024'),
    ('DIVERSOS', 'FRMCRFI7-importar corridas a partir de dd/mm/aaaa', '2024-01-01T00:00:00', 'db', '01/01/2024'),
    ('DIVERSOS', 'FRMCRFI7-tipo de QRU', '2024-01-01T00:00:00', 'db', '7'),
    ('DIVERSOS', 'FRMCRFI7-contrato atual', '2024-01-01T00:00:00', 'db', '5555'),
    ('DIVERSOS', 'FRMCRFI7-contrato anterior', '2024-01-01T00:00:00', 'db', '55')
GO

-- FRMNFEC1 (NFS-e return file): the company's municipality (IBGE code); with no 'NFSe campos CSV <code>' row in
-- JalviRen's TB_OCR the file is read in the prefeitura's text layout.
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'NFSe código município', '2024-01-01T00:00:00', 'db', '3550308')
GO

-- Client contracts (FRMCLDI1): company of a new contract, fine and interest % of a new contract (multa|mora),
-- how many days ahead an invoice's due date may be moved.
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'FRMCLDI1', '2024-01-01T00:00:00', 'db', '1'),
    ('DIVERSOS', 'Multa/mora faturamento', '2024-01-01T00:00:00', 'db', '2|1'),
    ('DIVERSOS', 'PRAZO VENCIMENTO FATURAS', '2024-01-01T00:00:00', 'db', '60')
GO

-- Vouchers for client companies (FRMBLTI1) and for drivers (FRMBLTI2): the printer templates of company 1
-- (FTextoImpressao fields).
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'Voucher empresa padrão EPSON', '2024-01-01T00:00:00', 'db', '[Nome][L]Contrato [Contrato] C.custo [Cc][L]Voucher [Boleto][L][Obs][FF]'),
    ('DIVERSOS', 'Voucher motorista padrão EPSON', '2024-01-01T00:00:00', 'db', '[Nome][L]Prefixo [Prefixo] Placa [Placa][L]Voucher [Boleto][L][Obs][FF]')
GO

-- Types of people and companies (TB_TFJ): their numbers are PfjGrupo, and FRMPFJI2/FRMLDPI1 list them in this order,
-- a type's position being its number. Group 1 holds the contracts (TB_CLD) and group 2 the drivers (TB_MTR), as
-- FRMLDPI1 copies them; 4 and 5 are the menu's Fornecedores and Funcionários. TfjTipoCodigo 0 numeric, 1 automatic.
INSERT TB_TFJ (TfjTipo, TfjNome, TfjFisica, TfjJuridica, TfjCpfCnpj, TfjTipoCodigo, TfjPagar, TfjReceber, TfjMultiplos, TfjInternacional) VALUES
    (1, 'Empresas', 1, 1, 0, 0, 1, 1, 0, 0),
    (2, 'Motoristas', 1, 1, 0, 0, 1, 1, 0, 0),
    (3, 'Favorecidos', 1, 1, 0, 1, 1, 0, 0, 0),
    (4, 'Fornecedores', 1, 1, 0, 1, 1, 0, 0, 0),
    (5, 'Funcionários', 1, 1, 0, 1, 1, 0, 0, 0)
GO

-- Payables (FRMLDPI1, FRMPFJI2): the payees' default type (a TB_TFJ number), the controls the user Demo may use
-- ('*' all), the DARF/GPS revenue codes and, at the same position, their types. A type is 12 fields: its guide's
-- text, the revenue code, the history, then for a pasted DARF (one box a line after its heading: 1 name, 2 period,
-- 3 CNPJ, 4 revenue code, 5 reference, 6 due date, 7 principal) the least line count and the lines of the guide's
-- text (here the code's own line), code, name, period, assessment date, CNPJ, due date and principal.
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'FRMLDPI1-Grupo padrão pagamento favorecidos', '2024-01-01T00:00:00', 'db', '3'),
    ('DIVERSOS', 'FRMLDPI1-Objetos habilitados para Demo', '2024-01-01T00:00:00', 'db', '*'),
    ('DIVERSOS', 'FRMLDPI1-DARFs (códigos)', '2024-01-01T00:00:00', 'db', '3280,2100'),
    ('DIVERSOS', 'FRMLDPI1-DARFs (tipos)', '2024-01-01T00:00:00', 'db', '3280,3280,1001,8,4,4,1,2,2,3,6,7|2100,2100,1002,8,4,4,1,2,2,3,6,7')
GO

-- The histories of those guides: HtrTipoPix 6 is a DARF (FRMLDPI3), 8 a GPS (FRMLDPI2); payments, so multiplier -1.
INSERT TB_HTR (HtrHistorico, HtrNome, HtrDescricao, HtrMultiplicador, HtrTipoPix) VALUES
    (1001, 'DARF IRRF cooperados', 'DARF IRRF cooperados', -1, 6),
    (1002, 'GPS INSS', 'GPS INSS', -1, 8)
GO

-- Payment returns (FRMLDPP2): the occurrence codes of each bank it reads, the first never accepted (FEBRABAN 00
-- paid, BD scheduled, then the rejections it settles), and the rejections it foresees (the launch goes back to 5,
-- rejected, to be released again).
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'Pagamentos/Retorno/Ocorrências/Banco 1', '2024-01-01T00:00:00', 'db', 'Selecione,00,BD,5THF,AE,AF,AL,AM,AP,AR,AT,BB,CC,CD,DV,H4,HF,NA,RJALIN,RJAMBINR,RJAMNR,RJAN,RJAP,RJBI,RJCI,RJCN,RJDB,RJIB,RJII,RJIN,RJNR,RJNRAM,RJNRAMBI,RJRJ,SS,YA,ZE,ZI,ZK'),
    ('DIVERSOS', 'Pagamentos/Retorno/Ocorrências/Banco 33', '2024-01-01T00:00:00', 'db', 'Selecione,00,BD,5THF,AE,AF,AL,AM,AP,AR,AT,BB,CC,CD,DV,H4,HF,NA,RJALIN,RJAMBINR,RJAMNR,RJAN,RJAP,RJBI,RJCI,RJCN,RJDB,RJIB,RJII,RJIN,RJNR,RJNRAM,RJNRAMBI,RJRJ,SS,YA,ZE,ZI,ZK'),
    ('DIVERSOS', 'Pagamentos/Retorno/Ocorrências/Banco 104', '2024-01-01T00:00:00', 'db', 'Selecione,00,BD,5THF,AE,AF,AL,AM,AP,AR,AT,BB,CC,CD,DV,H4,HF,NA,RJALIN,RJAMBINR,RJAMNR,RJAN,RJAP,RJBI,RJCI,RJCN,RJDB,RJIB,RJII,RJIN,RJNR,RJNRAM,RJNRAMBI,RJRJ,SS,YA,ZE,ZI,ZK'),
    ('DIVERSOS', 'Pagamentos/Retorno/Ocorrências/Banco 237', '2024-01-01T00:00:00', 'db', 'Selecione,00,BD,5THF,AE,AF,AL,AM,AP,AR,AT,BB,CC,CD,DV,H4,HF,NA,RJALIN,RJAMBINR,RJAMNR,RJAN,RJAP,RJBI,RJCI,RJCN,RJDB,RJIB,RJII,RJIN,RJNR,RJNRAM,RJNRAMBI,RJRJ,SS,YA,ZE,ZI,ZK'),
    ('DIVERSOS', 'Pagamentos/Retorno/Ocorrências/Banco 341', '2024-01-01T00:00:00', 'db', 'Selecione,00,BD,5THF,AE,AF,AL,AM,AP,AR,AT,BB,CC,CD,DV,H4,HF,NA,RJALIN,RJAMBINR,RJAMNR,RJAN,RJAP,RJBI,RJCI,RJCN,RJDB,RJIB,RJII,RJIN,RJNR,RJNRAM,RJNRAMBI,RJRJ,SS,YA,ZE,ZI,ZK'),
    ('DIVERSOS', 'Pagamentos/Retorno/Ocorrências/Rejeições previstas', '2024-01-01T00:00:00', 'db', '5THF,AE,AF,AL,AM,AP,AR,AT,BB,CC,CD,DV,H4,HF,NA,RJALIN,RJAMBINR,RJAMNR,RJAN,RJAP,RJBI,RJCI,RJCN,RJDB,RJIB,RJII,RJIN,RJNR,RJNRAM,RJNRAMBI,RJRJ,SS,YA,ZE,ZI,ZK')
GO

-- EvraVex (FRMCRFI2): the incremental import's checkpoint (dtCadastro|dtFinal|minutes between imports); the payment
-- forms as EvraVex's codes|the program's codes (aFormaPagto)|the list to pick from|, the first being the default;
-- the portal's select (3: nrChamado with the conveniada's sigla before it, so that the ride goes under the sigla's
-- QRU type, CldIdTransbordo, where FRMDPTI3 reads it).
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'EVRAVEX/IMPORTAÇÃO', '2024-01-01T00:00:00', 'db', '01/01/2024 00:00:00|01/01/2024 00:00:00|1'),
    ('DIVERSOS', 'EvraVex/Forma Pagamento', '2024-01-01T00:00:00', 'db', '0,1,2,3,4,5,6,7,8|0,1,2,3,4,5,6,7,8|0-Todas,1-Dinheiro,2-Voucher,3-Voucher avulso,4-Cartão,5-Wappa,6-Transbordo,7-Enviar boleto,8-Boleto eletrônico|'),
    ('DIVERSOS', 'FRMCRFI2-select a ser utilizada (portal)', '2024-01-01T00:00:00', 'db', '3')
GO

-- Rappi Pay (FRMCRFI8): its contract (with the CNPJ that FRMCLDI1 requires and FRMCRFI5 lists), the QRU type of its
-- rides, the first date it imports, the profile of a purchase and of a campaign (by position 1, 2), the word a pasted
-- purchase ends with and the heading of its CSV file (the columns the screen reads, in order).
INSERT TB_CLD (CldContrato, CldEmpresa, CldNome, CldSituacao, CldPessoa, CldCpfCnpj) VALUES (96061, 1, 'Rappi Pay', 1, 2, 96061000000170)
GO
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'FRMCRFI8-contrato', '2024-01-01T00:00:00', 'db', '96061'),
    ('DIVERSOS', 'FRMCRFI8-tipo de QRU', '2024-01-01T00:00:00', 'db', '8'),
    ('DIVERSOS', 'FRMCRFI8-importar corridas a partir de dd/mm/aaaa', '2024-01-01T00:00:00', 'db', '01/01/2024'),
    ('DIVERSOS', 'FRMCRFI8-perfil corridas/campanhas', '2024-01-01T00:00:00', 'db', '0,1,1'),
    ('DIVERSOS', 'FRMCRFI8-palavras válidas para compras', '2024-01-01T00:00:00', 'db', 'Reembolso'),
    ('DIVERSOS', 'FRMCRFI8-cabeçalho corridas no arquivo csv', '2024-01-01T00:00:00', 'db', 'id_loja,nome_loja,id,tipo,estado,data,moeda,detalhe,origem,total,pagador')
GO

-- RD receipt by e-mail (FRMDPTI1): template 1, the rides with date, time, QRU, prefix, value, discount, fee, company.
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'FRMDPTI1-modelo email/recibo', '2024-01-01T00:00:00', 'db', '1')
GO
