' Parses NFS-e file records into objects, from either fixed-width text lines or
' semicolon-separated CSV lines. Cabecalho reads a header record, or for CSV checks the file's
' column-name line against an expected list of names. RetornoDetalheV1V4CSV fills one detail line
' from text in layout version 1 or 4, or from a CSV line whose columns follow ENFSeCamposCSV.
' RemessaDetalheV1 reads the first two fields of another fixed-width record. Every constructor
' starts Status at 0, raises it to 1 only when parsing and its checks succeed, and swallows
' exceptions, so callers must test Status instead of catching errors.
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.Xml

Public Class NfSpSaoPaulo

  ''' <summary>
  ''' Shared and public, so replacing it affects every user of the class; being single-byte, each
  ''' accented letter occupies one byte.
  ''' </summary>
  Public Shared NfEncoding As Text.Encoding = Text.Encoding.GetEncoding(28591) 'USAR ISO-8859-1 para escrever acentos

  ''' <summary>
  ''' Header record: the text form holds type, version, Ccm and a period at fixed offsets, while the
  ''' CSV form is the column-name line.
  ''' </summary>
  Public Class Cabecalho
    Public Property TipoRegistro As Int16
    Public Property Versao As Int32
    Public Property Ccm As Int32
    Public Property PeriodoI As Date
    Public Property PeriodoF As Date
    ''' <summary>Descrição de erro ou problema no registro</summary>
    Public Property Erro As String
    ''' <summary>1=OK; 0=Erro</summary>
    Public Property Status As Int16 = 0

    Public Sub New()
      Me.Status = 0  'por padrão sempre = 0: Erro
    End Sub

    ''' <summary>
    ''' Passando NFSeCamposCSV = "" só valida o registro, sem conversão para campos
    ''' </summary>
    Public Sub New(NFSeCamposCSV As String, Registro As String, Optional wNomeArquivo As String = "")
      ' An exception in either path, such as Substring past the end of a short Registro or a
      ' failed CDate, lands in the empty Catch and leaves Status at 0.
      Me.Status = 0  'por padrão sempre = 0: Erro
      Me.Erro = ""   'string vazio = sem descrição de erro

      Try
        ' An empty NFSeCamposCSV selects the fixed-width path; otherwise Registro is the CSV
        ' column-name line and NFSeCamposCSV holds the expected names joined by semicolons.
        If NFSeCamposCSV = "" Then
          'carrega o registro de um arquivo de texto
          Me.TipoRegistro = CShort(Registro.Substring(0, 1))
          ' Zero-based offsets: type at 0, version 1–3, Ccm 4–11, period start 12–19 and end
          ' 20–27, so Registro needs at least 28 characters.
          Me.Versao = CInt(Registro.Substring(1, 3))
          Me.Ccm = CInt(Registro.Substring(4, 8))
          ' Each 8-character date passes through JalviRenFuncoes.FCompletarData and then CDate; a
          ' result CDate cannot read throws.
          Me.PeriodoI = CDate(JalviRenFuncoes.FCompletarData(Registro.Substring(12, 8), True))
          Me.PeriodoF = CDate(JalviRenFuncoes.FCompletarData(Registro.Substring(20, 8), True))
          ' Only versions 1 and 4 pass, the two layouts the detail parser reads: "004" gives
          ' Status 1, while "002" gives Status 0 with Erro still empty.
          Me.Status = If((New Int32() {1, 4}).Contains(Me.Versao), 1, 0)
          Exit Try
        Else
          'carrega o registro de linha de um arquivo texto em CSV baixado do Cytavia+
          Dim wCamposCSV() As String = NFSeCamposCSV.Split(";")
          ' Splitting is on every semicolon, so a column name containing one would shift the later
          ' columns.
          Dim wReg() As String = Registro.Split(";")
          Dim cont As Int32 = wReg.Count 'conta os campos do Registro. Último: "Discriminação dos Serviços"

          ' Accepted counts are at least as many columns as expected names, or exactly 48. With 73
          ' expected names, 48 or 80 columns pass, and 60 fails with "Arquivo com 60 campos".
          If cont < wCamposCSV.Count And cont <> 48 Then
            'com menos campos que o previsto só é admitido o arquivo com 48
            Dim wErro2 As String = $"Arquivo com {cont} campos. Previsto: 48, 73 ou mais"
            ' When a file name is given, it follows the message after two Publico.L values.
            Me.Erro = wErro2 & If(wNomeArquivo = "", "", $"{Publico.L}{Publico.L}{wNomeArquivo}")
            Me.Status = 0
            Exit Try
          End If

          ' The upper bound stops before the last column and is capped by the expected list: 48
          ' columns compare indexes 0–46, 73 columns compare 0–71, 80 columns compare 0–72.
          For iCols As Int32 = 0 To Math.Min(cont - 2, wCamposCSV.Count - 1) '-2 exclui a Discriminação dos Serviços
            'verificar se todos os campos estão conforme o previsto no RET043
            If wReg(iCols) <> wCamposCSV(iCols) Then
              'algum campo não coincide com o esperado
              Me.Erro = "Campos no arquivo não coincidem com o previsto"
              ' Only the first mismatching column is reported.
              Exit For
            End If
          Next

          ' The last column must be exactly "Discriminação dos Serviços", accents included. The
          ' message reports the text found in that column.
          If wReg(cont - 1) <> "Discriminação dos Serviços" Then
            ' This assignment overwrites any mismatch message from the loop, so at most one error
            ' is kept.
            Me.Erro = $"Último campo esperado: Discriminação dos Serviços{SolnoLor.Publico.L}Último campo encontrato: {wReg(cont - 1)}"
          End If

          ' Status depends on Erro alone: 1 only when neither check wrote a message.
          Me.Status = If(Me.Erro <> "", 0, 1)
        End If
      Catch ex As Exception
      End Try
    End Sub
  End Class

  ''' <summary>
  ''' Fixed-width record whose property comments give 1-based positions; the constructor reads only
  ''' TipoRegistro and TipoRps, and every other property keeps its default.
  ''' </summary>
  Public Class RemessaDetalheV1 ' Previsto para versão 1 do arquivo
    Public Property TipoRegistro As Int16 '1           1     1 a 1    
    Public Property TipoRps As String ' 1 a 5
    Public Property SerieRps As String ' 6 a 10
    Public Property NumerosRps As Int64 '11 a 22
    Public Property Emissao As Date '23 a 30
    Public Property SituacaoRps As String  ' 31 a 31
    Public Property VrServicos As Decimal '32 a 45
    Public Property VrDeducoes As Decimal '46 a 59
    Public Property CodigoServico As Int32 '60 a 64
    Public Property Aliquota As Decimal  ' 65 a 68
    Public Property IssRetido As Int16  ' 69 a 69
    Public Property PessoaTomador As Int16 '70 a 70
    Public Property CpfCnpjTomador As Int64 '71 a 84
    Public Property CcmTomador As Int32 '85 a 92
    Public Property RgIeTomador As Int64 '93 a 104
    Public Property NomeTomador As String 'Actual: 105 a 179; Pg 3 Manual: 105 a 178
    Public Property TipoEnderecoTomador As String 'Actual: Tipo de Logr. Pg 3 Manual: Endereço 3 a 3
    Public Property EnderecoTomador As String ' Actual: Logradouro. Pg 3 Manual: Endereço 
    Public Property NumeroTomador As String ' Pg 3 Manual: Número
    Public Property ComplTomador As String  ' Pg 3 Manual: Complemento
    Public Property BairroTomador As String  ' Pg 3 Manual: Bairro
    Public Property CidadeTomador As String  ' Pg 3 Manual: Cidade
    Public Property EstadoTomador As String  '
    Public Property CepTomador As Int32 ' Pg 3 Manual: Cep
    Public Property EmailTomador As String  ' pg 3 Manual : Email
    Public Property Discriminacao As String  ' Pg 3 Manual: Discriminação dos Serviços

    Public Property Status As Int16 = 0

    Public Sub New()
      Me.Status = 0  'por padrão sempre = 0: Erro
    End Sub

    ''' <summary>
    ''' Carrega a string Registro no Objeto RemessaDetalheV1
    ''' </summary>
    Public Sub New(Registro As String)
      Me.Status = 0  'por padrão sempre = 0: Erro
      Try
        ' TipoRegistro needs a digit at offset 0 and TipoRps takes offsets 1–5, so Registro must
        ' be at least 6 characters or Status stays 0.
        Me.TipoRegistro = CShort(Registro.Substring(0, 1))
        Me.TipoRps = Registro.Substring(1, 5) '1 a 5

        ' Here Status 1 only means those two fields were read.
        Me.Status = 1
      Catch ex As Exception
      End Try
    End Sub
  End Class

  ''' <summary>
  ''' Arquivos de Retorno com Versão 1, Layout B ou Versão 4.0 de CAlendário, CSV
  ''' Nota: Ainda não feita (ver pág 10 manual) para enquadramento de empresas como o Simples
  ''' </summary>
  Public Class RetornoDetalheV1V4CSV
    ''' <summary>
    ''' One detail line filled from fixed-width text or from CSV; the properties from NfSubstituta
    ''' onward are read only in version 4 text or in CSV lines of 73 or more columns.
    ''' </summary>
    Public Property TipoRegistro As Int16 'link Campos pg 7
    Public Property NumeroNf As Int32 'link
    Public Property EmissaoNf As Date 'link
    Public Property CodigoVerificacao As String
    Public Property TipoRps As String
    Public Property SerieRps As String
    Public Property NumeroRps As Int32
    Public Property EmissaoRps As Date
    Public Property CcmPrestador As Int32
    Public Property PessoaPrestador As Int16
    Public Property CpfCnpjPrestador As String
    Public Property NomePrestador As String
    Public Property TipoEnderecoPrestador As String 'Pg 7
    Public Property EnderecoPrestador As String 'Pg 7
    Public Property NumeroPrestador As Int32
    Public Property ComplPrestador As String 'Pg 7
    Public Property BairroPrestador As String 'Pg 8
    Public Property CidadePrestador As String 'Pg 8
    Public Property EstadoPrestador As String 'Pg 8
    Public Property CepPrestador As String 'Pg 8
    Public Property EmailPrestador As String 'Pg 8

    Public Property OpcaoSimples As Int16  'Pg 8
    Public Property SituacaoNf As String 'Pg 8 Link da Tabela
    Public Property CancelamentoNf As Date 'Pg 9
    Public Property NumeroGuia As String 'pg 9
    Public Property Quitacao As Date 'pg 9
    Public Property VrServicos As Decimal 'pg 9
    Public Property VrDeducoes As Decimal 'pg 9
    Public Property CodigoServicos As Int32 'pg 9
    Public Property AliquotaIss As Decimal 'pg 9
    Public Property VrIss As Decimal 'pg 9
    Public Property VrCredito As Decimal 'pg 9
    Public Property VrIssRetido As String 'pg 9
    Public Property PessoaTomador As Int16 'pg 10
    Public Property CpfCnpjTomador As String 'pg 10
    Public Property CcmTomador As Int32 'pg 10
    Public Property RgIeTomador As String 'pg 10
    Public Property NomeTomador As String 'pg 10
    Public Property TipoEnderecoTomador As String 'Pg 10
    Public Property EnderecoTomador As String 'pg 10
    Public Property NumeroTomador As Int32 'pg 10
    Public Property ComplTomador As String 'pg 10
    Public Property BairroTomador As String 'pg 10
    Public Property CidadeTomador As String 'pg 10
    Public Property EstadoTomador As String 'pg 10
    Public Property CepTomador As String 'pg 10
    Public Property EmailTomador As String 'pg 10

    ' Próximos 11 campos não existem na Versão 1 do Layout A ''''''''''''''''''''''''''''''''
    Public Property NfSubstituta As Int32 'pg 11
    Public Property VrIssRecolhido As Decimal
    Public Property VrIssARecolher As Decimal
    Public Property PessoaIntermediario As Int16 'link
    Public Property CpfCnpjIntermediario As String
    Public Property CcmIntermediario As Int32
    Public Property NomeIntermediario As String
    Public Property VrRepassePlanoDeSaude As Decimal 'pg 12
    Public Property VrPisPasep As Decimal
    Public Property VrCofins As Decimal
    Public Property VrInss As Decimal
    Public Property VrIrrf As Decimal
    Public Property VrCssl As Decimal
    Public Property VrCargaTributaria As Decimal 'pg 13
    Public Property PcCargaTributaria As Decimal 'pg 13
    Public Property FonteCargaTributaria As String 'pg 13
    Public Property CeiObra As String 'pg 13
    Public Property MatriculaObra As String 'pg 13
    Public Property MunicipioPrestacaoIbge As Int32 'link
    Public Property SituacaoDoAceite As String 'pg 14
    Public Property NumeroSelecaoNotasDedutoras As String ' pg 14
    Public Property VrTotalRecebido As Decimal
    Public Property TipoConsolidacao As Int16
    Public Property NumeroNfConsolidada As Int64
    Public Property CampoReservado As String
    Public Property NfDiscriminacao As String

    ''' <summary>1=Linha carregada; 0=Descartada</summary>
    Public Property Status As Int16 = 0
    ''' <summary>
    ''' Appended with &amp;= starting from Nothing; in the shown code only the SituacaoNf check
    ''' writes it.
    ''' </summary>
    Public Property ObsErros As String

    Public Sub New()
      Me.Status = 0  'por padrão sempre = 0: Erro
    End Sub

    ''' <summary>
    ''' wVersao chooses the fixed-width layout and is not consulted on the CSV path, where the
    ''' column count decides instead.
    ''' </summary>
    Public Sub New(Registro As String, wVersao As Int32, Optional NFSeCamposCSV As String = "")
      Me.Status = 0

      Try
        If NFSeCamposCSV = "" Then

          'carrega o registro de um arquivo de texto
          Me.TipoRegistro = CShort(Registro.Substring(0, 1))
          ' Offsets are zero-based and contiguous, each field starting where the previous one
          ' ends: NumeroNf takes 1–8, then EmissaoNf's 14 characters take 9–22.
          Me.NumeroNf = CInt(Registro.Substring(1, 8))
          ' The 14-character emission stamp gets an extra True flag in FCompletarData, unlike the
          ' 8-character dates.
          Me.EmissaoNf = CDate(JalviRenFuncoes.FCompletarData(Registro.Substring(9, 14), True, True))
          Me.CodigoVerificacao = Registro.Substring(23, 8)
          ' Text fields are trimmed of their padding, but code fields such as CpfCnpjPrestador,
          ' EstadoPrestador and CepPrestador keep their raw width.
          Me.TipoRps = Registro.Substring(31, 5).Trim
          Me.SerieRps = Registro.Substring(36, 5).Trim
          Me.NumeroRps = CInt(Registro.Substring(41, 12))
          Me.EmissaoRps = CDate(JalviRenFuncoes.FCompletarData(Registro.Substring(53, 8), True))
          Me.CcmPrestador = CInt(Registro.Substring(61, 8))
          Me.PessoaPrestador = CShort(Registro.Substring(69, 1))
          Me.CpfCnpjPrestador = Registro.Substring(70, 14)
          Me.NomePrestador = Registro.Substring(84, 75).Trim
          Me.TipoEnderecoPrestador = Registro.Substring(159, 3).Trim
          Me.EnderecoPrestador = Registro.Substring(162, 50).Trim
          ' Versions 1 and 4 split the same 40 characters, 212–251, as 5 for the number plus 35
          ' for the complement, or 10 plus 30, so BairroPrestador starts at 252 in both. Any other
          ' wVersao leaves these two properties at their defaults.
          If wVersao = 1 Then Me.NumeroPrestador = Funções.FInteiro(Registro.Substring(212, 5).Trim)
          If wVersao = 1 Then Me.ComplPrestador = Registro.Substring(217, 35).Trim
          If wVersao = 4 Then Me.NumeroPrestador = Funções.FInteiro(Registro.Substring(212, 10).Trim)
          If wVersao = 4 Then Me.ComplPrestador = Registro.Substring(222, 30).Trim
          Me.BairroPrestador = Registro.Substring(252, 30).Trim
          Me.CidadePrestador = Registro.Substring(282, 50).Trim
          Me.EstadoPrestador = Registro.Substring(332, 2)
          Me.CepPrestador = Registro.Substring(334, 8)
          Me.EmailPrestador = Registro.Substring(342, 75).Trim
          Me.OpcaoSimples = CShort(Registro.Substring(417, 1))
          Me.SituacaoNf = Registro.Substring(418, 1)
          Me.CancelamentoNf = CDate(JalviRenFuncoes.FCompletarData(Registro.Substring(419, 8), True))
          Me.NumeroGuia = Registro.Substring(427, 12)
          Me.Quitacao = CDate(JalviRenFuncoes.FCompletarData(Registro.Substring(439, 8), True))
          ' Money has 15 digits with 2 implied decimals: Insert(13, ",") turns "000000000012345"
          ' into "0000000000123,45". The implicit String-to-Decimal conversion uses the current
          ' culture, so this yields 123.45 only where the comma is the decimal separator.
          Me.VrServicos = Registro.Substring(447, 15).Insert(13, ",")
          Me.VrDeducoes = Registro.Substring(462, 15).Insert(13, ",")
          Me.CodigoServicos = CInt(Registro.Substring(477, 5))
          ' The rate has 4 digits with 2 decimals: "0500" becomes "05,00" and reads as 5.
          Me.AliquotaIss = Registro.Substring(482, 4).Insert(2, ",")
          Me.VrIss = Registro.Substring(486, 15).Insert(13, ",")
          Me.VrCredito = Registro.Substring(501, 15).Insert(13, ",")
          Me.VrIssRetido = Registro.Substring(516, 1)
          Me.PessoaTomador = CShort(Registro.Substring(517, 1))
          Me.CpfCnpjTomador = Registro.Substring(518, 14)
          Me.CcmTomador = CInt(Registro.Substring(532, 8))
          Me.RgIeTomador = Registro.Substring(540, 12)
          Me.NomeTomador = Registro.Substring(552, 75).Trim
          Me.TipoEnderecoTomador = Registro.Substring(627, 3).Trim
          Me.EnderecoTomador = Registro.Substring(630, 50).Trim
          ' The same 40-character split as the provider address applies here, at 680–719.
          If wVersao = 1 Then Me.NumeroTomador = Funções.FInteiro(Registro.Substring(680, 5).Trim)
          If wVersao = 1 Then Me.ComplTomador = Registro.Substring(685, 35).Trim
          If wVersao = 4 Then Me.NumeroTomador = Funções.FInteiro(Registro.Substring(680, 10).Trim)
          If wVersao = 4 Then Me.ComplTomador = Registro.Substring(690, 30).Trim
          Me.BairroTomador = Registro.Substring(720, 30).Trim
          Me.CidadeTomador = Registro.Substring(750, 50).Trim
          Me.EstadoTomador = Registro.Substring(800, 2)
          Me.CepTomador = Registro.Substring(802, 8)
          Me.EmailTomador = Registro.Substring(810, 75).Trim

          ' What follows offset 885 depends on the version: version 1 has only the description,
          ' while version 4 has the extra fields first.
          If wVersao = 1 Then
            'Versão 01 - Arquivo Layout B
            Me.NfDiscriminacao = Registro.Substring(885).Trim
            Me.Status = 1
          ElseIf wVersao = 4 Then
            'Versão 04 - Arquivo Layout A , Calendário
            Me.NfSubstituta = Registro.Substring(885, 8).Replace(" ", "0")
            Me.VrIssRecolhido = Registro.Substring(893, 15).Insert(13, ",").Replace(" ", "0")
            Me.VrIssARecolher = Registro.Substring(908, 15).Insert(13, ",").Replace(" ", "0")
            Me.PessoaIntermediario = Funções.FInteiro(Registro.Substring(923, 1))
            Me.CpfCnpjIntermediario = Registro.Substring(924, 14).Trim
            Me.CcmIntermediario = Funções.FInteiro(Registro.Substring(938, 8))
            Me.NomeIntermediario = Registro.Substring(946, 75).Trim
            Me.VrRepassePlanoDeSaude = Registro.Substring(1021, 15).Insert(13, ",").Replace(" ", "0")
            Me.VrPisPasep = Registro.Substring(1036, 15).Insert(13, ",").Replace(" ", "0")
            Me.VrCofins = Registro.Substring(1051, 15).Insert(13, ",").Replace(" ", "0")
            Me.VrInss = Registro.Substring(1066, 15).Insert(13, ",").Replace(" ", "0")
            Me.VrIrrf = Registro.Substring(1081, 15).Insert(13, ",").Replace(" ", "0")
            Me.VrCssl = Registro.Substring(1096, 15).Insert(13, ",").Replace(" ", "0")
            Me.VrCargaTributaria = Registro.Substring(1111, 15).Insert(13, ",").Replace(" ", "0")
            ' The percentage has 5 digits with 2 decimals: "01250" becomes "012,50" and reads as
            ' 12.5.
            Me.PcCargaTributaria = Registro.Substring(1126, 5).Insert(3, ",").Replace(" ", "0")
            Me.FonteCargaTributaria = Registro.Substring(1131, 10).Trim
            Me.CeiObra = CStr(Funções.FInteiro(Registro.Substring(1141, 12)))
            Me.MatriculaObra = CStr(Funções.FInteiro(Registro.Substring(1153, 12)))
            Me.MunicipioPrestacaoIbge = Funções.FInteiro(Registro.Substring(1165, 7))
            Me.SituacaoDoAceite = Registro.Substring(1172, 30).Trim
            Me.NumeroSelecaoNotasDedutoras = CStr(Funções.FInteiro(Registro.Substring(1202, 10)))
            Me.VrTotalRecebido = Registro.Substring(1212, 15).Insert(13, ",").Replace(" ", "0")
            Me.TipoConsolidacao = Funções.FInteiro(Registro.Substring(1227, 1))
            Me.NumeroNfConsolidada = Funções.FInteiro(Registro.Substring(1228, 12))
            ' The reserved block spans 1240–1371, so the description starts at 1372 and runs to
            ' the end of the line.
            Me.CampoReservado = Registro.Substring(1240, 132).Trim ' Campo Reservado
            Me.NfDiscriminacao = Registro.Substring(1372).Trim
            Me.Status = 1
          Else
            ' Any other version still fills the common fields but marks the line as discarded.
            Me.Status = 0
          End If

        Else
          'carrega o registro de linha de um arquivo texto em CSV baixado do Cytavia+
          Dim wCamposCSV() As String = NFSeCamposCSV.Split(";")
          Dim wReg() As String = Registro.Split(";")
          Dim cont As Int32 = wReg.Count ' conta os campos do Registro. Qtd esperada de Cabeçalhos do Registro 

          ' On failure TryParse writes 0, and VB copies the result back into the property after
          ' the call, so a blank or non-numeric field becomes 0 without discarding the line.
          UShort.TryParse(wReg(0), Me.TipoRegistro)
          UInteger.TryParse(wReg(1), Me.NumeroNf)
          ' Plain assignments convert the text implicitly with the current culture, so a blank or
          ' malformed value here throws and discards the whole line, unlike the TryParse fields.
          Me.EmissaoNf = wReg(2)
          Me.CodigoVerificacao = wReg(3)
          Me.TipoRps = wReg(4)
          Me.SerieRps = wReg(5)
          UInteger.TryParse(wReg(6), Me.NumeroRps)
          Me.EmissaoRps = wReg(7)
          UInteger.TryParse(Funções.FSoAlgarismos(wReg(8)), Me.CcmPrestador)
          Me.PessoaPrestador = wReg(9)
          Me.CpfCnpjPrestador = wReg(10).Replace(".", "").Replace("/", "").Replace("-", "")
          Me.NomePrestador = wReg(11)
          Me.TipoEnderecoPrestador = wReg(12)
          Me.EnderecoPrestador = wReg(13)
          UInteger.TryParse(wReg(14), Me.NumeroPrestador)
          Me.ComplPrestador = wReg(15)
          Me.BairroPrestador = wReg(16)
          Me.CidadePrestador = wReg(17)
          Me.EstadoPrestador = wReg(18)
          Me.CepPrestador = wReg(19)
          Me.EmailPrestador = wReg(20)
          Me.OpcaoSimples = wReg(21)
          Me.SituacaoNf = wReg(22)
          ' Optional dates use TryParse, so a blank cancellation or payment date leaves
          ' Date.MinValue instead of failing.
          Date.TryParse(wReg(23), Me.CancelamentoNf)
          Me.NumeroGuia = wReg(24)
          Date.TryParse(wReg(25), Me.Quitacao)
          ' Value columns are converted directly, so they must already use the current culture's
          ' decimal separator, and a blank one throws.
          Me.VrServicos = wReg(26)
          Me.VrDeducoes = wReg(27)
          Me.CodigoServicos = wReg(28)
          Me.AliquotaIss = wReg(29)
          Me.VrIss = wReg(30)
          Me.VrCredito = wReg(31)
          Me.VrIssRetido = wReg(32)
          Me.PessoaTomador = wReg(33)
          Me.CpfCnpjTomador = wReg(34).Replace(".", "").Replace("/", "").Replace("-", "")
          UInteger.TryParse(Funções.FSoAlgarismos(wReg(35)), Me.CcmTomador)
          Me.RgIeTomador = wReg(36)
          Me.NomeTomador = wReg(37)
          Me.TipoEnderecoTomador = wReg(38)
          Me.EnderecoTomador = wReg(39)
          UInteger.TryParse(wReg(40), Me.NumeroTomador)
          Me.ComplTomador = wReg(41)
          Me.BairroTomador = wReg(42)
          Me.CidadeTomador = wReg(43)
          Me.EstadoTomador = wReg(44)
          Me.CepTomador = wReg(45)
          Me.EmailTomador = wReg(46)

          ' The extra fields appear only in lines of at least 73 columns; in shorter lines they
          ' keep their defaults.
          If cont >= 73 Then
            UInteger.TryParse(wReg(47), Me.NfSubstituta)
            Decimal.TryParse(wReg(48), Me.VrIssRecolhido)
            Decimal.TryParse(wReg(49), Me.VrIssARecolher)
            UShort.TryParse(wReg(50), Me.PessoaIntermediario)
            Me.CpfCnpjIntermediario = wReg(51).Replace(".", "").Replace("/", "").Replace("-", "")
            UInteger.TryParse(Funções.FSoAlgarismos(wReg(52)), Me.CcmIntermediario)
            Me.NomeIntermediario = wReg(53)
            Decimal.TryParse(wReg(54), Me.VrRepassePlanoDeSaude)
            Decimal.TryParse(wReg(55), Me.VrPisPasep)
            Decimal.TryParse(wReg(56), Me.VrCofins)
            Decimal.TryParse(wReg(57), Me.VrInss)
            Decimal.TryParse(wReg(58), Me.VrIrrf)
            Decimal.TryParse(wReg(59), Me.VrCssl)
            Decimal.TryParse(wReg(60), Me.VrCargaTributaria)
            Decimal.TryParse(wReg(61), Me.PcCargaTributaria)
            Me.FonteCargaTributaria = wReg(62)
            Me.CeiObra = wReg(63)
            Me.MatriculaObra = wReg(64)
            UInteger.TryParse(Funções.FSoAlgarismos(wReg(65)), Me.MunicipioPrestacaoIbge)
            Me.SituacaoDoAceite = wReg(66)
            Me.NumeroSelecaoNotasDedutoras = wReg(67)
            Decimal.TryParse(wReg(68), Me.VrTotalRecebido)
            UShort.TryParse(wReg(69), Me.TipoConsolidacao)
            ULong.TryParse(wReg(70), Me.NumeroNfConsolidada)
            Me.CampoReservado = wReg(71).Trim
          End If

          ' The description runs from its column to the end of the line, index 47 in a 48-column
          ' line and 72 in a 73-column line, so semicolons inside it are kept.
          Dim wIniDiscr As Int32 = If(cont >= 73, ENFSeCamposCSV.NfDiscriminacao73, ENFSeCamposCSV.NfDiscriminacao48)
          ' A 75-field line gives start 72 and count 3, rejoining fields 72–74 with semicolons. A
          ' 48-field line gives start 47 and count 1. A 50-field line also starts at 47 and joins
          ' 47–49.
          Me.NfDiscriminacao = String.Join(";", wReg, wIniDiscr, cont - wIniDiscr)
          Me.Status = 1

        End If

        ' This check runs after both paths. A SituacaoNf other than C, T or X, compared
        ' case-sensitively, discards a line even when every field parsed, and adds the message to
        ' ObsErros.
        If {"C", "T", "X"}.Contains(Me.SituacaoNf) = False Then
          Me.ObsErros &= "Situação da NF não prevista{0}"
          Me.Status = 0
        End If
      Catch ex As Exception
      End Try

    End Sub

  End Class ' fim classe RetornoDetalheV1V4CSV

  ''' <summary>
  ''' Zero-based column indexes of a CSV detail line. The constructor mostly uses literal indexes
  ''' with the same numbering, so a change here must be matched there.
  ''' </summary>
  Public Enum ENFSeCamposCSV
    TipoRegistro = 0
    NumeroNf = 1
    EmissaoNf = 2
    CodigoVerificacao = 3
    TipoRps = 4
    SerieRps = 5
    NumeroRps = 6
    EmissaoRps = 7
    PrestadorCcm = 8
    PrestadorPessoa = 9
    CpfCnpjPrestador = 10
    NomePrestador = 11
    TipoEnderecoPrestador = 12
    EnderecoPrestador = 13
    NumeroPrestador = 14
    ComplPrestador = 15
    BairroPrestador = 16
    CidadePrestador = 17
    EstadoPrestador = 18
    CepPrestador = 19
    EmailPrestador = 20
    OpcaoSimples = 21
    NfSituacao = 22
    CancelamentoNf = 23
    NumeroGuia = 24
    Quitacao = 25
    VrServicos = 26
    VrDeducoes = 27
    CodigoServicos = 28
    AliquotaIss = 29
    VrIss = 30
    VrCredito = 31
    VrIssRetido = 32
    PessoaTomador = 33
    CpfCnpjTomador = 34
    CcmTomador = 35
    RgIeTomador = 36
    NomeTomador = 37
    TipoEnderecoTomador = 38
    EnderecoTomador = 39
    NumeroTomador = 40
    ComplTomador = 41
    BairroTomador = 42
    CidadeTomador = 43
    EstadoTomador = 44
    CepTomador = 45
    EmailTomador = 46
    ''' <summary>
    ''' NfDiscriminacao48 and NfSubstituita share 47 because that column is the description in a
    ''' 48-column line but feeds NfSubstituta in a 73-column line.
    ''' </summary>
    NfDiscriminacao48 = 47
    NfSubstituita = 47
    VrIssRecolhido = 48
    VrIssARecolher = 49
    PessoaIntermediario = 50
    CpfCnpjIntermediario = 51
    CcmIntermediario = 52
    NomeIntermediario = 53
    VrRepassePlanoDeSaude = 54
    VrPisPasep = 55
    VrCofins = 56
    VrInss = 57
    VrIrrf = 58
    VrCssl = 59
    VrCargaTributaria = 60
    PcCargaTributaria = 61
    FonteCargaTributaria = 62
    CeiObra = 63
    MatriculaObra = 64
    MunicipioPrestacaoIbge = 65
    SituacaoDoAceite = 66
    NumeroSelecaoNotasDedutoras = 67
    VrTotalRecebido = 68
    TipoConsolidacao = 69
    NumeroNfConsolidada = 70
    CampoReservado = 71
    ''' <summary>
    ''' In lines of 73 or more fields, the description starts here and also takes every further
    ''' field.
    ''' </summary>
    NfDiscriminacao73 = 72
  End Enum

End Class
