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

-- Bank-slip returns (FRMDBTB1): the occurrences that settle a title (06 paid, 08 paid at the notary's), the other
-- ones it records (02 registered, 03 refused, protest 19/20/23/34/48/80) and the due date changed at the bank (14).
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('DIVERSOS', 'Cobrança Retorno Ocorrências recebimento', '2024-01-01T00:00:00', 'db', '06,08'),
    ('DIVERSOS', 'Cobrança Retorno Ocorrências outros', '2024-01-01T00:00:00', 'db', '02,03,19,20,23,34,48,80'),
    ('DIVERSOS', 'Cobrança Retorno Ocorrências vencimento alterado no banco', '2024-01-01T00:00:00', 'db', '14')
GO

-- Drivers' bank slips, 3 a page (FRMDBTC1): the page's heading, one slip, and the e-mail that carries them. {0} is a
-- line break; [..] are the fields the screen fills ([BancoDv] is the bank and its digit, 341-7); the e-mail ends in
-- </table></body></html>, where it adds its link. The bar code is drawn with the hosting's 00.gif, 01.gif, 10.gif and
-- 11.gif ([ImgSrc]).
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('HTML', 'Boleto 3 por página v001/header', '2024-01-01T00:00:00', 'db', '<!DOCTYPE html>{0}<html lang="pt-BR">{0}<head>{0}<meta charset="utf-8" />{0}<title>Boletos</title>{0}<style>{0}body {font-family: Arial; font-size: 9pt;}{0}table {width: 680px; border-collapse: collapse; margin-bottom: 24px;}{0}td {border: 1px solid black; padding: 2px 4px; vertical-align: top;}{0}div.img {float: left;}{0}div.img img {display: block; height: 50px;}{0}footer {page-break-after: always;}{0}</style>{0}</head>{0}<body>{0}'),
    ('HTML', 'Boleto 3 por página v001/body', '2024-01-01T00:00:00', 'db', '<table>{0}<tr><td colspan="2"><b>[BancoDv]</b></td><td colspan="4"><b>[LinhaDigitavel]</b></td></tr>{0}<tr><td colspan="4">Local de pagamento<br />Pag&aacute;vel em qualquer banco at&eacute; o vencimento</td><td colspan="2">Vencimento<br /><b>[DataVcto]</b></td></tr>{0}<tr><td colspan="4">Benefici&aacute;rio<br />[NomeCedente]</td><td colspan="2">Ag&ecirc;ncia/c&oacute;digo do benefici&aacute;rio<br />[CodCedente]</td></tr>{0}<tr><td>Data do documento<br />[DataDoc]</td><td>N&ordm; do documento<br />[NumeroDoc]</td><td>Esp&eacute;cie doc.<br />[EspecieDoc]</td><td>Carteira<br />[Carteira]</td><td>Nosso n&uacute;mero<br />[NossoNumero]</td><td>Valor do documento<br /><b>[NomeMoeda] [Valor]</b></td></tr>{0}<tr><td colspan="6">Instru&ccedil;&otilde;es<br />[Instrucoes][Descricao]</td></tr>{0}<tr><td colspan="6">Pagador<br />[Nome] - [CpfCnpj]<br />[Endereco] - [Bairro] - [Cidade] - [Estado] - [Cep]</td></tr>{0}<tr><td colspan="6">[CodigoBarrasImpressao]</td></tr>{0}</table>{0}'),
    ('HTML', 'Boleto 3 por página v001/e-mail', '2024-01-01T00:00:00', 'db', '<!DOCTYPE html>{0}<html lang="pt-BR">{0}<head><meta charset="utf-8" /></head>{0}<body>{0}<p><img src="[UrlLogo]" width="[ImgWidth]" /></p>{0}<p>[Nome] - prefixo [Prefixo] - placa [Placa]<br />[Endereco] - [Bairro] - [Cidade] - [Estado] - [Cep]</p>{0}<table>{0}<tr><td colspan=3>&nbsp;</td><td align="center"><b>Vencimento</b></td><td align="center"><b>N&uacute;mero</b></td><td align="center"><b>Valor</b></td></tr>{0}[Boletos]<tr><td colspan=6>[Obs]</td></tr>{0}</table></body></html>')
GO

-- Clients' invoice slips, 1 a page (FRMFTRC1): the page's heading and one slip, the payer's receipt (logo, banner,
-- statement) above the bank's part. [L] is a line break; [..] are the fields the screen fills; [ImgSrc], the hosting,
-- is the base of the logo ([Logo], e001.png) and of the bar code's images; [CodigoBarrasClass] marks the bar code drawn
-- with the CIAITFT font instead.
INSERT TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) VALUES
    ('HTML', 'Boleto 1 por página v001/header', '2024-01-01T00:00:00', 'db', '<!DOCTYPE html>[L]<html lang="pt-BR">[L]<head>[L]<meta charset="utf-8" />[L]<base href="[ImgSrc]" />[L]<title>[Titulo]</title>[L]<style>[L]body {font-family: Arial; font-size: 9pt;}[L]table {width: 680px; border-collapse: collapse; margin-bottom: 24px;}[L]td {border: 1px solid black; padding: 2px 4px; vertical-align: top;}[L]div.img {float: left;}[L]div.img img {display: block; height: 50px;}[L].CodigoBarra {font-family: CIAITFT; font-size: 36pt;}[L]footer {page-break-after: always;}[L]</style>[L]</head>[L]<body>[L]'),
    ('HTML', 'Boleto 1 por página v001/body', '2024-01-01T00:00:00', 'db', '[Banner]<table>[L]<tr><td colspan="2"><img src="[Logo]" height="40" /></td><td colspan="4">Recibo do pagador<br /><b>[Documento] [NumeroDoc]</b></td></tr>[L]<tr><td colspan="4">Benefici&aacute;rio<br />[NomeCedente]</td><td colspan="2">Vencimento<br /><b>[DataVcto]</b></td></tr>[L]<tr><td colspan="4">Pagador<br />[Nome] - [CpfCnpj]</td><td colspan="2">Valor do documento<br /><b>[NomeMoeda] [Valor]</b></td></tr>[L]<tr><td colspan="6">Demonstrativo[Descricao]</td></tr>[L]</table>[L]<table>[L]<tr><td colspan="2"><b>[BancoDv]</b></td><td colspan="4"><b>[LinhaDigitavel]</b></td></tr>[L]<tr><td colspan="4">Local de pagamento<br />Pag&aacute;vel em qualquer banco at&eacute; o vencimento</td><td colspan="2">Vencimento<br /><b>[DataVcto]</b></td></tr>[L]<tr><td colspan="4">Benefici&aacute;rio<br />[NomeCedente]</td><td colspan="2">Ag&ecirc;ncia/c&oacute;digo do benefici&aacute;rio<br />[CodCedente]</td></tr>[L]<tr><td>Data do documento<br />[DataDoc]</td><td>N&ordm; do documento<br />[NumeroDoc]</td><td>Esp&eacute;cie doc.<br />[EspecieDoc]</td><td>Carteira<br />[Carteira]</td><td>Nosso n&uacute;mero<br />[NossoNumero]</td><td>Valor do documento<br /><b>[NomeMoeda] [Valor]</b></td></tr>[L]<tr><td colspan="6">Instru&ccedil;&otilde;es<br />[Instrucoes]</td></tr>[L]<tr><td colspan="6">Pagador<br />[Nome] - [CpfCnpj]<br />[Endereco] - [Bairro] - [Cidade] - [Estado] - [Cep]</td></tr>[L]<tr><td [CodigoBarrasClass]colspan="6">[CodigoBarrasImpressao]</td></tr>[L]</table>[L]')
GO
