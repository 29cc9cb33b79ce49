' Maps one TB_CLD row to a CLD object and back. LerRegistro selects a row through the positional
' column list aCldCamposSql and fills both the stored properties and several display values
' derived from them. FInsert and FUpdate each run a T-SQL batch that starts with the variable
' block built by FInsertUpdate and return a one-column status text that is empty on success.
' FUpdate needs two instances, the one read before editing and the edited one; it uses the earlier
' CldDtHrAlt as a concurrency check and logs every changed field in TB_OCR. ProximoVencimento
' loads a contract and derives its next due date from TipoDePrazo, DiasDePrazo and ObsVencimento.
Imports System.Data.SqlClient

Public Class CLD
    ''' <summary>
    ''' Template for every read: {0} receives a complete condition, normally wWhereContrato or
    ''' wWhereTransbordo already formatted. When several rows match, top 1 with this ordering keeps
    ''' the one with the lowest CldSituacao, and among those the lowest CldContrato.
    ''' </summary>
    Public Shared SelectCld As String = "select top 1 * from TB_CLD where {0} order by CldSituacao, CldContrato"
    ''' <summary>
    ''' Condition for one contract number, inserted as a bare number without quotes, e.g. 1234 gives
    ''' CldContrato=1234.
    ''' </summary>
    Public Shared wWhereContrato As String = "CldContrato={0}"
    ''' <summary>
    ''' Matches a row by transfer code or transfer id. {0} must already be a quoted SQL string. It
    ''' matches a row with a non-empty CldDsTransbordo when it equals either that code or the
    ''' contract number followed by B; for contract 123, str(...,6,0) gives a six-character padded
    ''' text, ltrim drops the padding and the result is '123B'. {1} is compared only with rows whose
    ''' CldIdTransbordo is not 0, so an id of 0 can never match through that branch.
    ''' </summary>
    Public Shared wWhereTransbordo As String = "(CldDsTransbordo<>'' and {0} in (CldDsTransbordo, ltrim(str(CldContrato,6,0))+'B')) or (CldIDTransbordo<>0 and CldIdTransbordo={1})"
    ''' <summary>
    ''' Ordered "column,code" pairs handed to FCamposDr. LerRegistro reads them by position, 0 to
    ''' 106, so each index used there must keep naming the column of the property it fills, and
    ''' inserting an entry anywhere but the end shifts every later index. The list drives reading
    ''' only. The column lists of the insert and update statements are written out separately and
    ''' must be kept in step by hand.
    ''' </summary>
    Public Shared aCldCamposSql() As String = {"CldEmpresa,I", "CldContrato,I", "CldNome,T", "CldNomeFantasia,T", "CldEndereco,T", "CldNumero,I", "CldCompl,T", "CldBairro,T", "CldCidade,T", "CldEstado,T",
            "CldCep,T", "CldContato,T", "CldTelefone,T", "CldEmail,T", "CldPessoa,I", "CldCpfCnpj,I", "CldRgInscr,T", "CldCcm,T", "CldAdesao,D", "CldRescisao,D",
            "CldRepresentante,I", "CldCobranca,I", "CldCcTitulo,T", "CldCcMascara,T", "CldMatricTitulo,T", "CldMatricTipo,T", "CldMatricTamanho,I", "CldMatricMascara,T", "CldMatricDV,I", "CldModeloFat,I",
            "CldValorMax,V", "CldDiaVct1,I", "CldDiaVct2,I", "CldTipNaoPerm,T", "CldPcAdm,V", "CldPcDesc,V", "CldPcCom,V", "CldIdadeVeiculos,I", "CldQrl,I", "CldFinalizacao,I",
            "CldSituacao,I", "CldObs,T", "CldDtHrAlt,DM", "CldUsuarioAlt,T", "CldGrupo,I", "CldConveniada,B", "CldPcDescVcto,V", "CldUltimoBoleto,I", "CldTipoEnvio,I", "CldRecibo,B",
            "CldObsBoleto,T", "CldTributos,I", "CldContratoFaturar,I", "CldPcConveniadas,V", "CldPcMulta,V", "CldPcMora,V", "CldTarifaEnvio,V", "CldContaCredito,I", "CldTarifaBoleto,V", "CldVrDesconto,V",
            "CldTextoNf,T", "CldPlanilha,B", "CldPrevia,B", "CldEmailFaturamento,T", "CldFechamento,I", "CldDiaDeCorte,I", "CldDiasDePrazo,I", "CldTipoDePrazo,I", "CldObsVencimento,T", "CldObsDados,T",
            "CldIdTransbordo,I", "CldIdContrato,I", "CldTaxaCartao,V", "CldCcObrigatorio,B", "CldOrdenacao,I", "CldVoucher,I", "CldMatricula,I", "CldExtra1Obrigatorio,B", "CldExtra2Obrigatorio,B", "CldExtra1Titulo,T",
            "CldExtra2Titulo,T", "CldAliqCofins,V", "CldPagarMotoristas,B", "CldVrCorrida,V", "CldPcCorrida,V", "CldDiasDeCorte,T", "CldDsTransbordo,T", "CldGrupoFaturamento,I", "CldVoucherFisico,B", "CldNomeFantasiaTransbordo,T",
            "CldPerfil,I", "CldRegistrarNaConta,I", "CldTipoPix,I", "CldChavePix,T", "CldUsarPix,B", "CldBanco,I", "CldAgencia,I", "CldAgenciaDv,T", "CldTipoConta,I", "CldConta,I",
            "CldContaDv,T", "CldPessoaTitular,I", "CldCpfCnpjTitular,I", "CldNomeTitular,T", "CldCpfCnnpj,T", "CldCpfCnnpjTitular,T", "CldFaturaWeb,B"}

    'Conta
    Public Property Empresa As Short
    ''' <summary>
    ''' Key for the read by contract, the existence check in FInsert and the row lookup in FUpdate,
    ''' which also pads it to nine digits for the TB_OCR key.
    ''' </summary>
    Public Property Contrato As Integer
    Public Property Nome As String
    Public Property NomeFantasia As String
    Public Property Endereco As String
    Public Property Numero As Integer
    Public Property Compl As String
    ''' <summary>
    ''' Display value built by LerRegistro from Endereco, Numero and Compl. It is not a column, so
    ''' FInsertUpdate never writes it and FUpdate never compares it.
    ''' </summary>
    Public Property EnderecoNumeroCompl As String
    Public Property Bairro As String
    Public Property Cidade As String
    Public Property Estado As String
    Public Property Cep As String
    Public Property Contato As String
    Public Property Telefone As String
    Public Property Email As String
    Public Property Pessoa As Short
    ''' <summary>
    ''' Label, mask and inscription display values below are filled only by LerRegistro from Pessoa,
    ''' CpfCnpj and RgInscr, and none of them is saved.
    ''' </summary>
    Public Property CpfCnpjLbl As String
    Public Property CpfCnpj As Long
    Public Property CpfCnpjMask As String
    Public Property RgInscr As String
    Public Property RgInscrLbl As String
    Public Property RgInscrMask As String
    Public Property Ccm As String
    Public Property Adesao As Date
    Public Property Rescisao As Date
    Public Property Representante As Integer
    Public Property Cobranca As Integer

    'Faturamento
    Public Property CcTitulo As String
    Public Property CcMascara As String
    Public Property MatricTitulo As String
    Public Property MatricTipo As String
    Public Property MatricTamanho As Short
    Public Property MatricMascara As String
    Public Property MatricDV As Short
    Public Property ModeloFat As Short
    Public Property ValorMax As Decimal
    Public Property DiaVct1 As Short
    Public Property DiaVct2 As Short
    Public Property TipNaoPerm As String
    Public Property PcAdm As Decimal
    Public Property PcDesc As Decimal
    Public Property PcCom As Decimal
    Public Property IdadeVeiculos As Short
    Public Property Qrl As Integer
    Public Property Finalizacao As Short

    Public Property Situacao As Short
    Public Property Obs As String
    ''' <summary>
    ''' Change stamp read from CldDtHrAlt. FUpdate compares the pre-edit instance's copy with the
    ''' row to detect a save made in between. The batches always stamp the row with the server's
    ''' SysDateTime(), so this property is never written from the object and stays stale after a
    ''' save.
    ''' </summary>
    Public Property DtHrAlt As Date
    Public Property UsuarioAlt As String
    Public Property Grupo As Integer
    Public Property Conveniada As Short
    Public Property PcDescVcto As Decimal
    Public Property UltimoBoleto As Long
    Public Property TipoEnvio As String
    Public Property Recibo As Boolean
    Public Property ObsBoleto As String
    Public Property Tributos As Short
    Public Property ContratoFaturar As Integer
    Public Property PcConveniadas As Decimal
    Public Property PcMulta As Decimal
    Public Property PcMora As Decimal
    Public Property TarifaEnvio As Decimal
    Public Property ContaCredito As Integer
    Public Property TarifaBoleto As Decimal
    Public Property VrDesconto As Decimal
    Public Property TextoNf As String
    Public Property Planilha As Boolean
    Public Property Previa As Boolean
    Public Property EmailFaturamento As String
    Public Property Fechamento As Short
    Public Property DiaDeCorte As Short
    ''' <summary>
    ''' Number of days, or a day of the month, depending on TipoDePrazo; ProximoVencimento's
    ''' business-day rule decrements it on its own local copy.
    ''' </summary>
    Public Property DiasDePrazo As Short
    Public Property TipoDePrazo As Short
    ''' <summary>
    ''' Besides free text, ProximoVencimento reads this as a weekday name or as a comma-separated
    ''' list of days of the month when TipoDePrazo is 5.
    ''' </summary>
    Public Property ObsVencimento As String
    Public Property ObsDados As String
    ''' <summary>
    ''' Together with DsTransbordo, matched by wWhereTransbordo; a value of 0 keeps the row out of
    ''' id matching.
    ''' </summary>
    Public Property IdTransbordo As Integer
    Public Property IdContrato As Integer
    Public Property TaxaCartao As Decimal
    Public Property CcObrigatorio As Boolean
    Public Property Ordenacao As Integer
    Public Property Voucher As Integer
    Public Property Matricula As Integer
    Public Property Extra1Obrigatorio As Boolean
    Public Property Extra2Obrigatorio As Boolean
    Public Property Extra1Titulo As String
    Public Property Extra2Titulo As String
    Public Property AliqCofins As Decimal
    Public Property PagarMotoristas As Boolean
    Public Property VrCorrida As Decimal
    Public Property PcCorrida As Decimal
    Public Property DiasDeCorte As String
    Public Property DsTransbordo As String
    Public Property GrupoFaturamento As Byte
    Public Property VoucherFisico As Boolean
    Public Property NomeFantasiaTransbordo As String
    Public Property Perfil As Integer
    Public Property RegistrarNaConta As Integer
    Public Property TipoPix As Byte
    Public Property ChavePix As String
    Public Property UsarPix As Boolean
    Public Property Banco As Integer
    ''' <summary>
    ''' Set by LerRegistro from Banco, not stored; -1 when Banco's text is not found in
    ''' lBancoNumero.
    ''' </summary>
    Public Property IBanco As Integer
    Public Property Agencia As Integer
    Public Property AgenciaDv As String
    ''' <summary>
    ''' AgenciaEdv, ContaEdv and the titular literal and mask below are display values derived in
    ''' LerRegistro and are never saved.
    ''' </summary>
    Public Property AgenciaEdv As String
    Public Property TipoConta As Integer
    Public Property TipoContaLiteral As String
    Public Property Conta As Long
    Public Property ContaDv As String
    Public Property ContaEdv As String
    Public Property PessoaTitular As String
    Public Property CpfCnpjTitular As Long
    Public Property CpfCnpjTitularLiteral As String
    Public Property CpfCnpjTitularMask As String
    Public Property NomeTitular As String
    ''' <summary>
    ''' CpfCnnpj and CpfCnnpjTitular are read from the columns at positions 104 and 105 of
    ''' aCldCamposSql. FInsertUpdate does not send them and FUpdate does not compare them.
    ''' </summary>
    Public Property CpfCnnpj As String
    Public Property CpfCnnpjTitular As String
    Public Property FaturaWeb As Boolean

    ' Apoio
    Public Property StatusLeitura As Integer
    ''' <summary>
    ''' Empty instance for a new record, with no database access. Every property keeps its type
    ''' default until the caller fills it.
    ''' </summary>
    Public Sub New()
        StatusLeitura = 0
    End Sub

    ''' <summary>
    ''' Loads the row for one contract. A missing contract leaves every property at its default with
    ''' StatusLeitura 0, so callers must check StatusLeitura.
    ''' </summary>
    Public Sub New(ByVal wContrato As Integer)
        LerRegistro(Me, String.Format(wWhereContrato, wContrato))
    End Sub

    ''' <summary>
    ''' Loads the first row matching wWhereTransbordo. The code is formatted by FSqlStr as the
    ''' quoted {0} operand and the id by FSqlNumeric as {1}.
    ''' </summary>
    Public Sub New(ByVal wDsTransbordo As String, ByVal wIdTransbordo As Integer)
        LerRegistro(Me, String.Format(wWhereTransbordo, FSqlStr(wDsTransbordo, False, ""), FSqlNumeric(wIdTransbordo, "", False)))
    End Sub

    ''' <summary>
    ''' Fills CLD from the first row matching wWhere, which must be a complete SQL condition. It
    ''' needs JalviRenSql.Connection to be usable for a reader. If no row matches, only StatusLeitura
    ''' changes, so a reused instance keeps its earlier field values.
    ''' </summary>
    Public Shared Sub LerRegistro(ByRef CLD As CLD, ByVal wWhere As String)
        ' Reset first, so a row not found, or an exception from the query or an assignment below,
        ' leaves 0 rather than the status of an earlier read.
        CLD.StatusLeitura = 0
        ' The condition is pasted into SelectCld as text. The Using blocks dispose the command and
        ' the reader but do not close the shared connection, which ExecuteReader needs already
        ' open.
        Using CldCmd As New SqlClient.SqlCommand(String.Format(SelectCld, wWhere), JalviRenSql.Connection)
            Using CldDr As SqlClient.SqlDataReader = CldCmd.ExecuteReader
                ' Read is called once, so only the row picked by SelectCld's ordering is used. No
                ' match skips every assignment and leaves StatusLeitura at 0.
                If CldDr.Read Then
                    ' The index selects both the column name and its code from aCldCamposSql; each
                    ' line here must stay aligned with that list when entries are added or moved.
                    CLD.Empresa = FCamposDr(CldDr, aCldCamposSql(0))
                    CLD.Contrato = FCamposDr(CldDr, aCldCamposSql(1))
                    CLD.Nome = FCamposDr(CldDr, aCldCamposSql(2))
                    CLD.NomeFantasia = FCamposDr(CldDr, aCldCamposSql(3))
                    CLD.Endereco = FCamposDr(CldDr, aCldCamposSql(4))
                    CLD.Numero = FCamposDr(CldDr, aCldCamposSql(5))
                    CLD.Compl = FCamposDr(CldDr, aCldCamposSql(6))
                    CLD.Bairro = FCamposDr(CldDr, aCldCamposSql(7))
                    CLD.Cidade = FCamposDr(CldDr, aCldCamposSql(8))
                    CLD.Estado = FCamposDr(CldDr, aCldCamposSql(9))
                    CLD.Cep = FCamposDr(CldDr, aCldCamposSql(10))
                    CLD.Contato = FCamposDr(CldDr, aCldCamposSql(11))
                    CLD.Telefone = FCamposDr(CldDr, aCldCamposSql(12))
                    CLD.Email = FCamposDr(CldDr, aCldCamposSql(13))
                    CLD.Pessoa = FCamposDr(CldDr, aCldCamposSql(14))
                    CLD.CpfCnpj = FCamposDr(CldDr, aCldCamposSql(15))
                    CLD.RgInscr = FCamposDr(CldDr, aCldCamposSql(16))
                    CLD.Ccm = FCamposDr(CldDr, aCldCamposSql(17))
                    CLD.Adesao = FCamposDr(CldDr, aCldCamposSql(18))
                    CLD.Rescisao = FCamposDr(CldDr, aCldCamposSql(19))
                    CLD.Representante = FCamposDr(CldDr, aCldCamposSql(20))
                    CLD.Cobranca = FCamposDr(CldDr, aCldCamposSql(21))
                    CLD.CcTitulo = FCamposDr(CldDr, aCldCamposSql(22))
                    CLD.CcMascara = FCamposDr(CldDr, aCldCamposSql(23))
                    CLD.MatricTitulo = FCamposDr(CldDr, aCldCamposSql(24))
                    CLD.MatricTipo = FCamposDr(CldDr, aCldCamposSql(25))
                    CLD.MatricTamanho = FCamposDr(CldDr, aCldCamposSql(26))
                    CLD.MatricMascara = FCamposDr(CldDr, aCldCamposSql(27))
                    CLD.MatricDV = FCamposDr(CldDr, aCldCamposSql(28))
                    CLD.ModeloFat = FCamposDr(CldDr, aCldCamposSql(29))
                    CLD.ValorMax = FCamposDr(CldDr, aCldCamposSql(30))
                    CLD.DiaVct1 = FCamposDr(CldDr, aCldCamposSql(31))
                    CLD.DiaVct2 = FCamposDr(CldDr, aCldCamposSql(32))
                    CLD.TipNaoPerm = FCamposDr(CldDr, aCldCamposSql(33))
                    CLD.PcAdm = FCamposDr(CldDr, aCldCamposSql(34))
                    CLD.PcDesc = FCamposDr(CldDr, aCldCamposSql(35))
                    CLD.PcCom = FCamposDr(CldDr, aCldCamposSql(36))
                    CLD.IdadeVeiculos = FCamposDr(CldDr, aCldCamposSql(37))
                    CLD.Qrl = FCamposDr(CldDr, aCldCamposSql(38))
                    CLD.Finalizacao = FCamposDr(CldDr, aCldCamposSql(39))
                    CLD.Situacao = FCamposDr(CldDr, aCldCamposSql(40))
                    CLD.Obs = FCamposDr(CldDr, aCldCamposSql(41))
                    CLD.DtHrAlt = FCamposDr(CldDr, aCldCamposSql(42))
                    CLD.UsuarioAlt = FCamposDr(CldDr, aCldCamposSql(43))
                    CLD.Grupo = FCamposDr(CldDr, aCldCamposSql(44))
                    ' The column (tinyint) and the property hold 1 for true and 2 for false.
                    ' FUpdate and the insert use this 1/2 value.
                    CLD.Conveniada = If(FCamposDr(CldDr, aCldCamposSql(45)), 1, 2)
                    CLD.PcDescVcto = FCamposDr(CldDr, aCldCamposSql(46))
                    CLD.UltimoBoleto = FCamposDr(CldDr, aCldCamposSql(47))
                    CLD.TipoEnvio = FCamposDr(CldDr, aCldCamposSql(48))
                    CLD.Recibo = FCamposDr(CldDr, aCldCamposSql(49))
                    CLD.ObsBoleto = FCamposDr(CldDr, aCldCamposSql(50))
                    CLD.Tributos = FCamposDr(CldDr, aCldCamposSql(51))
                    CLD.ContratoFaturar = FCamposDr(CldDr, aCldCamposSql(52))
                    CLD.PcConveniadas = FCamposDr(CldDr, aCldCamposSql(53))
                    CLD.PcMulta = FCamposDr(CldDr, aCldCamposSql(54))
                    CLD.PcMora = FCamposDr(CldDr, aCldCamposSql(55))
                    CLD.TarifaEnvio = FCamposDr(CldDr, aCldCamposSql(56))
                    CLD.ContaCredito = FCamposDr(CldDr, aCldCamposSql(57))
                    CLD.TarifaBoleto = FCamposDr(CldDr, aCldCamposSql(58))
                    CLD.VrDesconto = FCamposDr(CldDr, aCldCamposSql(59))
                    CLD.TextoNf = FCamposDr(CldDr, aCldCamposSql(60))
                    CLD.Planilha = FCamposDr(CldDr, aCldCamposSql(61))
                    CLD.Previa = FCamposDr(CldDr, aCldCamposSql(62))
                    CLD.EmailFaturamento = FCamposDr(CldDr, aCldCamposSql(63))
                    CLD.Fechamento = FCamposDr(CldDr, aCldCamposSql(64))
                    CLD.DiaDeCorte = FCamposDr(CldDr, aCldCamposSql(65))
                    CLD.DiasDePrazo = FCamposDr(CldDr, aCldCamposSql(66))
                    CLD.TipoDePrazo = FCamposDr(CldDr, aCldCamposSql(67))
                    CLD.ObsVencimento = FCamposDr(CldDr, aCldCamposSql(68))
                    CLD.ObsDados = FCamposDr(CldDr, aCldCamposSql(69))
                    CLD.IdTransbordo = FCamposDr(CldDr, aCldCamposSql(70))
                    CLD.IdContrato = FCamposDr(CldDr, aCldCamposSql(71))
                    CLD.TaxaCartao = FCamposDr(CldDr, aCldCamposSql(72))
                    CLD.CcObrigatorio = FCamposDr(CldDr, aCldCamposSql(73))
                    CLD.Ordenacao = FCamposDr(CldDr, aCldCamposSql(74))
                    CLD.Voucher = FCamposDr(CldDr, aCldCamposSql(75))
                    CLD.Matricula = FCamposDr(CldDr, aCldCamposSql(76))
                    CLD.Extra1Obrigatorio = FCamposDr(CldDr, aCldCamposSql(77))
                    CLD.Extra2Obrigatorio = FCamposDr(CldDr, aCldCamposSql(78))
                    CLD.Extra1Titulo = FCamposDr(CldDr, aCldCamposSql(79))
                    CLD.Extra2Titulo = FCamposDr(CldDr, aCldCamposSql(80))
                    CLD.AliqCofins = FCamposDr(CldDr, aCldCamposSql(81))
                    CLD.PagarMotoristas = FCamposDr(CldDr, aCldCamposSql(82))
                    CLD.VrCorrida = FCamposDr(CldDr, aCldCamposSql(83))
                    CLD.PcCorrida = FCamposDr(CldDr, aCldCamposSql(84))
                    CLD.DiasDeCorte = FCamposDr(CldDr, aCldCamposSql(85))
                    CLD.DsTransbordo = FCamposDr(CldDr, aCldCamposSql(86))
                    CLD.GrupoFaturamento = FCamposDr(CldDr, aCldCamposSql(87))
                    CLD.VoucherFisico = FCamposDr(CldDr, aCldCamposSql(88))
                    CLD.NomeFantasiaTransbordo = FCamposDr(CldDr, aCldCamposSql(89))
                    CLD.Perfil = FCamposDr(CldDr, aCldCamposSql(90))
                    CLD.RegistrarNaConta = FCamposDr(CldDr, aCldCamposSql(91))
                    CLD.TipoPix = FCamposDr(CldDr, aCldCamposSql(92))
                    CLD.ChavePix = FCamposDr(CldDr, aCldCamposSql(93))
                    CLD.UsarPix = FCamposDr(CldDr, aCldCamposSql(94))
                    CLD.Banco = FCamposDr(CldDr, aCldCamposSql(95))
                    CLD.Agencia = FCamposDr(CldDr, aCldCamposSql(96))
                    CLD.AgenciaDv = FCamposDr(CldDr, aCldCamposSql(97))
                    CLD.TipoConta = FCamposDr(CldDr, aCldCamposSql(98))
                    CLD.Conta = FCamposDr(CldDr, aCldCamposSql(99))
                    CLD.ContaDv = FCamposDr(CldDr, aCldCamposSql(100))
                    CLD.PessoaTitular = FCamposDr(CldDr, aCldCamposSql(101))
                    CLD.CpfCnpjTitular = FCamposDr(CldDr, aCldCamposSql(102))
                    CLD.NomeTitular = FCamposDr(CldDr, aCldCamposSql(103))
                    CLD.CpfCnnpj = FCamposDr(CldDr, aCldCamposSql(104))
                    CLD.CpfCnnpjTitular = FCamposDr(CldDr, aCldCamposSql(105))
                    CLD.FaturaWeb = FCamposDr(CldDr, aCldCamposSql(106))

                    ' Campos específicos
                    CLD.EnderecoNumeroCompl = CLD.Endereco & If(CLD.Numero = 0, "", ", " & Format((CLD.Numero), "###,###,##0")) & If(CLD.Compl = "", "", " - " & CLD.Compl)
                    ' Pessoa 1 selects the CPF/RG labels. Every other value, including 0 on an
                    ' unset record, selects the CNPJ/IE ones.
                    CLD.CpfCnpjLbl = If(CLD.Pessoa = 1, "CPF/RG", "CNPJ/IE")
                    ' FCpfCnpj and FRgInscr receive Pessoa together with the stored value; their
                    ' results are kept only for display.
                    CLD.CpfCnpjMask = FCpfCnpj(CLD.Pessoa, CLD.CpfCnpj)
                    CLD.RgInscrLbl = If(CLD.Pessoa = 1, "RG:", "IE:")
                    CLD.RgInscrMask = FRgInscr(CLD.Pessoa, CLD.RgInscr)
                    ' Banco is compared by its decimal text, e.g. 341 is looked up as "341".
                    CLD.IBanco = lBancoNumero.IndexOf(CLD.Banco.ToString)
                    ' An Agencia of 0 gives an empty text. Otherwise the number is followed by "-"
                    ' and the digit only when AgenciaDv is not empty: 1234 with "5" gives
                    ' "1234-5", and 1234 with "" gives "1234".
                    CLD.AgenciaEdv = If(CLD.Agencia = 0, "", CLD.Agencia & If(CLD.AgenciaDv = "", "", "-" & CLD.AgenciaDv))
                    ' Unlike the agency, the hyphen is always added when Conta is not 0: 98765
                    ' with ContaDv "7" gives "98765-7", and with an empty ContaDv it gives
                    ' "98765-".
                    CLD.ContaEdv = If(CLD.Conta = 0, "", String.Format("{0}-{1}", CLD.Conta, CLD.ContaDv))
                    ' A titular number of 0 blanks both titular texts whatever PessoaTitular
                    ' holds.
                    If CLD.CpfCnpjTitular = 0 Then
                        CLD.CpfCnpjTitularLiteral = ""
                        CLD.CpfCnpjTitularMask = ""
                    Else
                        ' PessoaTitular holds text that is compared with the numbers 1 and 2. 1
                        ' gives the CPF literal and an 11-digit layout, 2 gives the CNPJ literal
                        ' and a 14-digit layout, and any other value leaves both texts empty.
                        If CLD.PessoaTitular = 1 Then
                            CLD.CpfCnpjTitularLiteral = "CPF:"
                            CLD.CpfCnpjTitularMask = FFormat(CLD.CpfCnpjTitular, "###.###.###-##")
                        ElseIf CLD.PessoaTitular = 2 Then
                            CLD.CpfCnpjTitularLiteral = "CNPJ:"
                            CLD.CpfCnpjTitularMask = FFormat(CLD.CpfCnpjTitular, "##.###.###/####-##")
                        Else
                            CLD.CpfCnpjTitularLiteral = ""
                            CLD.CpfCnpjTitularMask = ""
                        End If
                    End If

                    ' Set only after every stored and derived property has been assigned. An
                    ' exception earlier in the block leaves a partly overwritten instance with
                    ' StatusLeitura 0.
                    CLD.StatusLeitura = 1
                End If
            End Using
        End Using
    End Sub

    ' inclusao
    Public Shared Function FInsertUpdate(ByRef cCLD As CLD) As String
        ' Builds only the opening of a batch: it sets the date format, opens a try block and a
        ' transaction, and declares one variable per saved column, leaving the try block and the
        ' transaction open. The text is never run alone. FInsert and FUpdate append the statements
        ' that use the variables, plus the commit, end try and catch that close the block.
        Dim wComando As String
        ' {0} is the line break, and {1} to {103} are the values in the order of the declarations,
        ' which differs from aCldCamposSql (TipoPix and ChavePix come right after TextoNf, for
        ' instance). A new column needs a declaration here, a value at the matching position
        ' below, and entries in both the insert and the update. @DtHrAlt comes from SysDateTime()
        ' on the server, so both writers stamp the row with server time, not with the object's
        ' DtHrAlt.
        wComando = "set dateformat ymd{0}" &
            "begin try{0}" &
            "    begin tran{0}" &
            "        declare @Empresa                tinyint        = {1}{0}" &
            "                @Contrato               int            = {2}{0}" &
            "                @Nome                   varchar(100)   = {3}{0}" &
            "                @NomeFantasia           varchar(60)    = {4}{0}" &
            "                @Endereco               varchar(100)   = {5}{0}" &
            "                @Numero                 int            = {6}{0}" &
            "                @Compl                  varchar(50)    = {7}{0}" &
            "                @Bairro                 varchar(50)    = {8}{0}" &
            "                @Cidade                 varchar(50)    = {9}{0}" &
            "                @Estado                 char(2)        = {10}{0}" &
            "                @Cep                    char(9)        = {11}{0}" &
            "                @Contato                varchar(100)   = {12}{0}" &
            "                @Telefone               varchar(100)   = {13}{0}" &
            "                @Email                  varchar(100)   = {14}{0}" &
            "                @Pessoa                 tinyint        = {15}{0}" &
            "                @CpfCnpj                bigint         = {16}{0}" &
            "                @RgInscr                varchar(25)    = {17}{0}" &
            "                @Ccm                    varchar(25)    = {18}{0}" &
            "                @Adesao                 date           = {19}{0}" &
            "                @Rescisao               date           = {20}{0}" &
            "                @Representante          int            = {21}{0}" &
            "                @Cobranca               int            = {22}{0}" &
            "                @CcTitulo               varchar(25)    = {23}{0}" &
            "                @CcMascara              varchar(25)    = {24}{0}" &
            "                @MatricTitulo           varchar(25)    = {25}{0}" &
            "                @MatricTipo             char(1)        = {26}{0}" &
            "                @MatricTamanho          tinyint        = {27}{0}" &
            "                @MatricMascara          varchar(25)    = {28}{0}" &
            "                @MatricDV               tinyint        = {29}{0}" &
            "                @ModeloFat              tinyint        = {30}{0}" &
            "                @ValorMax               numeric(11, 2) = {31}{0}" &
            "                @DiaVct1                tinyint        = {32}{0}" &
            "                @DiaVct2                tinyint        = {33}{0}" &
            "                @TipNaoPerm             varchar(5)     = {34}{0}" &
            "                @PcAdm                  numeric(4, 2)  = {35}{0}" &
            "                @PcDesc                 numeric(4, 2)  = {36}{0}" &
            "                @PcCom                  numeric(4, 2)  = {37}{0}" &
            "                @IdadeVeiculos          tinyint        = {38}{0}" &
            "                @Qrl                    int            = {39}{0}" &
            "                @Finalizacao            tinyint        = {40}{0}" &
            "                @Situacao               tinyint        = {41}{0}" &
            "                @Obs                    varchar(max)   = {42}{0}" &
            "                @UsuarioAlt             varchar(50)    = {43}{0}" &
            "                @Grupo                  int            = {44}{0}" &
            "                @Conveniada             tinyint        = {45}{0}" &
            "                @PcDescVcto             numeric(4, 2)  = {46}{0}" &
            "                @UltimoBoleto           bigint         = {47}{0}" &
            "                @TipoEnvio              tinyint        = {48}{0}" &
            "                @Recibo                 bit            = {49}{0}" &
            "                @ObsBoleto              varchar(100)   = {50}{0}" &
            "                @Tributos               tinyint        = {51}{0}" &
            "                @ContratoFaturar        int            = {52}{0}" &
            "                @PcConveniadas          numeric(5, 2)  = {53}{0}" &
            "                @PcMulta                numeric(5, 2)  = {54}{0}" &
            "                @PcMora                 numeric(5, 2)  = {55}{0}" &
            "                @TarifaEnvio            numeric(11, 2) = {56}{0}" &
            "                @ContaCredito           int            = {57}{0}" &
            "                @TarifaBoleto           numeric(11, 2) = {58}{0}" &
            "                @VrDesconto             numeric(11, 2) = {59}{0}" &
            "                @TextoNf                varchar(max)   = {60}{0}" &
            "                @TipoPix                tinyint        = {61}{0}" &
            "                @ChavePix               varchar(100)   = {62}{0}" &
            "                @Planilha               bit            = {63}{0}" &
            "                @Previa                 bit            = {64}{0}" &
            "                @EmailFaturamento       varchar(150)   = {65}{0}" &
            "                @Fechamento             tinyint        = {66}{0}" &
            "                @DiaDeCorte             tinyint        = {67}{0}" &
            "                @DiasDePrazo            tinyint        = {68}{0}" &
            "                @TipoDePrazo            tinyint        = {69}{0}" &
            "                @ObsVencimento          varchar(35)    = {70}{0}" &
            "                @ObsDados               varchar(40)    = {71}{0}" &
            "                @IdTransbordo           int            = {72}{0}" &
            "                @IdContrato             int            = {73}{0}" &
            "                @TaxaCartao             numeric(5,2)   = {74}{0}" &
            "                @CcObrigatorio          bit            = {75}{0}" &
            "                @Ordenacao              int            = {76}{0}" &
            "                @Voucher                int            = {77}{0}" &
            "                @Matricula              int            = {78}{0}" &
            "                @Extra1Obrigatorio      bit            = {79}{0}" &
            "                @Extra2Obrigatorio      bit            = {80}{0}" &
            "                @Extra1Titulo           varchar(25)    = {81}{0}" &
            "                @Extra2Titulo           varchar(25)    = {82}{0}" &
            "                @AliqCofins             numeric(5,2)   = {83}{0}" &
            "                @PagarMotoristas        bit            = {84}{0}" &
            "                @VrCorrida              numeric(5,2)   = {85}{0}" &
            "                @PcCorrida              numeric(5,2)   = {86}{0}" &
            "                @DiasDeCorte            varchar(15)    = {87}{0}" &
            "                @DsTransbordo           varchar(25)    = {88}{0}" &
            "                @GrupoFaturamento       tinyint        = {89}{0}" &
            "                @VoucherFisico          bit            = {90}{0}" &
            "                @NomeFantasiaTransbordo varchar(100)   = {91}{0}" &
            "                @Perfil                 int            = {92}{0}" &
            "                @UsarPix                bit            = {93}{0}" &
            "                @Banco                  smallint       = {94}{0}" &
            "                @Agencia                int            = {95}{0}" &
            "                @AgenciaDv              char(1)        = {96}{0}" &
            "                @TipoConta              char(1)        = {97}{0}" &
            "                @Conta                  bigint         = {98}{0}" &
            "                @ContaDv                varchar(5)     = {99}{0}" &
            "                @PessoaTitular          char(1)        = {100}{0}" &
            "                @CpfCnpjTitular         bigint         = {101}{0}" &
            "                @NomeTitular            varchar(60)    = {102}{0}" &
            "                @FaturaWeb              bit            = {103}{0}" &
            "                @DtHrAlt                datetime       = SysDateTime(){0}{0}"
        ' Each value is turned into SQL text by FSqlNumeric, FSqlStr, FSqlDtHr or FSqlBoolean
        ' according to its column type, and the line break is argument 0. The 103 values after it
        ' must match placeholders 1 to 103 one for one; a missing one makes String.Format throw,
        ' and an extra one is silently ignored. Derived display properties, DtHrAlt, CpfCnnpj and
        ' CpfCnnpjTitular are not passed, so they are never written.
        Return String.Format(wComando,
            vbCr & vbLf,
            FSqlNumeric(cCLD.Empresa), FSqlNumeric(cCLD.Contrato), FSqlStr(cCLD.Nome), FSqlStr(cCLD.NomeFantasia), FSqlStr(cCLD.Endereco), FSqlNumeric(cCLD.Numero), FSqlStr(cCLD.Compl), FSqlStr(cCLD.Bairro), FSqlStr(cCLD.Cidade), FSqlStr(cCLD.Estado),
            FSqlStr(cCLD.Cep), FSqlStr(cCLD.Contato), FSqlStr(cCLD.Telefone), FSqlStr(cCLD.Email), FSqlNumeric(cCLD.Pessoa), FSqlNumeric(cCLD.CpfCnpj), FSqlStr(cCLD.RgInscr), FSqlStr(cCLD.Ccm), FSqlDtHr(cCLD.Adesao), FSqlDtHr(cCLD.Rescisao),
            FSqlNumeric(cCLD.Representante), FSqlNumeric(cCLD.Cobranca), FSqlStr(cCLD.CcTitulo), FSqlStr(cCLD.CcMascara), FSqlStr(cCLD.MatricTitulo), FSqlStr(cCLD.MatricTipo), FSqlNumeric(cCLD.MatricTamanho), FSqlStr(cCLD.MatricMascara), FSqlNumeric(cCLD.MatricDV), FSqlNumeric(cCLD.ModeloFat),
            FSqlNumeric(cCLD.ValorMax), FSqlNumeric(cCLD.DiaVct1), FSqlNumeric(cCLD.DiaVct2), FSqlStr(cCLD.TipNaoPerm), FSqlNumeric(cCLD.PcAdm), FSqlNumeric(cCLD.PcDesc), FSqlNumeric(cCLD.PcCom), FSqlNumeric(cCLD.IdadeVeiculos), FSqlNumeric(cCLD.Qrl), FSqlNumeric(cCLD.Finalizacao),
            FSqlNumeric(cCLD.Situacao), FSqlStr(cCLD.Obs), FSqlStr(cCLD.UsuarioAlt), FSqlNumeric(cCLD.Grupo), FSqlNumeric(cCLD.Conveniada), FSqlNumeric(cCLD.PcDescVcto), FSqlNumeric(cCLD.UltimoBoleto), FSqlNumeric(cCLD.TipoEnvio), FSqlBoolean(cCLD.Recibo), FSqlStr(cCLD.ObsBoleto),
            FSqlNumeric(cCLD.Tributos), FSqlNumeric(cCLD.ContratoFaturar), FSqlNumeric(cCLD.PcConveniadas), FSqlNumeric(cCLD.PcMulta), FSqlNumeric(cCLD.PcMora), FSqlNumeric(cCLD.TarifaEnvio), FSqlNumeric(cCLD.ContaCredito), FSqlNumeric(cCLD.TarifaBoleto), FSqlNumeric(cCLD.VrDesconto), FSqlStr(cCLD.TextoNf),
            FSqlNumeric(cCLD.TipoPix), FSqlStr(cCLD.ChavePix), FSqlBoolean(cCLD.Planilha), FSqlBoolean(cCLD.Previa), FSqlStr(cCLD.EmailFaturamento), FSqlNumeric(cCLD.Fechamento), FSqlNumeric(cCLD.DiaDeCorte), FSqlNumeric(cCLD.DiasDePrazo), FSqlNumeric(cCLD.TipoDePrazo), FSqlStr(cCLD.ObsVencimento), FSqlStr(cCLD.ObsDados),
            FSqlNumeric(cCLD.IdTransbordo), FSqlNumeric(cCLD.IdContrato), FSqlNumeric(cCLD.TaxaCartao), FSqlBoolean(cCLD.CcObrigatorio), FSqlNumeric(cCLD.Ordenacao), FSqlNumeric(cCLD.Voucher), FSqlNumeric(cCLD.Matricula), FSqlBoolean(cCLD.Extra1Obrigatorio), FSqlBoolean(cCLD.Extra2Obrigatorio), FSqlStr(cCLD.Extra1Titulo),
            FSqlStr(cCLD.Extra2Titulo), FSqlNumeric(cCLD.AliqCofins), FSqlBoolean(cCLD.PagarMotoristas), FSqlNumeric(cCLD.VrCorrida), FSqlNumeric(cCLD.PcCorrida), FSqlStr(cCLD.DiasDeCorte), FSqlStr(cCLD.DsTransbordo), FSqlNumeric(cCLD.GrupoFaturamento), FSqlBoolean(cCLD.VoucherFisico), FSqlStr(cCLD.NomeFantasiaTransbordo),
            FSqlNumeric(cCLD.Perfil), FSqlBoolean(cCLD.UsarPix), FSqlNumeric(cCLD.Banco), FSqlNumeric(cCLD.Agencia), FSqlStr(cCLD.AgenciaDv), FSqlNumeric(cCLD.TipoConta), FSqlNumeric(cCLD.Conta), FSqlStr(cCLD.ContaDv), FSqlNumeric(cCLD.PessoaTitular), FSqlNumeric(cCLD.CpfCnpjTitular),
            FSqlStr(cCLD.NomeTitular), FSqlBoolean(cCLD.FaturaWeb))
    End Function

    ''' <summary>
    ''' Inserts cCLD as a new contract in one batch and returns its status text. It returns an empty
    ''' text on success, 'Contrato já cadastrado' when the contract number already exists, and the
    ''' inclusion failure message when the batch raised an error. The command runs directly on
    ''' JalviRenSql.Connection, which must already be open. The instance is not reloaded, so its
    ''' DtHrAlt does not reflect the server stamp afterwards.
    ''' </summary>
    Public Shared Function FInsert(ByRef cCLD As CLD) As String
        Dim wComando As String
        ' {1} receives FInsertUpdate's text, and everything after it closes the try block and
        ' transaction that text opened. The existence check runs inside the transaction; when the
        ' contract already exists, the transaction is committed with nothing changed and then the
        ' status is selected. The insert's column list and values list pair up by position, so
        ' both must change together.
        wComando = "{1}" &
            "        if exists (select CldContrato from TB_CLD where CldContrato=@Contrato){0}" &
            "           begin{0}" &
            "             commit tran{0}" &
            "             select 'Contrato já cadastrado'[status]{0}" &
            "           end{0}" &
            "        else{0}" &
            "           begin{0}" &
            "             insert TB_CLD (CldEmpresa, CldContrato, CldNome, CldNomeFantasia, CldEndereco, CldNumero, CldCompl, CldBairro, CldCidade, CldEstado, CldCep, CldContato, CldTelefone, CldEmail,{0}" &
            "                            CldPessoa, CldCpfCnpj, CldRgInscr, CldCcm, CldAdesao, CldRescisao, CldRepresentante, CldCobranca, CldCcTitulo, CldCcMascara, CldMatricTitulo, CldMatricTipo,{0}" &
            "                            CldMatricTamanho, CldMatricMascara, CldMatricDV, CldModeloFat, CldValorMax, CldDiaVct1, CldDiaVct2, CldTipNaoPerm, CldPcAdm, CldPcDesc, CldPcCom, CldIdadeVeiculos,{0}" &
            "                            CldQrl, CldFinalizacao, CldSituacao, CldObs, CldUsuarioAlt, CldGrupo, CldConveniada, CldPcDescVcto, CldUltimoBoleto, CldTipoEnvio, CldRecibo, CldObsBoleto,{0}" &
            "                            CldTributos, CldContratoFaturar, CldPcConveniadas, CldPcMulta, CldPcMora, CldTarifaEnvio, CldContaCredito, CldTarifaBoleto, CldVrDesconto, CldTextoNf,{0}" &
            "                            CldTipoPix, CldChavePix, CldPlanilha, CldPrevia, CldEmailFaturamento, CldFechamento, CldDiaDeCorte, CldDiasDePrazo, CldTipoDePrazo, CldObsVencimento, CldObsDados,{0}" &
            "                            CldIdTransbordo, CldIdContrato, CldTaxaCartao, CldCcObrigatorio, CldOrdenacao, CldVoucher, CldMatricula, CldExtra1Obrigatorio, CldExtra2Obrigatorio, CldExtra1Titulo,{0}" &
            "                            CldExtra2Titulo, CldAliqCofins, CldPagarMotoristas, CldVrCorrida, CldPcCorrida, CldDiasDeCorte, CldDsTransbordo, CldGrupoFaturamento, CldVoucherFisico,{0}" &
            "                            CldNomeFantasiaTransbordo, CldPerfil, CldUsarPix, CldBanco, CldAgencia, CldAgenciaDv, CldTipoConta, CldConta, CldContaDv, CldPessoaTitular, CldCpfCnpjTitular,{0}" &
            "                            CldNomeTitular, CldFaturaWeb, CldDtHrAlt)" &
            "                    values (@Empresa, @Contrato, @Nome, @NomeFantasia, @Endereco, @Numero, @Compl, @Bairro, @Cidade, @Estado, @Cep, @Contato, @Telefone, @Email,{0}" &
            "                            @Pessoa, @CpfCnpj, @RgInscr, @Ccm, @Adesao, @Rescisao, @Representante, @Cobranca, @CcTitulo, @CcMascara, @MatricTitulo, @MatricTipo,{0}" &
            "                            @MatricTamanho, @MatricMascara, @MatricDV, @ModeloFat, @ValorMax, @DiaVct1, @DiaVct2, @TipNaoPerm, @PcAdm, @PcDesc, @PcCom, @IdadeVeiculos,{0}" &
            "                            @Qrl, @Finalizacao, @Situacao, @Obs, @UsuarioAlt, @Grupo, @Conveniada, @PcDescVcto, @UltimoBoleto, @TipoEnvio, @Recibo, @ObsBoleto,{0}" &
            "                            @Tributos, @ContratoFaturar, @PcConveniadas, @PcMulta, @PcMora, @TarifaEnvio, @ContaCredito, @TarifaBoleto, @VrDesconto, @TextoNf,{0}" &
            "                            @TipoPix, @ChavePix, @Planilha, @Previa, @EmailFaturamento, @Fechamento, @DiaDeCorte, @DiasDePrazo, @TipoDePrazo, @ObsVencimento, @ObsDados,{0}" &
            "                            @IdTransbordo, @IdContrato, @TaxaCartao, @CcObrigatorio, @Ordenacao, @Voucher, @Matricula, @Extra1Obrigatorio, @Extra2Obrigatorio, @Extra1Titulo,{0}" &
            "                            @Extra2Titulo, @AliqCofins, @PagarMotoristas, @VrCorrida, @PcCorrida, @DiasDeCorte, @DsTransbordo, @GrupoFaturamento, @VoucherFisico,{0}" &
            "                            @NomeFantasiaTransbordo, @Perfil, @UsarPix, @Banco, @Agencia, @AgenciaDv, @TipoConta, @Conta, @ContaDv, @PessoaTitular, @CpfCnpjTitular,{0}" &
            "                            @NomeTitular, @FaturaWeb, @DtHrAlt){0}" &
            "             commit tran{0}" &
            "             select ''[status]{0}" &
            "           end{0}" &
            "end try{0}" &
            "begin catch{0}" &
            "    rollback tran{0}" &
            "    select 'Não foi possível incluir o cliente'[status]{0}" &
            "end catch{0}"
        ' FInsertUpdate's output enters as an argument, not as part of the format string, so
        ' braces inside user text are copied as they are instead of being parsed as placeholders.
        ' ExecuteScalar returns the first column of the first row, i.e. the status selected by
        ' whichever branch ran.
        Using wIns As New SqlClient.SqlCommand(String.Format(wComando, vbCr & vbLf, FInsertUpdate(cCLD)), JalviRenSql.Connection)
            Return wIns.ExecuteScalar.ToString
        End Using
    End Function

    'alteracao
    Public Shared Function FUpdate(ByRef CldAtual As CLD, ByRef CldAnterior As CLD) As String
        ' Builds a readable change log by comparing each saved field of the pre-edit CldAnterior
        ' with the edited CldAtual; only differing fields add an entry. For example, Cidade "X"
        ' changed to "Y" adds: Cidade alterado de "X" para "Y". UsuarioAlt, DtHrAlt and the
        ' derived display values are not compared, so changing only them produces no entry and no
        ' save.
        Dim wModificacao As String = ""
        ' Each entry's format string ends in {0}, and the literal text "{0}" is passed as argument
        ' 0, so the entry keeps a "{0}" token at its end. wModificacao later reaches the final
        ' String.Format as an argument, so those tokens are not expanded there.
        wModificacao = wModificacao & If(CldAnterior.Empresa = CldAtual.Empresa, "", String.Format("Empresa alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Empresa, CldAtual.Empresa))
        wModificacao = wModificacao & If(CldAnterior.Contrato = CldAtual.Contrato, "", String.Format("Contrato alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Contrato, CldAtual.Contrato))
        wModificacao = wModificacao & If(CldAnterior.Nome = CldAtual.Nome, "", String.Format("Nome alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Nome, CldAtual.Nome))
        wModificacao = wModificacao & If(CldAnterior.NomeFantasia = CldAtual.NomeFantasia, "", String.Format("Nome Fantasia alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.NomeFantasia, CldAtual.NomeFantasia))
        wModificacao = wModificacao & If(CldAnterior.Endereco = CldAtual.Endereco, "", String.Format("Endereço alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Endereco, CldAtual.Endereco))
        wModificacao = wModificacao & If(CldAnterior.Numero = CldAtual.Numero, "", String.Format("Número alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Numero, CldAtual.Numero))
        wModificacao = wModificacao & If(CldAnterior.Compl = CldAtual.Compl, "", String.Format("Complemento alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Compl, CldAtual.Compl))
        wModificacao = wModificacao & If(CldAnterior.Bairro = CldAtual.Bairro, "", String.Format("Bairro alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Bairro, CldAtual.Bairro))
        wModificacao = wModificacao & If(CldAnterior.Cidade = CldAtual.Cidade, "", String.Format("Cidade alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Cidade, CldAtual.Cidade))
        wModificacao = wModificacao & If(CldAnterior.Estado = CldAtual.Estado, "", String.Format("Estado alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Estado, CldAtual.Estado))
        wModificacao = wModificacao & If(CldAnterior.Cep = CldAtual.Cep, "", String.Format("CEP alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Cep, CldAtual.Cep))
        wModificacao = wModificacao & If(CldAnterior.Contato = CldAtual.Contato, "", String.Format("Contato alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Contato, CldAtual.Contato))
        wModificacao = wModificacao & If(CldAnterior.Telefone = CldAtual.Telefone, "", String.Format("Telefone alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Telefone, CldAtual.Telefone))
        wModificacao = wModificacao & If(CldAnterior.Email = CldAtual.Email, "", String.Format("E-mail alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Email, CldAtual.Email))
        wModificacao = wModificacao & If(CldAnterior.Pessoa = CldAtual.Pessoa, "", String.Format("Pessoa alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Pessoa, CldAtual.Pessoa))
        wModificacao = wModificacao & If(CldAnterior.CpfCnpj = CldAtual.CpfCnpj, "", String.Format("CPF/CNPJ alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.CpfCnpj, CldAtual.CpfCnpj))
        wModificacao = wModificacao & If(CldAnterior.RgInscr = CldAtual.RgInscr, "", String.Format("RG/INSCR alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.RgInscr, CldAtual.RgInscr))
        wModificacao = wModificacao & If(CldAnterior.Ccm = CldAtual.Ccm, "", String.Format("CCM alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Ccm, CldAtual.Ccm))
        ' Dates and decimals in the log use their default text form in the current culture.
        wModificacao = wModificacao & If(CldAnterior.Adesao = CldAtual.Adesao, "", String.Format("Adesão alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Adesao, CldAtual.Adesao))
        wModificacao = wModificacao & If(CldAnterior.Rescisao = CldAtual.Rescisao, "", String.Format("Rescisão alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Rescisao, CldAtual.Rescisao))
        wModificacao = wModificacao & If(CldAnterior.Representante = CldAtual.Representante, "", String.Format("Representante alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Representante, CldAtual.Representante))
        wModificacao = wModificacao & If(CldAnterior.Cobranca = CldAtual.Cobranca, "", String.Format("Cobrança alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Cobranca, CldAtual.Cobranca))

        wModificacao = wModificacao & If(CldAnterior.CcTitulo = CldAtual.CcTitulo, "", String.Format("CC Título alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.CcTitulo, CldAtual.CcTitulo))
        wModificacao = wModificacao & If(CldAnterior.CcMascara = CldAtual.CcMascara, "", String.Format("CC Máscara alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.CcMascara, CldAtual.CcMascara))
        wModificacao = wModificacao & If(CldAnterior.MatricTitulo = CldAtual.MatricTitulo, "", String.Format("Título Matríc alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.MatricTitulo, CldAtual.MatricTitulo))
        wModificacao = wModificacao & If(CldAnterior.MatricTipo = CldAtual.MatricTipo, "", String.Format("Tipo Matríc alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.MatricTipo, CldAtual.MatricTipo))
        wModificacao = wModificacao & If(CldAnterior.MatricTamanho = CldAtual.MatricTamanho, "", String.Format("Tamanho Matríc alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.MatricTamanho, CldAtual.MatricTamanho))
        wModificacao = wModificacao & If(CldAnterior.MatricMascara = CldAtual.MatricMascara, "", String.Format("Máscara Matríc alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.MatricMascara, CldAtual.MatricMascara))
        wModificacao = wModificacao & If(CldAnterior.MatricDV = CldAtual.MatricDV, "", String.Format("DV Matríc alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.MatricDV, CldAtual.MatricDV))
        wModificacao = wModificacao & If(CldAnterior.ModeloFat = CldAtual.ModeloFat, "", String.Format("Modelo Fat alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.ModeloFat, CldAtual.ModeloFat))
        wModificacao = wModificacao & If(CldAnterior.ValorMax = CldAtual.ValorMax, "", String.Format("Vr.máximo por fatura alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.ValorMax, CldAtual.ValorMax))
        wModificacao = wModificacao & If(CldAnterior.DiaVct1 = CldAtual.DiaVct1, "", String.Format("1º dia vcto alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.DiaVct1, CldAtual.DiaVct1))
        wModificacao = wModificacao & If(CldAnterior.DiaVct2 = CldAtual.DiaVct2, "", String.Format("2º dia vcto alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.DiaVct2, CldAtual.DiaVct2))
        wModificacao = wModificacao & If(CldAnterior.TipNaoPerm = CldAtual.TipNaoPerm, "", String.Format("Tipos não permitidos alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.TipNaoPerm, CldAtual.TipNaoPerm))
        wModificacao = wModificacao & If(CldAnterior.PcAdm = CldAtual.PcAdm, "", String.Format("% administração alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.PcAdm, CldAtual.PcAdm))
        wModificacao = wModificacao & If(CldAnterior.PcDesc = CldAtual.PcDesc, "", String.Format("% desconto alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.PcDesc, CldAtual.PcDesc))
        wModificacao = wModificacao & If(CldAnterior.PcCom = CldAtual.PcCom, "", String.Format("% comissão alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.PcCom, CldAtual.PcCom))
        wModificacao = wModificacao & If(CldAnterior.IdadeVeiculos = CldAtual.IdadeVeiculos, "", String.Format("Idade veículos alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.IdadeVeiculos, CldAtual.IdadeVeiculos))
        wModificacao = wModificacao & If(CldAnterior.Qrl = CldAtual.Qrl, "", String.Format("QRL alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Qrl, CldAtual.Qrl))
        wModificacao = wModificacao & If(CldAnterior.Finalizacao = CldAtual.Finalizacao, "", String.Format("Finalização alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Finalizacao, CldAtual.Finalizacao))
        wModificacao = wModificacao & If(CldAnterior.Situacao = CldAtual.Situacao, "", String.Format("Situação alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Situacao, CldAtual.Situacao))
        ' Obs gets a three-line layout, "de" and "para" each on its own line, because the text can
        ' be long or multi-line.
        wModificacao = wModificacao & If(CldAnterior.Obs = CldAtual.Obs, "", String.Format("Obs alterado:{0}de ""{1}""{0}para ""{2}""{0}", "{0}", CldAnterior.Obs, CldAtual.Obs))
        wModificacao = wModificacao & If(CldAnterior.Grupo = CldAtual.Grupo, "", String.Format("Grupo alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Grupo, CldAtual.Grupo))
        ' Conveniada holds 1 or 2, and the log shows 1 as Sim and any other value as Não.
        wModificacao = wModificacao & If(CldAnterior.Conveniada = CldAtual.Conveniada, "", String.Format("Conveniada alterado de ""{1}"" para ""{2}""{0}", "{0}", If(CldAnterior.Conveniada = "1", "Sim", "Não"), If(CldAtual.Conveniada = "1", "Sim", "Não")))
        wModificacao = wModificacao & If(CldAnterior.PcDescVcto = CldAtual.PcDescVcto, "", String.Format("% desconto vencto alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.PcDescVcto, CldAtual.PcDescVcto))
        wModificacao = wModificacao & If(CldAnterior.UltimoBoleto = CldAtual.UltimoBoleto, "", String.Format("Ultimo boleto alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.UltimoBoleto, CldAtual.UltimoBoleto))
        wModificacao = wModificacao & If(CldAnterior.TipoEnvio = CldAtual.TipoEnvio, "", String.Format("Forma de envio alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.TipoEnvio, CldAtual.TipoEnvio))
        ' Boolean fields are logged through FSimNao instead of their raw True/False text.
        wModificacao = wModificacao & If(CldAnterior.Recibo = CldAtual.Recibo, "", String.Format("Recibo alterado de ""{1}"" para ""{2}""{0}", "{0}", FSimNao(CldAnterior.Recibo), FSimNao(CldAtual.Recibo)))
        wModificacao = wModificacao & If(CldAnterior.ObsBoleto = CldAtual.ObsBoleto, "", String.Format("Obs boleto alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.ObsBoleto, CldAtual.ObsBoleto))
        wModificacao = wModificacao & If(CldAnterior.Tributos = CldAtual.Tributos, "", String.Format("Tributos alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Tributos, CldAtual.Tributos))
        wModificacao = wModificacao & If(CldAnterior.ContratoFaturar = CldAtual.ContratoFaturar, "", String.Format("Contrato a faturar alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.ContratoFaturar, CldAtual.ContratoFaturar))
        wModificacao = wModificacao & If(CldAnterior.PcConveniadas = CldAtual.PcConveniadas, "", String.Format("% adm.conveniadas alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.PcConveniadas, CldAtual.PcConveniadas))
        wModificacao = wModificacao & If(CldAnterior.PcMulta = CldAtual.PcMulta, "", String.Format("% multa alterado de ""{1}"" para ""{2}""{0}", "{0}", (CldAnterior.PcMulta), (CldAtual.PcMulta)))
        wModificacao = wModificacao & If(CldAnterior.PcMora = CldAtual.PcMora, "", String.Format("% mora alterado de ""{1}"" para ""{2}""{0}", "{0}", (CldAnterior.PcMora), (CldAtual.PcMora)))
        wModificacao = wModificacao & If(CldAnterior.TarifaEnvio = CldAtual.TarifaEnvio, "", String.Format("Tarifa de envio alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.TarifaEnvio, CldAtual.TarifaEnvio))
        wModificacao = wModificacao & If(CldAnterior.ContaCredito = CldAtual.ContaCredito, "", String.Format("Conta a ser creditada alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.ContaCredito, CldAtual.ContaCredito))
        wModificacao = wModificacao & If(CldAnterior.TarifaBoleto = CldAtual.TarifaBoleto, "", String.Format("Tarifa boleto alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.TarifaBoleto, CldAtual.TarifaBoleto))
        wModificacao = wModificacao & If(CldAnterior.VrDesconto = CldAtual.VrDesconto, "", String.Format("Vr.desconto alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.VrDesconto, CldAtual.VrDesconto))
        wModificacao = wModificacao & If(CldAnterior.TextoNf = CldAtual.TextoNf, "", String.Format("Texto a constar na NF alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.TextoNf, CldAtual.TextoNf))
        wModificacao = wModificacao & If(CldAnterior.UsarPix = CldAtual.UsarPix, "", String.Format("Usar PIX alterado de ""{1}"" para ""{2}""{0}", "{0}", FSimNao(CldAnterior.UsarPix), FSimNao(CldAtual.UsarPix)))
        wModificacao = wModificacao & If(CldAnterior.TipoPix = CldAtual.TipoPix, "", String.Format("Tipo PIX alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.TipoPix, CldAtual.TipoPix))
        wModificacao = wModificacao & If(CldAnterior.ChavePix = CldAtual.ChavePix, "", String.Format("Chave PIX alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.ChavePix, CldAtual.ChavePix))
        wModificacao = wModificacao & If(CldAnterior.Planilha = CldAtual.Planilha, "", String.Format("Planilha alterado de ""{1}"" para ""{2}""{0}", "{0}", FSimNao(CldAnterior.Planilha), FSimNao(CldAtual.Planilha)))
        wModificacao = wModificacao & If(CldAnterior.Previa = CldAtual.Previa, "", String.Format("Previa alterado de ""{1}"" para ""{2}""{0}", "{0}", FSimNao(CldAnterior.Previa), FSimNao(CldAtual.Previa)))
        wModificacao = wModificacao & If(CldAnterior.EmailFaturamento = CldAtual.EmailFaturamento, "", String.Format("E-mail faturamento alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.EmailFaturamento, CldAtual.EmailFaturamento))
        wModificacao = wModificacao & If(CldAnterior.Fechamento = CldAtual.Fechamento, "", String.Format("Fechamento alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Fechamento, CldAtual.Fechamento))
        wModificacao = wModificacao & If(CldAnterior.DiaDeCorte = CldAtual.DiaDeCorte, "", String.Format("Dia de corte alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.DiaDeCorte, CldAtual.DiaDeCorte))
        wModificacao = wModificacao & If(CldAnterior.DiasDePrazo = CldAtual.DiasDePrazo, "", String.Format("Dias de prazo alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.DiasDePrazo, CldAtual.DiasDePrazo))
        wModificacao = wModificacao & If(CldAnterior.TipoDePrazo = CldAtual.TipoDePrazo, "", String.Format("Tipo de prazo alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.TipoDePrazo, CldAtual.TipoDePrazo))
        wModificacao = wModificacao & If(CldAnterior.ObsVencimento = CldAtual.ObsVencimento, "", String.Format("Obs vencimento alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.ObsVencimento, CldAtual.ObsVencimento))
        wModificacao = wModificacao & If(CldAnterior.ObsDados = CldAtual.ObsDados, "", String.Format("Obs (dados) alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.ObsDados, CldAtual.ObsDados))
        wModificacao = wModificacao & If(CldAnterior.IdTransbordo = CldAtual.IdTransbordo, "", String.Format("ID Transbordo alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.IdTransbordo, CldAtual.IdTransbordo))
        wModificacao = wModificacao & If(CldAnterior.IdContrato = CldAtual.IdContrato, "", String.Format("ID Contrato alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.IdContrato, CldAtual.IdContrato))
        wModificacao = wModificacao & If(CldAnterior.TaxaCartao = CldAtual.TaxaCartao, "", String.Format("Taxa cartão alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.TaxaCartao, CldAtual.TaxaCartao))
        wModificacao = wModificacao & If(CldAnterior.CcObrigatorio = CldAtual.CcObrigatorio, "", String.Format("CC obrigatório alterado de ""{1}"" para ""{2}""{0}", "{0}", FSimNao(CldAnterior.CcObrigatorio), FSimNao(CldAtual.CcObrigatorio)))
        wModificacao = wModificacao & If(CldAnterior.Ordenacao = CldAtual.Ordenacao, "", String.Format("Ordenação fatura ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Ordenacao, CldAtual.Ordenacao))
        wModificacao = wModificacao & If(CldAnterior.Voucher = CldAtual.Voucher, "", String.Format("Digitação voucher alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Voucher, CldAtual.Voucher))
        wModificacao = wModificacao & If(CldAnterior.Matricula = CldAtual.Matricula, "", String.Format("Digitação matrícula alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Matricula, CldAtual.Matricula))
        wModificacao = wModificacao & If(CldAnterior.Extra1Obrigatorio = CldAtual.Extra1Obrigatorio, "", String.Format("Obrigatório extra 1 alterado de ""{1}"" para ""{2}""{0}", "{0}", FSimNao(CldAnterior.Extra1Obrigatorio), FSimNao(CldAtual.Extra1Obrigatorio)))
        wModificacao = wModificacao & If(CldAnterior.Extra2Obrigatorio = CldAtual.Extra2Obrigatorio, "", String.Format("Obrigatório extra 2 alterado de ""{1}"" para ""{2}""{0}", "{0}", FSimNao(CldAnterior.Extra2Obrigatorio), FSimNao(CldAtual.Extra2Obrigatorio)))
        wModificacao = wModificacao & If(CldAnterior.Extra1Titulo = CldAtual.Extra1Titulo, "", String.Format("Título extra 1 alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Extra1Titulo, CldAtual.Extra1Titulo))
        wModificacao = wModificacao & If(CldAnterior.Extra2Titulo = CldAtual.Extra2Titulo, "", String.Format("Título extra 2 alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Extra2Titulo, CldAtual.Extra2Titulo))
        wModificacao = wModificacao & If(CldAnterior.AliqCofins = CldAtual.AliqCofins, "", String.Format("% COFINS alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.AliqCofins, CldAtual.AliqCofins))
        wModificacao = wModificacao & If(CldAnterior.PagarMotoristas = CldAtual.PagarMotoristas, "", String.Format("Pagar Motoristas alterado de ""{1}"" para ""{2}""{0}", "{0}", FSimNao(CldAnterior.PagarMotoristas), FSimNao(CldAtual.PagarMotoristas)))
        wModificacao = wModificacao & If(CldAnterior.VrCorrida = CldAtual.VrCorrida, "", String.Format("Vr.corrida alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.VrCorrida, CldAtual.VrCorrida))
        wModificacao = wModificacao & If(CldAnterior.PcCorrida = CldAtual.PcCorrida, "", String.Format("% corrida alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.PcCorrida, CldAtual.PcCorrida))
        wModificacao = wModificacao & If(CldAnterior.DiasDeCorte = CldAtual.DiasDeCorte, "", String.Format("Dias de corte/pagamento alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.DiasDeCorte, CldAtual.DiasDeCorte))
        wModificacao = wModificacao & If(CldAnterior.DsTransbordo = CldAtual.DsTransbordo, "", String.Format("Sigla de transbordo alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.DsTransbordo, CldAtual.DsTransbordo))
        ' This entry and the VoucherFisico and FaturaWeb ones use a different argument layout. The
        ' values go in positions 0 and 1 and a real vbCrLf ends the entry in position 2, instead
        ' of the "{0}" token.
        wModificacao = wModificacao & If(CldAnterior.GrupoFaturamento = CldAtual.GrupoFaturamento, "", String.Format("Grupo de faturamento alterado de ""{0}"" para ""{1}""{2}", CldAnterior.GrupoFaturamento, CldAtual.GrupoFaturamento, vbCrLf))
        wModificacao = wModificacao & If(CldAnterior.VoucherFisico = CldAtual.VoucherFisico, "", String.Format("Voucher físico alterado de ""{0}"" para ""{1}""{2}", FSimNao(CldAnterior.VoucherFisico), FSimNao(CldAtual.VoucherFisico), vbCrLf))
        wModificacao = wModificacao & If(CldAnterior.NomeFantasiaTransbordo = CldAtual.NomeFantasiaTransbordo, "", String.Format("Nome fantasia transbordo alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.NomeFantasiaTransbordo, CldAtual.NomeFantasiaTransbordo))
        wModificacao = wModificacao & If(CldAnterior.Perfil = CldAtual.Perfil, "", String.Format("Perfil alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Perfil, CldAtual.Perfil))
        wModificacao = wModificacao & If(CldAnterior.Banco = CldAtual.Banco, "", String.Format("Banco alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Banco, CldAtual.Banco))
        wModificacao = wModificacao & If(CldAnterior.Agencia = CldAtual.Agencia, "", String.Format("Agência alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Agencia, CldAtual.Agencia))
        wModificacao = wModificacao & If(CldAnterior.AgenciaDv = CldAtual.AgenciaDv, "", String.Format("DV agencia alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.AgenciaDv, CldAtual.AgenciaDv))
        wModificacao = wModificacao & If(CldAnterior.TipoConta = CldAtual.TipoConta, "", String.Format("Tipo Conta alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.TipoConta, CldAtual.TipoConta))
        wModificacao = wModificacao & If(CldAnterior.Conta = CldAtual.Conta, "", String.Format("Conta alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.Conta, CldAtual.Conta))
        wModificacao = wModificacao & If(CldAnterior.ContaDv = CldAtual.ContaDv, "", String.Format("DV conta alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.ContaDv, CldAtual.ContaDv))
        wModificacao = wModificacao & If(CldAnterior.PessoaTitular = CldAtual.PessoaTitular, "", String.Format("Pessoa Titular alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.PessoaTitular, CldAtual.PessoaTitular))
        wModificacao = wModificacao & If(CldAnterior.CpfCnpjTitular = CldAtual.CpfCnpjTitular, "", String.Format("Cpf/Cnpj Titular alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.CpfCnpjTitular, CldAtual.CpfCnpjTitular))
        wModificacao = wModificacao & If(CldAnterior.NomeTitular = CldAtual.NomeTitular, "", String.Format("Nome Titular alterado de ""{1}"" para ""{2}""{0}", "{0}", CldAnterior.NomeTitular, CldAtual.NomeTitular))
        wModificacao = wModificacao & If(CldAnterior.FaturaWeb = CldAtual.FaturaWeb, "", String.Format("Fatura WEB alterado de ""{0}"" para ""{1}""{2}", FSimNao(CldAnterior.FaturaWeb), FSimNao(CldAtual.FaturaWeb), vbCrLf))

        ' No difference means no batch at all. The method returns "" at once, the same value a
        ' successful save returns, and neither CldDtHrAlt nor TB_OCR is touched.
        If wModificacao = "" Then
            Return ""
        End If

        Dim wComando As String
        ' {1} is FInsertUpdate's open try block and transaction, {2} is CldAnterior.DtHrAlt, {3}
        ' is the TB_OCR key and {4} is the change log. The update runs only if the row for
        ' @Contrato still carries the stamp read before editing. Any save in between stamps a new
        ' SysDateTime(), so this check fails, the 'alterado ou excluído' status is returned, and
        ' nothing changes. Both the check and the update locate the row by @Contrato, the value
        ' from CldAtual.
        wComando = "{1}" &
            "declare @DtHrAltAnterior datetime     = {2}{0}" &
            "        @OcrChave        varchar(9)   = {3}{0}" &
            "        @OcrOcorrencia   varchar(max) = {4}{0}{0}" &
            "        if exists (select CldContrato from TB_CLD where CldContrato=@Contrato and CldDtHrAlt=@DtHrAltAnterior){0}" &
            "            begin{0}" &
            "                update TB_CLD set CldEmpresa=@Empresa, CldContrato=@Contrato, CldNome=@Nome, CldNomeFantasia=@NomeFantasia, CldEndereco=@Endereco, CldNumero=@Numero, CldCompl=@Compl,{0}" &
            "                                  CldBairro=@Bairro, CldCidade=@Cidade, CldEstado=@Estado, CldCep=@Cep, CldContato=@Contato, CldTelefone=@Telefone, CldEmail=@Email, CldPessoa=@Pessoa,{0}" &
            "                                  CldCpfCnpj=@CpfCnpj, CldRgInscr=@RgInscr, CldCcm=@Ccm, CldAdesao=@Adesao, CldRescisao=@Rescisao, CldRepresentante=@Representante, CldCobranca=@Cobranca,{0}" &
            "                                  CldCcTitulo=@CcTitulo, CldCcMascara=@CcMascara, CldMatricTitulo=@MatricTitulo, CldMatricTipo=@MatricTipo, CldMatricTamanho=@MatricTamanho,{0}" &
            "                                  CldMatricMascara=@MatricMascara, CldMatricDV=@MatricDV, CldModeloFat=@ModeloFat, CldValorMax=@ValorMax, CldDiaVct1=@DiaVct1, CldDiaVct2=@DiaVct2,{0}" &
            "                                  CldTipNaoPerm=@TipNaoPerm, CldPcAdm=@PcAdm, CldPcDesc=@PcDesc, CldPcCom=@PcCom, CldIdadeVeiculos=@IdadeVeiculos, CldQrl=@Qrl, CldFinalizacao=@Finalizacao,{0}" &
            "                                  CldSituacao=@Situacao, CldObs=@Obs, CldUsuarioAlt=@UsuarioAlt, CldGrupo=@Grupo, CldConveniada=@Conveniada, CldPcDescVcto=@PcDescVcto,{0}" &
            "                                  CldUltimoBoleto=@UltimoBoleto, CldTipoEnvio=@TipoEnvio, CldRecibo=@Recibo, CldObsBoleto=@ObsBoleto, CldTributos=@Tributos, CldContratoFaturar=@ContratoFaturar,{0}" &
            "                                  CldPcConveniadas=@PcConveniadas, CldPcMulta=@PcMulta, CldPcMora=@PcMora, CldTarifaEnvio=@TarifaEnvio, CldContaCredito=@ContaCredito,{0}" &
            "                                  CldTarifaBoleto=@TarifaBoleto, CldVrDesconto=@VrDesconto, CldTextoNf=@TextoNf, CldTipoPix=@TipoPix, CldChavePix=@ChavePix, CldPlanilha=@Planilha,{0}" &
            "                                  CldPrevia=@Previa, CldEmailFaturamento=@EmailFaturamento, CldFechamento=@Fechamento, CldDiaDeCorte=@DiaDeCorte, CldDiasDePrazo=@DiasDePrazo,{0}" &
            "                                  CldTipoDePrazo=@TipoDePrazo, CldObsVencimento=@ObsVencimento, CldObsDados=@ObsDados, CldIdTransbordo=@IdTransbordo, CldIdContrato=@IdContrato,{0}" &
            "                                  CldTaxaCartao=@TaxaCartao, CldCcObrigatorio=@CcObrigatorio, CldOrdenacao=@Ordenacao, CldVoucher=@Voucher, CldMatricula=@Matricula,{0}" &
            "                                  CldExtra1Obrigatorio=@Extra1Obrigatorio, CldExtra2Obrigatorio=@Extra2Obrigatorio, CldExtra1Titulo=@Extra1Titulo, CldExtra2Titulo=@Extra2Titulo,{0}" &
            "                                  CldAliqCofins=@AliqCofins, CldPagarMotoristas=@PagarMotoristas, CldVrCorrida=@VrCorrida, CldPcCorrida=@PcCorrida, CldDiasDeCorte=@DiasDeCorte,{0}" &
            "                                  CldDsTransbordo=@DsTransbordo, CldGrupoFaturamento=@GrupoFaturamento, CldVoucherFisico=@VoucherFisico, CldNomeFantasiaTransbordo=@NomeFantasiaTransbordo,{0}" &
            "                                  CldPerfil=@Perfil, CldUsarPix=@UsarPix, CldBanco=@Banco, CldAgencia=@Agencia, CldAgenciaDv=@AgenciaDv, CldTipoConta=@TipoConta, CldConta=@Conta, CldContaDv=@ContaDv,{0}" &
            "                                  CldPessoaTitular=@PessoaTitular, CldCpfCnpjTitular=@CpfCnpjTitular, CldNomeTitular=@NomeTitular, CldFaturaWeb=@FaturaWeb, CldDtHrAlt=@DtHrAlt where CldContrato=@Contrato{0}" &
            "{0}" &
            "                insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values ('TB_CLD', @OcrChave, @DtHrAlt, @UsuarioAlt, @OcrOcorrencia){0}" &
            "{0}" &
            "                select ''[status]{0}" &
            "            end{0}" &
            "        else{0}" &
            "            select 'Este contrato foi alterado ou excluído por outro usuário'[status]{0}" &
            "        commit tran{0}" &
            "end try{0}" &
            "begin catch{0}" &
            "    rollback tran{0}" &
            "    select 'Não foi possível alterar o cliente'[status]{0}" &
            "end catch{0}"
        ' The update and the TB_OCR row share @DtHrAlt, so the log time equals the row's new
        ' stamp. OcrChave is the contract number padded with zeros to nine characters, e.g. 42
        ' becomes "000000042". The commit runs in both branches, and the catch rolls back. The
        ' single status value from FSqlExecuteScalar is returned as text, empty on success.
        Return CStr(FSqlExecuteScalar(String.Format(wComando, vbCr & vbLf, FInsertUpdate(CldAtual), FSqlDtHr(CldAnterior.DtHrAlt, True), FSqlStr(CldAtual.Contrato.ToString.PadLeft(9, "0"c)), FSqlStr(wModificacao, True, "")), JalviRenSql.Connection))
    End Function

    ''' <summary>
    ''' Computes the next due date for a contract from a base date, using its TipoDePrazo,
    ''' DiasDePrazo and ObsVencimento. It returns Nothing, i.e. Date.MinValue, when the contract is
    ''' missing, when TipoDePrazo matches no branch, or when type 5 finds neither a weekday name nor
    ''' a valid day list.
    ''' </summary>
    Public Shared Function ProximoVencimento(ByVal wContrato As Integer, Optional ByVal wDataBase As Date = Nothing) As Date
        ' Date's Nothing is 01/01/0001, so passing that value explicitly is treated like omitting
        ' the argument and the date becomes today.
        If wDataBase = Nothing Then wDataBase = Today.Date

        Dim wNext As Date

        Dim CLD As CLD
        Dim wPosInicio As Integer
        Dim wArr As String()
        Dim wOK As Boolean
        Dim wDeltaDias As Integer

        ' The contract is read afresh on each call, and the business-day branch counts DiasDePrazo
        ' down on this local copy only.
        CLD = New CLD(wContrato)
        If CLD.StatusLeitura = 0 Then Return Nothing

        ' The names are ordered like DayOfWeek, Sunday 0 to Saturday 6, so wPosInicio can be
        ' subtracted from DayOfWeek directly. The match ignores case but needs the accents
        ' ("terça", "sábado"); any other text, including a day list, gives -1.
        wPosInicio = Array.IndexOf(New String() {"domingo", "segunda", "terça", "quarta", "quinta", "sexta", "sábado"}, CLD.ObsVencimento.ToLower)

        ' checa string vDt="dia[[,dia]...]"
        wArr = CLD.ObsVencimento.Split(","c)
        wOK = True
        For z As Integer = 0 To wArr.Count - 1
            Dim wDoubleTeste As UInteger = 0
            If UInteger.TryParse(wArr(z), wDoubleTeste) Then
                If Val(wArr(z)) >= 1 And Val(wArr(z)) <= 31 Then
                    If z >= 1 AndAlso Val(wArr(z)) <= Val(wArr(z - 1)) Then
                        wOK = False
                    End If
                Else
                    wOK = False
                End If
            Else
                wOK = False
            End If
        Next

        ' These three types add DiasDePrazo calendar days to the base date. They are tested before
        ' the numeric types, so a value shared with 2, 3 or 5 would be handled here.
        If {ECldTipoDePrazo.Faturamento, ECldTipoDePrazo.Recebimento, ECldTipoDePrazo.AposOkPrevia}.Contains(CLD.TipoDePrazo) Then
            wNext = wDataBase.AddDays(CLD.DiasDePrazo)
        ElseIf CLD.TipoDePrazo = 2 Then
            ' Type 2 treats DiasDePrazo as a day of the month. If that day falls before the base
            ' day, the target is next month; otherwise it is the base month, so a base on the 10th
            ' with DiasDePrazo 10 returns the base date itself. For a base on the 20th with
            ' DiasDePrazo 10, one month is added, and the next line steps back to day 0 and adds
            ' 10, giving the 10th of the following month.
            wNext = wDataBase.AddMonths(If(CLD.DiasDePrazo < wDataBase.Day, 1, 0))
            ' AddDays(-Day) lands on the last day of the month before the target, and adding the
            ' day number reaches the target day. F_Udm is evaluated on the target month and
            ' replaces DiasDePrazo whenever DiasDePrazo exceeds it.
            wNext = wNext.AddDays(-wNext.Day).AddDays(If(CLD.DiasDePrazo <= F_Udm(wNext), CLD.DiasDePrazo, F_Udm(wNext)))
        ElseIf CLD.TipoDePrazo = 3 Then
            ' Type 3 counts DiasDePrazo business days as judged by FDiaUtil with aFeriadosFixos.
            ' Each step moves one day and then skips forward past non-business days. A DiasDePrazo
            ' of 0 or less returns the base date unchanged, even when that date is not a business
            ' day.
            wNext = wDataBase
            While CLD.DiasDePrazo > 0
                CLD.DiasDePrazo -= 1
                wNext = wNext.AddDays(1)
                While Not FDiaUtil(wNext, aFeriadosFixos)
                    wNext = wNext.AddDays(1)
                End While
            End While
        ElseIf CLD.TipoDePrazo = 5 Then
            ' Type 5 with a weekday name adds DiasDePrazo and then moves forward zero to six days
            ' to that weekday. From a Tuesday, "sexta" gives a delta of 3 and lands on Friday,
            ' "segunda" gives -1, which becomes 6 and lands on the next Monday, and "terça" keeps
            ' the Tuesday itself.
            If wPosInicio >= 0 Then
                wNext = wDataBase.AddDays(CLD.DiasDePrazo)
                wDeltaDias = wPosInicio - wNext.DayOfWeek
                wNext = wNext.AddDays(wDeltaDias + If(wDeltaDias < 0, 7, 0))
            ElseIf wOK Then
                ' Type 5 with a valid day list adds DiasDePrazo and then moves to the first listed
                ' day on or after the resulting day of the month. With "10,25", landing on the
                ' 23rd moves to the 25th; landing on the 8th moves to the 10th.
                wNext = wDataBase.AddDays(CLD.DiasDePrazo)
                For z As Integer = 0 To wArr.Count - 1
                    If wNext.Day <= Val(wArr(z)) Then
                        ' A listed day beyond the month's length is clamped to the month's last
                        ' day. With "5,31", landing on the 20th of a 30-day month gives the 30th.
                        If Val(wArr(z)) <= DateTime.DaysInMonth(wNext.Year, wNext.Month) Then
                            wNext = wNext.AddDays(-wNext.Day + Val(wArr(z)))
                        Else
                            wNext = wNext.AddDays(-wNext.Day + DateTime.DaysInMonth(wNext.Year, wNext.Month))
                        End If
                        Exit For
                    ElseIf z >= wArr.Count - 1 Then
                        If Val(wArr(wArr.Count - 1)) > DateTime.DaysInMonth(wNext.Year, wNext.Month) Then
                            wNext = wNext.AddDays(-wNext.Day + DateTime.DaysInMonth(wNext.Year, wNext.Month))
                        Else
                            ' When the day is past every listed day, the date moves to the 1st of
                            ' the next month and then to the first listed day, clamped to that
                            ' month's length. With "10,25", landing on the 30th gives the 10th of
                            ' the next month.
                            wNext = wNext.AddDays(-wNext.Day + 1).AddMonths(1)
                            If Val(wArr(0)) <= DateTime.DaysInMonth(wNext.Year, wNext.Month) Then
                                wNext = wNext.AddDays(0 - 1 + Val(wArr(0)))
                            Else
                                wNext = wNext.AddDays(0 - 1 + DateTime.DaysInMonth(wNext.Year, wNext.Month))
                            End If
                        End If
                        Exit For
                    End If
                Next
            Else
                ' A type 5 contract whose ObsVencimento is neither a weekday name nor a valid day
                ' list gets no due date.
                wNext = Nothing
            End If
        End If

        ' A TipoDePrazo outside every branch leaves wNext at its default, Date.MinValue, which is
        ' the same value callers get for a missing contract.
        ProximoVencimento = wNext
    End Function

End Class
