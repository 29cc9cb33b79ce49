-- SolnoLor: the central JalviRen database, reached by the program as JalviRen.dbo.X.
-- Plain T-SQL for SQL Server, batches separated by GO; run inside the database named JalviRen.
-- Its TB_OCR holds settings shared by every company database (banks, menu names). No licence
-- row (DIVERSOS + a database's name) and no version row is written here.

CREATE TABLE dbo.TB_OCR (
    OcrTabela     varchar(64) NOT NULL,
    OcrChave      varchar(256) NOT NULL,
    OcrDataHora   datetime NOT NULL,
    OcrUsuario    varchar(50) NULL,
    OcrOcorrencia varchar(max) NULL
)
GO

-- Formatted CPF/CNPJ: person 1 gives ###.###.###-##, 2 gives ##.###.###/####-##, any other the
-- plain number; no number gives ''.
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

-- Amount received short of the amount due; NULL when nothing was received or nothing is missing.
CREATE FUNCTION dbo.fValorMenor(@VrDebito numeric(12,2), @VrPagamento numeric(12,2))
RETURNS numeric(12,2)
AS
BEGIN
    IF @VrPagamento < @VrDebito
        RETURN @VrDebito - @VrPagamento
    RETURN NULL
END
GO

-- Age in whole years on @Data of someone born on @Nascimento.
CREATE FUNCTION dbo.fIdade(@Nascimento date, @Data date)
RETURNS int
AS
BEGIN
    DECLARE @Idade int
    SET @Idade = datediff(year, @Nascimento, @Data)
    IF month(@Data) * 100 + day(@Data) < month(@Nascimento) * 100 + day(@Nascimento)
        SET @Idade = @Idade - 1
    RETURN @Idade
END
GO

-- Banks: 'NNN|DV|Nome|aceita TED para poupança (S/N)'. The program skips the first row read,
-- which is this list's heading (key BANCOS|000).
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'BANCOS|000', '2024-01-01T00:00:00', 'db', 'Nº|DV|Banco|TED poupança'),
    ('DIVERSOS', 'BANCOS|001', '2024-01-01T00:00:00', 'db', '001|9|Banco do Brasil|S'),
    ('DIVERSOS', 'BANCOS|033', '2024-01-01T00:00:00', 'db', '033|7|Santander|S'),
    ('DIVERSOS', 'BANCOS|104', '2024-01-01T00:00:00', 'db', '104|0|Caixa Econômica Federal|S'),
    ('DIVERSOS', 'BANCOS|237', '2024-01-01T00:00:00', 'db', '237|2|Bradesco|S'),
    ('DIVERSOS', 'BANCOS|341', '2024-01-01T00:00:00', 'db', '341|7|Itaú|S')
GO

-- Menu names and support text (MDIPrincipal.4.2 reads them here, MDIPrincipal.4 in the company database).
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'aTsmCodigoNome', '2024-01-01T00:00:00', 'db', 'T01-Cadastros|T02-RDs|T03-Clientes|T04-QRUs|T05-Motoristas|T06-Faturamento|T07-Financeiro|T08-Diversos|T09-Contabilidade|T10-Compras|T11-Usuários|T12-Suporte'),
    ('DIVERSOS', 'Suporte Técnico', '2024-01-01T00:00:00', 'db', 'Suporte técnico: suporte@cooperativa.example')
GO
