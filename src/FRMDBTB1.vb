' Imports bank collection return files in the 400-character CNAB layout and applies them to titles
' in TB_DBT. Load loops over a file dialog, renaming each new file after its header records until
' an already renamed one is picked. It then parses the records into DvwResumo, one row per header,
' and DvwTitulos, one row per title, collecting errors that keep ProcessarBtn disabled.
' ProcessarBtn turns those grid rows into database writes, advances each account's return number
' and moves the file to Processados. On closing, QR code images are generated and uploaded for
' TB_DFJ rows that lack an image URL.
Imports System.Collections.Generic
Imports System.IO
Imports System.Windows.Forms
Imports QRCoder

''' <summary>
''' Module-level fields carry state across handlers. Load fills the grids and sets the occurrence
''' lists, paths and per-account settings, and ProcessarBtn_Click and the closing handler read them
''' back, so each opening of the form serves one return file.
''' </summary>
Public Class FRMDBTB1
    ''' <summary>
    ''' Counts entries into FormClosing. Only the first pass runs UploadPendente, so a close that
    ''' was cancelled to show the upload grid just saves the folder the next time.
    ''' </summary>
    Dim PassandoAqui As Integer = 0
    ''' <summary>
    ''' Penalty percentage and monthly interest percentage read once at load. When a type 2 title is
    ''' paid late they replace the rates read from the title itself.
    ''' </summary>
    Dim wMultaMotoristas, wMoraMesMotoristas As Decimal
    '
    Dim sr As StreamReader                  'Arquivo texto Csv
    Dim wRegistro As String                 'Registro
    ''' <summary>
    ''' Record counter compared with the six-digit sequence at positions 395 to 400 of each record.
    ''' It restarts at 0 on every trailer record, so each header/trailer block is numbered from 1.
    ''' </summary>
    Dim wNumeroSequencial As UInteger = 0
    Dim wNumeroSequencialStr As String
    ''' <summary>
    ''' Last header parsed in the main pass. Its bank code decides how the following transaction
    ''' records are parsed and which account lookup applies.
    ''' </summary>
    Dim wHeader As Cobranca.RetornoHeader
    ''' <summary>
    ''' Current transaction record. Its due date, discounts and occurrence code feed the title
    ''' lookup and the late-payment math.
    ''' </summary>
    Dim wTransacao As Cobranca.RetornoTransacao
    Dim wSelect As String                   'Instrução select SQL
    ''' <summary>
    ''' Account resolved from the most recent header. Every transaction row takes its Conta from it
    ''' until the next header arrives.
    ''' </summary>
    Dim cCTA As CTA
    ''' <summary>
    ''' Headers gathered while pre-scanning a newly chosen file. One segment of the new file name is
    ''' built from each of them.
    ''' </summary>
    Dim lHeader As New List(Of Cobranca.RetornoHeader)
    ''' <summary>
    ''' File name split on dots. Seven or more parts mark a file already renamed by this form, and
    ''' the first four parts are read as bank, agency, account and return number.
    ''' </summary>
    Dim aNomeArquivo() As String            'Nome do arquivo
    Dim wBanco As Integer                   'Número do banco na cobrança
    Dim wAgencia As Integer                 'Agencia na cobrança
    Dim wConta As Integer                   'Número da conta na cobrança
    Dim wRetorno As Integer                 'Número do retorno
    Dim wDocumento As Integer               'Nosso numero
    Dim wNovoNomeArquivo As String          'Novo nome do arquivo do retorno
    Dim wNossoNumero As Long                'Nosso número numérico
    Dim wOcorrencia As Integer              'Ocorrência do retorno do banco
    Dim wRejeicoes As String                'Rejeições do retorno
    ''' <summary>
    ''' Counted separately from the error text. The first holds codes found in the configured lists,
    ''' the second codes found in none of them.
    ''' </summary>
    Dim wOcorrenciasPrevistas As Integer    'Contador de ocorrências conhecidas
    Dim wOcorrenciasNaoPrevistas As Integer 'Contador de ocorrências não conhecidas
    ''' <summary>
    ''' Rows whose observation ended up non-empty. A non-zero count triggers a warning after an
    ''' error-free load.
    ''' </summary>
    Dim TitulosComObs As Integer            'Contador de títulos com observações
    ''' <summary>
    ''' Per-block totals. They are reset at each trailer record and rewritten into the summary row
    ''' of the current header after every title, so each summary row shows only its own block.
    ''' </summary>
    Dim TotalQtTitulos As Integer           'Total de documentos
    Dim TotalVrSistema As Decimal           'Total de vr na data de vcto
    Dim TotalVrTitulo As Decimal            'Total do valor dos títulos
    Dim TotalVrTarifa As Decimal            'Total das tarifas
    Dim TotalVrDescontos As Decimal         'Total dos descontos
    Dim TotalVrMultaMora As Decimal         'Total de multa e mora
    Dim TotalVrPrincipal As Decimal         'Total principal
    Dim TotalVrIof As Decimal               'Total valor do iof
    Dim TotalVrAbatimento As Decimal        'Total valor do abatimento
    Dim TotalVrOutros As Decimal            'Total outros valores
    ''' <summary>
    ''' Cleared by any record error and never set back during the load. Its final value becomes
    ''' ProcessarBtn.Enabled, so a single bad record blocks the whole file.
    ''' </summary>
    Dim Processar As Boolean = True         'Booleano
    ''' <summary>
    ''' One line per problem, prefixed with the zero-padded record number, e.g. "0007: registro com
    ''' tamanho incorreto: 398 (o correto seria 400)". It is shown in BaixasTxt when the load ends
    ''' with errors.
    ''' </summary>
    Dim Erros As String = ""                'String de erros
    ''' <summary>
    ''' Index of the summary row added for the current header. Title totals are written into this
    ''' row.
    ''' </summary>
    Dim iResumo As Integer                  'Número da linha no dataview do resumo
    ''' <summary>
    ''' Index of the last title row. A following type 5 record writes its QR data into this same
    ''' row.
    ''' </summary>
    Dim iTitulos As Integer                 'Número da linha no dataview dos títulos baixados
    ''' <summary>
    ''' Title kind from the lookup: 1 from the TB_FTR query, 2 from the TB_FTM query, 0 when nothing
    ''' matched. Being a field, it still holds the first candidate's result when the second
    ''' candidate is checked.
    ''' </summary>
    Dim wTipo As Integer                    'Carteira
    ''' <summary>
    ''' Title amount from the database. For some type 2 titles it is raised by the on-time discount
    ''' before penalties are computed.
    ''' </summary>
    Dim wVrSistema As Decimal               'Valor do sistema
    Dim wVrDesconto As Decimal              'Valor do desconto a conceder ao associado (Mensalidade)
    Dim wHistDescPagtoEmDia As Integer = 421#
    ''' <summary>
    ''' On-time discount of a type 2 title, from FtmDescPagtoEmDia. The type 1 query always yields
    ''' 0.00 here.
    ''' </summary>
    Dim wVrDescPagtoEmDia As Decimal        'Valor do desconto por pagamento em dia
    Dim wEmpresa As Integer                 'Cedente
    Dim wContrato As String                 'Contrato
    Dim wPrefixo As String                  'Prefixo da fatura
    Dim wNomeSacado As String               'Nome do sacado
    Dim wVencimento As Date                 'Vencimento do título
    ''' <summary>
    ''' Due date reported by the bank, compared with the stored one to list changed due dates.
    ''' </summary>
    Dim wNovoVencimento As Date             'Novo vencimento do título
    ''' <summary>
    ''' Counter and message text for titles whose bank due date differs. Both are reset on each pass
    ''' of the dialog loop, and the message is shown only after an error-free load.
    ''' </summary>
    Dim wQtNovosVencimentos As Integer      'Quantidade de títulos com mudança de vencimento 
    Dim wNovosVencimentos As String         'Observação com os vencimentos alterados nesse movimento
    ''' <summary>
    ''' Situation read from TB_DBT, or -1 when no title matched. ProcessarBtn only acts on rows
    ''' where it is 1.
    ''' </summary>
    Dim wSituacao As Integer                'Situaçã de Dbt
    Dim wObs As String                      'Observação
    ''' <summary>
    ''' Result of FProximoDiaUtil on the due date and aFeriadosFixos. A payment dated after it is
    ''' treated as late; one on or before it is not.
    ''' </summary>
    Dim PagamentoPrevisto As Date           'Data prevista do pagamento
    ''' <summary>
    ''' Both are stored as fractions: penalty percent / 100, and monthly interest percent / 30 /
    ''' 100. For example, 1% a month gives about 0.000333 per day.
    ''' </summary>
    Dim wPcMulta, wPcMora As Decimal        'Percentuais de multa e mora
    Dim wVrMulta, wVrMora As Decimal        'Valores de multa e mora
    ''' <summary>
    ''' Days counted from the due date itself, not from PagamentoPrevisto, to the payment date. It
    ''' stays 0 unless the payment is late.
    ''' </summary>
    Dim wAtraso As Integer                  'Dias de atraso
    ''' <summary>
    ''' Expected amount: the stored value plus penalty and interest. It is compared with principal
    ''' plus fee to get the difference and its percentage.
    ''' </summary>
    Dim wVrPrevisto As Decimal              'Valor contratual previsto
    Dim wVrRecebido As Decimal              'Valor recebido
    Dim wVrDiferenca As Decimal             'Valor da diferença
    Dim wPcDiferenca As Decimal             'Percentual da diferença
    ''' <summary>
    ''' Folder of return files, kept between sessions through FFrmLoadWLS and FFrmSaveWLS.
    ''' </summary>
    Dim PastaRetornos As String             'URL default da pasta de retornos
    Dim PastaProcessados As String          'Pasta processados
    ''' <summary>
    ''' Target path under Processados. ProcessarBtn may add "(com obs)" to it before moving the
    ''' file.
    ''' </summary>
    Dim ArquivoProcessado As String         'Arquivo a ser movido para processados
    Dim wDbtFtrFtmBaixa As String           'Instrução para baixar o título
    Dim wUpdate As String                   'Instrução update SQL
    ''' <summary>
    ''' Occurrence code lists, read as text at each header. An occurrence matches when its code, as
    ''' formatted by FValorZ(code, 2, 0), is found inside these strings.
    ''' </summary>
    Dim wOcorrenciasRecebimento As String   'Devem ser consideradas como recebimento
    Dim wOcorrenciasOutros As String        'Outras ocorrências que não devem ser consideradas como recebimento
    Dim wOcorrenciasDesconsiderar As String 'Ocorrências que não avaliamos que serão desconsideradas
    ''' <summary>
    ''' Code of the due-date change occurrence. ProcessarOcorrencia passes it to SQL, where it
    ''' selects the branch that moves the due date.
    ''' </summary>
    Dim wOcorrenciaAltVencimento As String  'Ocorrência alteração de vencimento no banco
    ''' <summary>
    ''' PIX text pieces per account: prefix, title part and suffix. They are read at each header and
    ''' read again per row in ProcessarBtn.
    ''' </summary>
    Dim wPixBanco As String                 'Início da url para montar o código do pix na cobrança
    Dim wPixTitulo As String                'Início da url para montar o código do pix na cobrança
    Dim wPixEmpresa As String               'Final para url para montar o código do pix na cobrança
    ''' <summary>
    ''' QR data from the type 5 record that follows a title: the URL fragment and the transaction
    ''' id.
    ''' </summary>
    Dim wUrlQrCode, wTxIdQrCode As String   'Url e TXID do QR Code
    ''' <summary>
    ''' CRC16 as returned by Funções.CRC16. The next two fields hold that value parsed as a number
    ''' and its hex form, which is appended to the PIX text.
    ''' </summary>
    Dim sUrlQrCode As String
    Dim lUrlQrCode As Long
    Dim hUrlQrCode As String
    ''' <summary>
    ''' Titles in the file that carried a non-empty QR URL.
    ''' </summary>
    Dim wQtTitulosComQrCode As Integer      'C quantidade de títulos que possuem QR code
    Dim PermitirRetornoForaDeSequencia As Boolean   'True = se o retorno estiver fora de sequência, oferecer a possibilidade de continuar (último retorno + 1 = este retorno)
    '
    Dim wUpLoadPendente As Integer          'Contador de uploads pendentes
    ''' <summary>
    ''' Upload tallies of UploadPendente. FormClosing compares them with the pending count to decide
    ''' whether to keep the form open.
    ''' </summary>
    Dim wUpLoadRealizado As Integer         'Contador de uploads realizados
    Dim wUpLoadNaoRealizado As Integer      'Contador de uploads não realizados
    Dim wStatus As String                   'Retorno de sql ou upload
    ''' <summary>
    ''' Column specs passed to FDvwCreate, each "name|header|code". The names are the keys used with
    ''' Item(...) throughout this form, so renaming one here means renaming every lookup of it.
    ''' </summary>
    Dim aDvwResumo() As String = {"LiteralRetorno|arquivo|E", "LiteralServico|serviço|E", "NomeBanco|banco|E", "Agencia|agência|D", "Conta|conta|D", "NumeroRetorno|nº retorno|D", "Obs|obs|E",
                                  "DataGeracao|gerado em|C", "DataCredito|creditado em|C", "NomeEmpresa|cedente|E", "QtTitulos|qt.títulos|D", "VrSistema|vr.sistema|D", "VrTitulo|vr.títulos|D",
                                  "VrTarifa|tarifa|D", "VrDescontos|descontos|D", "VrMultaMora|multa/mora|D", "VrPrincipal|creditado|D", "VrIof|iof|D", "VrAbatimento|abatimento|D", "VrOutros|outros|D",
                                  "CtaConta|cta.sistema|D"}
    ''' <summary>
    ''' Title grid layout. Seq keeps the row's position in the file so ProcessarBtn can sort back to
    ''' file order. UrlQrCode and TxIdQrCode are filled by the type 5 record.
    ''' </summary>
    Dim aDvwTitulos() As String = {"Conta|conta|D", "NossoNumeroB|nosso número|D", "Vencimento|vencimento|C", "NovoVencimento|novo vcto|C", "Pagamento|pagamento|C", "Atraso|atraso|D", "VrSistema|vr.sistema|D",
                                  "VrDesc|vr.desc|D", "VrPrincipal|creditado|D", "VrDiferenca|diferença|D", "PcDiferenca|dif %|D", "Obs|obs|E", "VrTarifa|tarifa|D", "VrDescontos|desconto|D", "VrMultaMora|multa/mora|D",
                                  "Contrato|contrato|D", "Prefixo|prefixo|D", "NomeSacado|sacado|E", "Situacao|situação|C", "Ocorrencia|ocorrência|D", "CodigoLiquidacao|liquidação|C", "Erros|erros|E", "Credito|crédito|C", "VrTitulo|vr.retorno|D",
                                  "VrIof|iof|D", "VrAbatimento|abatimento|D", "VrOutros|outros|D", "CodigoBanco|banco|D", "AgenciaCobradora|agência|D", "Carteira|carteira|D", "EspecieTitulo|esp.título|C",
                                  "NumDocumento|núm.documento|D", "Empresa|empresa|D", "Tipo|tipo|D", "Documento|documento|D", "UrlQrCode|URL QR code|E", "TxIdQrCode|TXID QR code|E", "Seq|seq|D"}
    ''' <summary>
    ''' DFJ record reloaded for each pending row by UploadPendente.
    ''' </summary>
    Dim cDFJ As DFJ                         'Documento/foto/justificativa
    '
    Private Sub FRMDBTB1_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Any exception from here to the end of the load goes to FErro.
        Try
            'Verificar se há valores programados para multa e mora dos motoristas
            wMultaMotoristas = Funções.Fdecimal(Funções.FOcrSelect("Motoristas: multa"))
            wMoraMesMotoristas = Funções.Fdecimal(Funções.FOcrSelect("Motoristas: mora/mês"))
            FDvwBotaoDireitoMouse(DvwResumo)
            FDvwBotaoDireitoMouse(DvwTitulos)
            Me.MdiParent = MDIPrincipal
            Me.AcceptButton = ProcessarBtn
            Me.CancelButton = SairBtn
            PastaRetornos = FFrmLoadWLS(Me, True, True)
            FTxtReadOnly(StatusTxt, True, False, True, True, True)
            BaixasTxt.Visible = False
            ArquivoOfd.AddExtension = True
            ArquivoOfd.CheckFileExists = True
            ArquivoOfd.CheckPathExists = True
            ' The saved folder becomes the dialog's starting folder only when it contains a
            ' backslash.
            If PastaRetornos.Contains("\") Then ArquivoOfd.InitialDirectory = PastaRetornos
            ArquivoOfd.Filter = "Arquivos de retorno|*.ret"
            ArquivoOfd.Title = "JalviRen - selecione o arquivo a ser processado"
            ArquivoOfd.FileName = ""
            ' Each pass does one of three things: it leaves the form, it exits the loop for an
            ' already renamed file whose account exists, or it renames the picked file and shows
            ' the dialog again so the user picks the renamed one.
            While True      'Loop infinito, interrompido com Close no abandono de arquivos na pasta Processados
                wQtNovosVencimentos = 0
                wNovosVencimentos = ""
                ' Cancelling the dialog closes the form without processing anything.
                If ArquivoOfd.ShowDialog() <> Windows.Forms.DialogResult.OK Then Me.Close() : Exit Sub
                ' Files inside a Processados folder are refused, whatever the case of the name or
                ' the kind of separator.
                If ArquivoOfd.FileName.ToLower.Replace("/", "\").Contains("\processados") Then FSemErrosAlertas("Não é permitido processar arquivos na pasta PROCESSADOS", "") : Me.Close() : Exit Sub
                ' Name without its folder, split on dots. For example, bank, agency, account,
                ' return number, year, month, day and extension give eight parts.
                aNomeArquivo = ArquivoOfd.FileName.Substring(ArquivoOfd.FileName.LastIndexOfAny({"\"c, "/"c}) + 1).Split(".")
                If aNomeArquivo.Count >= 7 Then     'Arquivo jé processado - veio de dentro da rotina, no processamento ele foi renomeado
                    ' UInt32.TryParse leaves 0 for a part that is not a number, so the check below
                    ' sends such names on to the content scan instead.
                    UInt32.TryParse(aNomeArquivo(0), wBanco)
                    UInt32.TryParse(aNomeArquivo(1), wAgencia)
                    UInt32.TryParse(aNomeArquivo(2), wConta)
                    UInt32.TryParse(aNomeArquivo(3), wRetorno)
                    If wBanco > 0 And wAgencia > 0 And wConta > 0 And wRetorno > 0 Then     'Dados no nome do arquivo
                        ' Account matched by the bank, agency and account taken from the name; the
                        ' first row found is used.
                        wSelect = $"select top 1 TB_CTA.*, EprPessoa, EprCpfCnpj, EprNome from TB_CTA{vbCrLf}left join TB_EPR on EprEmpresa=CtaEmpresa{vbCrLf}where CtaBcoCodigo={wBanco} and CtaAgencia={wAgencia} and CtaBcoConta={wConta}"
                        cCTA = New CTA(wSelect)
                        ' Unknown account: the jump lands on End While, so the dialog is shown
                        ' again.
                        If cCTA.StatusLeitura <> 1 Then FSemErrosAlertas($"Conta Inexistente{vbCrLf}{vbCrLf}Banco: {wBanco} Agência: {wAgencia} Conta: {wConta}", "") : GoTo ArquivoInvalido
                        ' The only exit of the loop other than closing the form. The rest of Load
                        ' works on this file.
                        Exit While
                    End If
                End If
                ' Pre-scan of a file not yet renamed. It checks the layout and collects the header
                ' records needed to build the standard name.
                sr = New StreamReader(ArquivoOfd.FileName)
                ' Headers are cleared on every pick, so a name never mixes headers from two files.
                lHeader.Clear()
                '
                'Para cada arquivo informado, verificar se o mesmo está compatível com o nome de arquivo de retorno CNAB400
                Do While Not sr.EndOfStream
                    ' Every line must be 400 characters long and the first must start with "0".
                    ' Any other line stops the scan, but headers already read are still used for
                    ' the name.
                    wRegistro = sr.ReadLine                     'Ler o registro
                    'Primeiro registro tem que ser o HEADER
                    If wRegistro.Length <> 400 Or (lHeader.Count = 0 And Not wRegistro.StartsWith("0")) Then FSemErrosAlertas("O conteúdo deste arquivo não é de um retorno CNAB400", "") : sr.Close() : Exit Do
                    'Começando por zero é HEADER
                    If wRegistro.StartsWith("0") Then
                        ' A header whose StatusRegistro is 0 stops the scan.
                        wHeader = New Cobranca.RetornoHeader(wRegistro)                                     'Header, conferência para gerar o nome do arquivo
                        If wHeader.StatusRegistro = 0 Then FSemErrosAlertas("Informações da conta creditada com erro (HEADER)", "") : sr.Close() : Exit Do
                        ' For bank codes in this set, the account is found from the header's
                        ' collection code through BuscarConta.
                        If {EBancoNumero.DoBrasil, EBancoNumero.Bradesco}.Contains(wHeader.CodigoBanco) Then
                            cCTA = Cobranca.RetornoHeader.BuscarConta(wHeader)                              'Buscar a conta
                            If cCTA.StatusLeitura = 0 Then FSemErrosAlertas($"Não há conta do {wHeader.NomeBanco} com código de cobrança {wHeader.Cobranca} (HEADER)", "") : sr.Close() : Exit Do
                            ' Bank code 1: the header's agency, account and check digits must
                            ' equal the stored account's, or the scan stops.
                            If wHeader.CodigoBanco = 1 Then     'Do Brasil: código do convênio de oito e não seis posições
                                If wHeader.Agencia <> cCTA.Agencia Or wHeader.AgenciaDv <> cCTA.AgenciaDc Or wHeader.Conta <> cCTA.BcoConta Or wHeader.ContaDv <> cCTA.BcoContaDc Then JalviRenFuncoes.FMsg($"{wHeader.CodigoBanco}-{wHeader.NomeBanco} / {wHeader.Cobranca}{L}{L}Os dados da conta no retorno estão divergentes", MessageBoxIcon.Exclamation) : sr.Close() : Exit Do
                            Else                                'Bradesco: código do convênio de seis e não sete posições
                                ' Other bank in the set: the stored agency and account replace the
                                ' header's, so the new name carries the account's own numbers.
                                wHeader.Agencia = cCTA.Agencia
                                wHeader.AgenciaDv = cCTA.AgenciaDc
                                wHeader.Conta = cCTA.BcoConta
                                wHeader.ContaDv = cCTA.BcoContaDc
                            End If
                        End If
                        ' Headers of banks outside the set keep their own agency and account.
                        lHeader.Add(wHeader)
                    End If
                Loop
                sr.Close()
                If lHeader.Count > 0 Then
                    wNovoNomeArquivo = ""
                    For i = 0 To lHeader.Count - 1
                        ' One segment per header: zero-padded
                        ' bank(3).agency(4).account(7).return(6), then the generation date as
                        ' yyyy.MM.dd. For example, bank 1, agency 123, account 4567, return 12
                        ' begins "001.0123.0004567.000012.". Several headers are joined with "│".
                        wNovoNomeArquivo &= $"{If(wNovoNomeArquivo <> "", "│", "")}{lHeader(i).CodigoBanco.ToString.PadLeft(3, "0")}.{lHeader(i).Agencia.ToString.PadLeft(4, "0")}.{lHeader(i).Conta.ToString.PadLeft(7, "0")}.{lHeader(i).NumeroRetorno.ToString.PadLeft(6, "0")}.{Format(lHeader(i).DataGeracao, "yyyy.MM.dd")}"
                    Next
                    ' The new name stays in the picked file's folder and gets the .ret extension.
                    wNovoNomeArquivo = ArquivoOfd.FileName.Substring(0, ArquivoOfd.FileName.LastIndexOfAny({"\"c, "/"c})) & "\" & wNovoNomeArquivo & ".ret"
                    ' When the target name already exists, nothing is renamed and the dialog comes
                    ' back.
                    If File.Exists(wNovoNomeArquivo) Then           'Já existe um arquivo com o padrão dos retornos
                        FSemErrosAlertas("Já existe na pasta um arquivo com o nome:" & vbCrLf & vbCrLf & wNovoNomeArquivo, "")
                    Else                                            'Verificado se não existe arquivo com nome idêntico, renomear
                        ' Rename moves the file. The dialog then reopens in its folder so the
                        ' renamed file can be picked, and that pick passes the seven-part test
                        ' above.
                        Rename(ArquivoOfd.FileName, wNovoNomeArquivo)
                        ArquivoOfd.FileName = wNovoNomeArquivo
                        PastaRetornos = wNovoNomeArquivo.Substring(0, wNovoNomeArquivo.LastIndexOf("\"))
                        ArquivoOfd.InitialDirectory = PastaRetornos
                    End If
                End If
' Target of the unknown-account jump. It falls through to End While and another pass of the loop.
ArquivoInvalido:
            End While               'Loop infinito, interrompido com Close no abandono de arquivos na pasta Processados
            '
            'Arquivo escolhido é válido - leitura dos registros
            PastaProcessados = ArquivoOfd.FileName.Substring(0, ArquivoOfd.FileName.LastIndexOfAny({"\"c, "/"c})) & "\Processados"     'Pasta Processados
            PastaRetornos = ArquivoOfd.FileName.Substring(0, ArquivoOfd.FileName.LastIndexOfAny({"\"c, "/"c}))                          'Pasta com os arquivos de retorno
            ' Inserts "\Processados" before the last separator; for example, C:\ret\a.ret becomes
            ' C:\ret\Processados\a.ret.
            ArquivoProcessado = ArquivoOfd.FileName.Insert(ArquivoOfd.FileName.LastIndexOfAny({"\"c, "/"c}), "\Processados")            'Novo nome do arquivo após processado
            FFrmWait(Me)
            ' Grids are created empty here, and rows are added as records are read.
            FDvwCreate(DvwResumo, aDvwResumo, False, "")
            FDvwCreate(DvwTitulos, aDvwTitulos, False, "")
            '
            'Processar o arquivo
            sr = New StreamReader(ArquivoOfd.FileName)
            ' Counters and occurrence lists start empty. The lists are refilled by each header
            ' record.
            wQtTitulosComQrCode = 0
            wOcorrenciasPrevistas = 0
            wOcorrenciasNaoPrevistas = 0
            wOcorrenciasRecebimento = ""
            wOcorrenciasOutros = ""
            wOcorrenciasDesconsiderar = ""
            '
            Do While Not sr.EndOfStream
                ' The status box shows the running record number, and the same number, padded to
                ' four digits, prefixes the error lines.
                wNumeroSequencial += 1
                FTxtTextoCor(StatusTxt, "Processando registro: " & wNumeroSequencial, Color.Yellow, True)
                wNumeroSequencialStr = wNumeroSequencial.ToString.PadLeft(4, "0")
                wRegistro = sr.ReadLine                     'Ler o registro
                'Primeiro registro tem que ser o HEADER
                If wNumeroSequencial = 1 And Not wRegistro.StartsWith("0") Then FSemErrosAlertas("Arquivo sem informações da conta creditada (HEADER)", "") : Me.Close() : Exit Sub
                ' Length or sequence errors skip only the current record. Reading goes on so every
                ' problem is reported in one pass.
                If wRegistro.Length <> 400 Then                                                                     'Tamanho incorreto
                    Erros &= $"{wNumeroSequencialStr}: registro com tamanho incorreto: {wRegistro.Length} (o correto seria 400){vbCrLf}"
                    Processar = False
                    GoTo ProximoRegistro
                ElseIf Val(wRegistro.Substring(394, 6)) <> wNumeroSequencial Then                                   'Número sequêncial incorreto
                    Erros &= $"{wNumeroSequencialStr}: registro com número de seqüencia incorreto: {Val(wRegistro.Substring(394, 6))}{vbCrLf}"
                    Processar = False
                    GoTo ProximoRegistro
                End If
                ' Accepted record types are 0 header, 5 extra data and 9 trailer; 1 and 7 go to
                ' the transaction branch. Any other type is an error.
                If Not {"0", "1", "5", "7", "9"}.Contains(wRegistro.Substring(0, 1)) Then
                    Erros &= $"{wNumeroSequencialStr}: tipo de registro não previsto: {wRegistro.Substring(0, 1)}{vbCrLf}"
                    Processar = False
                    GoTo ProximoRegistro
                End If
                If wRegistro.StartsWith("5") Then
                    'Registro de créditos
                    If wRegistro.Substring(1, 4) = "1000" Then 'Serviço QRCODE outros QRCODES lançados como 1400
                        ' Service "1000" at positions 2 to 5. The QR URL (positions 141 to 217)
                        ' and the transaction id (positions 218 to 252) go into the last title row
                        ' added.
                        iTitulos = DvwTitulos.RowCount - 1
                        wUrlQrCode = wRegistro.Substring(140, 77).Trim
                        wTxIdQrCode = wRegistro.Substring(217, 35).Trim
                        DvwTitulos.Item("UrlQrCode", iTitulos).Value = wUrlQrCode
                        DvwTitulos.Item("TxIdQrCode", iTitulos).Value = wTxIdQrCode
                        ' Only a non-empty URL counts as a title with a QR code and requires the
                        ' account's PIX settings.
                        If wUrlQrCode <> "" Then
                            wQtTitulosComQrCode += 1
                            ' The PIX prefix, title part and suffix are read per account at the
                            ' header. ProcessarBtn builds the full PIX text from the title's account
                            ' settings, so a file with QR data is blocked without them.
                            If wPixBanco = "" Or wPixTitulo = "" Or wPixEmpresa = "" Then
                                Erros &= $"{wNumeroSequencialStr}: Dados conta sem informações do PIX x retorno com PIX{vbCrLf}"
                                Processar = False
                            End If
                        End If
                    Else
                        ' Any other service code in a type 5 record is an error.
                        Erros &= $"{wNumeroSequencialStr}: registro tipo 5 com serviço não previsto: {wRegistro.Substring(1, 4)}{vbCrLf}"
                        Processar = False
                    End If
                ElseIf wRegistro.StartsWith("9") Then
                    'Registro final - zerar contadores
                    wNumeroSequencial = 0 : TotalQtTitulos = 0 : TotalVrSistema = 0 : TotalVrTitulo = 0 : TotalVrTarifa = 0 : TotalVrIof = 0 : TotalVrAbatimento = 0 : TotalVrDescontos = 0 : TotalVrPrincipal = 0
                    TotalVrMultaMora = 0 : TotalVrOutros = 0
                ElseIf wRegistro.StartsWith("0") Then
                    'Dados da conta creditada
                    wHeader = New Cobranca.RetornoHeader(wRegistro)
                    ' A bad header stops the whole load and closes the form.
                    If wHeader.StatusRegistro = 0 Then FSemErrosAlertas("Informações da conta creditada com erro (HEADER)", "") : Me.Close() : Exit Sub
                    '
                    'Ocorrências do registro de transação de retorno (tipo 1)
                    wOcorrenciasRecebimento = FTexto(FOcrSelect("DIVERSOS", "Cobrança Retorno Ocorrências recebimento", "JalviRen"), 0)
                    wOcorrenciasOutros = FTexto(FOcrSelect("DIVERSOS", "Cobrança Retorno Ocorrências outros", "JalviRen"), 0)
                    wOcorrenciasDesconsiderar = FTexto(FOcrSelect("DIVERSOS", "Cobrança Retorno Ocorrências desconsiderar", "JalviRen"), 0)
                    wOcorrenciaAltVencimento = FTexto(FOcrSelect("DIVERSOS", "Cobrança Retorno Ocorrências vencimento alterado no banco", "JalviRen"), 0)
                    ' Same account rules as in the pre-scan, but a failure here ends the load and
                    ' closes the form.
                    If {EBancoNumero.DoBrasil, EBancoNumero.Bradesco}.Contains(wHeader.CodigoBanco) Then
                        cCTA = Cobranca.RetornoHeader.BuscarConta(wHeader)                              'Buscar a conta
                        If cCTA.StatusLeitura = 0 Then FSemErrosAlertas($"Não há conta do {wHeader.NomeBanco} com código de cobrança {wHeader.Cobranca} (HEADER)", "") : sr.Close() : Me.Close() : Exit Sub
                        If wHeader.CodigoBanco = 1 Then     'Do Brasil: código do convênio de oito e não seis posições
                            If wHeader.Agencia <> cCTA.Agencia Or wHeader.AgenciaDv <> cCTA.AgenciaDc Or wHeader.Conta <> cCTA.BcoConta Or wHeader.ContaDv <> cCTA.BcoContaDc Then
                                JalviRenFuncoes.FMsg($"{wHeader.CodigoBanco}-{wHeader.NomeBanco} / {wHeader.Cobranca}{L}{L}Os dados da conta no retorno estão divergentes", MessageBoxIcon.Exclamation) : sr.Close() : Me.Close() : Exit Sub
                            End If
                        Else                            'Bradesco: código do convênio de seis e não sete posições
                            wHeader.Agencia = cCTA.Agencia
                            wHeader.AgenciaDv = cCTA.AgenciaDc
                            wHeader.Conta = cCTA.BcoConta
                            wHeader.ContaDv = cCTA.BcoContaDc
                        End If
                    ElseIf wHeader.CodigoBanco = 341 Then   'Itaú
                        ' Bank 341: the account is found directly by the bank, agency and account
                        ' in the header.
                        wSelect = $"select TB_CTA.*, EprPessoa, EprCpfCnpj, EprNome from TB_CTA{vbCrLf}left join TB_EPR on EprEmpresa=CtaEmpresa{vbCrLf}where CtaBcoCodigo={wHeader.CodigoBanco} and CtaAgencia={wHeader.Agencia} and CtaBcoConta={wHeader.Conta}"
                        cCTA = New CTA(wSelect)
                        If cCTA.StatusLeitura = 0 Then FSemErrosAlertas($"Conta não cadastrada: banco {wHeader.CodigoBanco} / agência: {wHeader.Agencia} / conta: {wHeader.Conta}", "") : sr.Close() : Me.Close() : Exit Sub
                    End If
                    ' Per-account settings keyed by cCTA.Conta: whether a return ahead of sequence
                    ' may be accepted, and the PIX pieces checked by type 5 records.
                    PermitirRetornoForaDeSequencia = Funções.FBoolean(Funções.FOcrSelect($"FRMDBTB1-Permitir retorno fora de sequência na conta {cCTA.Conta}"))
                    wPixBanco = Funções.FTexto(Funções.FOcrSelect($"Cobrança conta {cCTA.Conta} / pix banco"), 0)
                    wPixTitulo = Funções.FTexto(Funções.FOcrSelect($"Cobrança conta {cCTA.Conta} / pix título"), 0)
                    wPixEmpresa = Funções.FTexto(Funções.FOcrSelect($"Cobrança conta {cCTA.Conta} / pix empresa"), 0)
                    '
                    'Dados da conta para o resumo
                    DvwResumo.Rows.Add()
                    iResumo = DvwResumo.RowCount - 1
                    DvwResumo.Item("LiteralRetorno", iResumo).Value = wHeader.LiteralRetorno
                    DvwResumo.Item("LiteralServico", iResumo).Value = wHeader.LiteralServico
                    DvwResumo.Item("NomeBanco", iResumo).Value = wHeader.NomeBanco
                    DvwResumo.Item("Agencia", iResumo).Value = wHeader.Agencia
                    DvwResumo.Item("Conta", iResumo).Value = $"{wHeader.Conta}-{wHeader.ContaDv}"
                    DvwResumo.Item("NumeroRetorno", iResumo).Value = wHeader.NumeroRetorno
                    DvwResumo.Item("DataGeracao", iResumo).Value = Funções.FData(wHeader.DataGeracao)
                    DvwResumo.Item("DataCredito", iResumo).Value = Funções.FData(wHeader.DataCredito)
                    DvwResumo.Item("NomeEmpresa", iResumo).Value = wHeader.NomeEmpresa
                    ' CtaConta feeds the return-number update in ProcessarBtn.
                    DvwResumo.Item("CtaConta", iResumo).Value = cCTA.Conta
                    ' Keeps the number stored at load time. ProcessarBtn puts it in the WHERE
                    ' clause of the account update.
                    DvwResumo.Rows(iResumo).Tag = cCTA.RetornoCobranca                                    'Número guardado na conta, para a atualização
                    ' With 56 stored, return 57 leaves Obs empty, while return 59 shows "Retorno
                    ' esperado: 57" highlighted.
                    If wHeader.NumeroRetorno = cCTA.RetornoCobranca + 1 Then DvwResumo.Item("Obs", iResumo).Value = "" Else DvwResumo.Item("Obs", iResumo).Value = $"Retorno esperado: {cCTA.RetornoCobranca + 1}" : DvwResumo.Item("Obs", iResumo).Style = DvwCellYellow
                    DvwResumo.Refresh()
                    '
                    If wHeader.NumeroRetorno <> cCTA.RetornoCobranca + 1 Then
                        ' Only a number ahead of the expected one, with the per-account setting
                        ' on, can be accepted; the user is asked, and answering No records the
                        ' error. A number equal to or below the stored one is always an error.
                        If PermitirRetornoForaDeSequencia And wHeader.NumeroRetorno > cCTA.RetornoCobranca + 1 Then      'Mudança para o banco Inter que pode enviar retorno com número seguido
                            JalviRenFuncoes.FMsg($"Erro na sequência dos retornos{L}{L}Número deste retorno: {wHeader.NumeroRetorno}{L}Número esperado: {cCTA.RetornoCobranca + 1}", MessageBoxIcon.Exclamation)
                            If JalviRenFuncoes.FYesNo("Processa mesmo assim?", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                                Erros &= $"Erro na seqüencia dos retornos{vbCrLf}"
                                Processar = False
                            End If
                        Else
                            Erros &= $"Erro na seqüencia dos retornos{vbCrLf}"
                            Processar = False
                        End If
                    End If
                Else                                                    'Dados do registro da transação
                    ' Transaction parsed according to the header's bank code.
                    wTransacao = New Cobranca.RetornoTransacao(wHeader.CodigoBanco, wRegistro)
                    ' StatusRegistro 0 marks an unreadable record: it is recorded as an error and
                    ' skipped.
                    If wTransacao.StatusRegistro = 0 Then   'Informações incorretas
                        Erros &= $"{wNumeroSequencialStr}: registro com informações incorretas{vbCrLf}"
                        Processar = False
                        GoTo ProximoRegistro
                    ElseIf wHeader.CodigoBanco = 341 And wTransacao.Carteira = 157 Then     'Itaú/carteira 157 não é de cobrança
                        ' Carteira 157 of bank 341 is skipped with no row and no error.
                        GoTo ProximoRegistro
                    End If
                    '
                    'Informações para a linha do dataView
                    DvwTitulos.Rows.Add()
                    ' The row is first filled straight from the bank's data. The lookups below
                    ' replace Vencimento and NomeSacado with the stored values.
                    iTitulos = DvwTitulos.RowCount - 1
                    DvwTitulos.Item("Conta", iTitulos).Value = cCTA.Conta
                    ' A zero date from the bank is shown as empty.
                    DvwTitulos.Item("Vencimento", iTitulos).Value = If(wTransacao.Vencimento <> #12:00:00 AM#, FData(wTransacao.Vencimento), "")
                    DvwTitulos.Item("Pagamento", iTitulos).Value = Funções.FData(wTransacao.DataOcorrencia)
                    DvwTitulos.Item("Credito", iTitulos).Value = Funções.FData(wTransacao.DataCredito)
                    ' Amounts are stored as formatted text, and the totals below add these cells
                    ' back up.
                    DvwTitulos.Item("VrTitulo", iTitulos).Value = Format(wTransacao.VrTitulo, "###,##0.00")
                    DvwTitulos.Item("VrTarifa", iTitulos).Value = Format(wTransacao.VrTarifa, "###,##0.00")
                    DvwTitulos.Item("VrDescontos", iTitulos).Value = Format(wTransacao.VrDescontos, "###,##0.00")
                    DvwTitulos.Item("VrMultaMora", iTitulos).Value = Format(wTransacao.VrMultaMora, "###,##0.00")
                    DvwTitulos.Item("VrPrincipal", iTitulos).Value = Format(wTransacao.VrPrincipal, "###,##0.00")
                    DvwTitulos.Item("VrIof", iTitulos).Value = Format(wTransacao.VrIof, "###,##0.00")
                    DvwTitulos.Item("VrAbatimento", iTitulos).Value = Format(wTransacao.VrAbatimento, "###,##0.00")
                    DvwTitulos.Item("VrOutros", iTitulos).Value = Format(wTransacao.VrOutros, "###,##0.00")
                    DvwTitulos.Item("Ocorrencia", iTitulos).Value = wTransacao.Ocorrencia
                    DvwTitulos.Item("CodigoBanco", iTitulos).Value = wTransacao.CodigoBanco
                    DvwTitulos.Item("AgenciaCobradora", iTitulos).Value = $"{wTransacao.AgenciaCobradora}{If(wTransacao.AgenciaCobradoraDv.Trim <> "", "-", "")}{wTransacao.AgenciaCobradoraDv}"
                    DvwTitulos.Item("Carteira", iTitulos).Value = wTransacao.Carteira        'Houve divergencia e a conta dele era outra, a carteira não foi
                    DvwTitulos.Item("NomeSacado", iTitulos).Value = wTransacao.NomeSacado       'Razão social se for Itaú e fantasia se for BB
                    DvwTitulos.Item("EspecieTitulo", iTitulos).Value = wTransacao.EspecieTitulo
                    DvwTitulos.Item("NumDocumento", iTitulos).Value = wTransacao.Documento
                    DvwTitulos.Item("CodigoLiquidacao", iTitulos).Value = wTransacao.CodigoLiquidacao
                    DvwTitulos.Item("Obs", iTitulos).Value = wTransacao.Obs
                    ' File order index, used for the sort in ProcessarBtn.
                    DvwTitulos.Item("Seq", iTitulos).Value = iTitulos
                    '
                    'Validação da ocorrência
                    If ($"{wOcorrenciasRecebimento},{wOcorrenciaAltVencimento},{wOcorrenciasOutros}").Contains(FValorZ(wTransacao.Ocorrencia, 2, 0)) Then wOcorrenciasPrevistas += 1 : GoTo Prosseguir
                    ' Ignored codes: the row already added stays in the grid with only the bank's
                    ' data. It gets no lookup and no totals, and it raises no error.
                    If wOcorrenciasDesconsiderar.Contains(FValorZ(wTransacao.Ocorrencia, 2, 0)) Then GoTo ProximoRegistro
                    ' Bank 341 occurrence 4 is accepted even when it is in none of the lists.
                    If wHeader.CodigoBanco = 341 And wTransacao.Ocorrencia = 4 Then wOcorrenciasPrevistas += 1 : GoTo Prosseguir
                    ' Reached only by codes found nowhere. The row stays in the grid, and the
                    ' error blocks processing.
                    wOcorrenciasNaoPrevistas += 1
                    Erros &= $"{wNumeroSequencialStr}: Ocorrência não prevista ({wTransacao.Ocorrencia}){vbCrLf}"
                    Processar = False
                    GoTo ProximoRegistro
Prosseguir:
                    ' Rejection codes reported by the bank, later passed to the database as
                    ' DbtRejeicoes.
                    DvwTitulos.Item("Erros", iTitulos).Value = wTransacao.Erros
                    ' Candidate numbers: the bank's nosso número, plus the digits of the document
                    ' field when they are non-zero. For example, "123" and "AB-45" give {123, 45}.
                    Dim wDoc As Long() = If(Val(FSoAlgarismos(wTransacao.Documento)) = 0, {CLng(Val(wTransacao.NossoNumeroB))}, {CLng(Val(wTransacao.NossoNumeroB)), CLng(Val(FSoAlgarismos(wTransacao.Documento)))})
                    For j = 0 To wDoc.Count - 1
                        ' The second candidate is used only when the first was not found and it is
                        ' between 1 and 999999. When it is used, its lookup result replaces the first.
                        wNossoNumero = wDoc(j) : If j = 1 And (wNossoNumero = 0 Or wNossoNumero > 999999 Or wTipo <> 0) Then Exit For
                        ' Shows the candidate being tried, padded to at least three digits, with
                        ' the bank's check digit after a dash; for example, 7 and "3" give
                        ' "007-3".
                        DvwTitulos.Item("NossoNumeroB", iTitulos).Value = wNossoNumero.ToString.PadLeft(3, "0") & If(wTransacao.NossoNumeroDv <> "", "-" & wTransacao.NossoNumeroDv, "") 'Cedente/registro/NossoNumeroDv
                        ' Date window of 180 days either side of today. A title matches when it
                        ' belongs to the account's company or falls due inside this window.
                        Dim Dt1 As String = FSqlDtHr(Today.Date.AddDays(-180), False, "")
                        Dim Dt2 As String = FSqlDtHr(Today.Date.AddDays(180), False, "")
                        ' Numbers up to 999999 are looked up as type 1 titles joined to TB_FTR,
                        ' taking the most recently invoiced one. Larger numbers, such as 1234567,
                        ' are looked up as type 2 titles joined to TB_FTM and TB_MTR.
                        If wNossoNumero <= 999999 Then
                            wSelect = $"select top 1 DbtTipo[Tipo], DbtEmpresa[Empresa], FtrVrLiquido[VrSistema], FtrContrato[Contrato], ''[Prefixo], isnull(CldNomeFantasia, CldNome)[NomeSacado],{vbCrLf}       DbtVencimento[vencimento], DbtSituacao[Situacao], FtrPcMulta[% multa], FtrPcMora[% mora], 0.00[VrDesc] from TB_DBT{vbCrLf}       inner join TB_FTR on FtrEmpresa=DbtEmpresa and FtrFatura=DbtDocumento{vbCrLf}       inner join TB_CLD on CldContrato=FtrContrato{vbCrLf}       where (DbtEmpresa={cCTA.Empresa} or DbtVencimento between {Dt1} and {Dt2}) and DbtTipo=1 and DbtDocumento in ({wNossoNumero}, {wNossoNumero}){vbCrLf}       order by FtrFaturamento desc"
                        Else
                            wSelect = $"select DbtTipo[Tipo], FtmEmpresa[Empresa], FtmVrDebito[VrSistema], ''[Contrato], FtmPrefixo[Prefixo], MtrNome[NomeSacado],{vbCrLf}       DbtVencimento[Vencimento], DbtSituacao[Situacao], 0[% multa], 0[% mora], FtmDescPagtoEmDia[VrDesc] from TB_DBT{vbCrLf}       inner join TB_FTM on FtmNumero=DbtDocumento{vbCrLf}       inner join TB_MTR on MtrMatricula=FtmMatricula{vbCrLf}       where (DbtEmpresa={cCTA.Empresa} or DbtVencimento between {Dt1} and {Dt2}) and DbtTipo=2 and DbtDocumento in ({wNossoNumero}, {wNossoNumero})"
                        End If
                        ' Only the first row read is used.
                        Using cmdDBT As New System.Data.SqlClient.SqlCommand(wSelect, JalviRenSql.Connection)
                            Using dtrDBT As System.Data.SqlClient.SqlDataReader = cmdDBT.ExecuteReader
                                If dtrDBT.Read Then
                                    wTipo = Funções.FInteiro(dtrDBT("Tipo"))
                                    wEmpresa = Funções.FInteiro(dtrDBT("Empresa"))
                                    wVrSistema = Funções.Fdecimal(dtrDBT("VrSistema"))
                                    wVrDescPagtoEmDia = Funções.Fdecimal(dtrDBT("VrDesc"))
                                    wContrato = Funções.FTexto(dtrDBT("Contrato"), 0)
                                    wPrefixo = Funções.FTexto(dtrDBT("Prefixo"), 0)
                                    wNomeSacado = Funções.FTexto(dtrDBT("NomeSacado"), 0)
                                    ' For occurrence 4, the bank's due date replaces the stored
                                    ' one.
                                    wVencimento = If(wTransacao.Ocorrencia <> 4, Funções.FData(dtrDBT("Vencimento"), False), wTransacao.Vencimento)   'Conforme o Dbt mesmo, ou alterado no banco (Itaú é a única)
                                    wNovoVencimento = wTransacao.Vencimento
                                    ' Each difference adds a tab-separated line with the number
                                    ' and both dates to the message shown after the load.
                                    If wVencimento <> wNovoVencimento Then
                                        wQtNovosVencimentos += 1
                                        If wQtNovosVencimentos = 1 Then wNovosVencimentos = $"Vencimentos alterados{L}{L}núm.título{vbTab}vcto.JalviRen{vbTab}vcto.banco{L}"
                                        wNovosVencimentos &= $"{wNossoNumero}{vbTab}{Format(wVencimento, "dd/MM/yyyy")}{vbTab}{Format(wNovoVencimento, "dd/MM/yyyy")}{L}"
                                    End If
                                    wSituacao = Funções.FInteiro(dtrDBT("Situacao"))
                                    ' Percentages come from TB_FTR; the type 2 query returns 0 for
                                    ' both.
                                    wPcMulta = Funções.Fdecimal(dtrDBT("% multa")) / 100                          'Preenchido apenas se houver mora/multa
                                    ' For example, a 2% monthly rate gives 2 / 30 / 100 ≈ 0.000667
                                    ' per day.
                                    wPcMora = (Funções.Fdecimal(dtrDBT("% mora")) / 30) / 100                     'É calculada sobre o valor nominal diariamente
                                    ' A situation other than 1 gets its description from
                                    ' aDbtSituacao as the observation; situation 1 starts with
                                    ' none.
                                    wObs = If(wSituacao <> 1, aDbtSituacao(wSituacao), "")
                                    DvwTitulos.Item("Empresa", iTitulos).Value = wEmpresa
                                    DvwTitulos.Item("Tipo", iTitulos).Value = wTipo
                                    ' Documento gets the matched candidate, which ProcessarBtn
                                    ' uses as the title key.
                                    DvwTitulos.Item("Documento", iTitulos).Value = wNossoNumero     'Grava o nosso número boleto
                                Else
                                    ' No match: values fall back to the bank's data, with Situacao
                                    ' -1 and Obs "Inexistente", and either of these makes
                                    ' ProcessarBtn skip the row. When the first candidate found
                                    ' nothing and a second exists, the second's result overwrites
                                    ' these.
                                    wTipo = 0
                                    wEmpresa = 0
                                    wVrSistema = 0
                                    wVrDescPagtoEmDia = 0
                                    wContrato = ""
                                    wPrefixo = ""
                                    wNomeSacado = wTransacao.NomeSacado
                                    wVencimento = wTransacao.Vencimento
                                    wSituacao = -1
                                    wPcMulta = 0
                                    wPcMora = 0
                                    wObs = "Inexistente"
                                    DvwTitulos.Item("Empresa", iTitulos).Value = 0
                                    DvwTitulos.Item("Tipo", iTitulos).Value = 0
                                    ' In this case Documento keeps the bank's raw document text.
                                    DvwTitulos.Item("Documento", iTitulos).Value = wTransacao.Documento  'Grava o documento
                                End If
                            End Using
                        End Using
                    Next
                    ' Written from whichever candidate ran last.
                    DvwTitulos.Item("VrSistema", iTitulos).Value = Format(wVrSistema, "###,##0.00")
                    DvwTitulos.Item("Contrato", iTitulos).Value = wContrato
                    DvwTitulos.Item("Prefixo", iTitulos).Value = wPrefixo
                    DvwTitulos.Item("NomeSacado", iTitulos).Value = wNomeSacado
                    DvwTitulos.Item("Vencimento", iTitulos).Value = If(wVencimento <> #12:00:00 AM#, FData(wVencimento), "")
                    DvwTitulos.Item("Situacao", iTitulos).Value = wSituacao
                    wDocumento = Funções.FInteiro(DvwTitulos.Item("Documento", iTitulos).Value)     'Documento do sistema
                    ' Occurrence 14 shows the bank's due date as the new one. ProcessarBtn reads
                    ' it back for that code only.
                    If wTransacao.Ocorrencia = 14 Then DvwTitulos.Item("NovoVencimento", iTitulos).Value = Format(wTransacao.Vencimento, "dd/MM/yyyy")
                    '
                    'Calcular valores de multa e mora
                    wVrMulta = 0 : wVrMora = 0 : wAtraso = 0 : wVrPrevisto = 0
                    wVrRecebido = 0 : wVrDiferenca = 0 : wPcDiferenca = 0
                    ' The expected amount starts from the stored value before the discount
                    ' adjustment below.
                    wVrPrevisto = wVrSistema                                                                                        'Valor contratual do provisionado
                    PagamentoPrevisto = FProximoDiaUtil(wVencimento, aFeriadosFixos)                                                'Cálculo da data do pagamento previsto
                    ' Type 2 titles add the on-time discount back when paid late, or always when
                    ' the account's bank is one of the two listed codes. Penalties are then
                    ' computed on the raised value.
                    If wTipo = 2 And (wTransacao.DataOcorrencia > PagamentoPrevisto Or {EBancoNumero.DoBrasil, EBancoNumero.Bradesco}.Contains(cCTA.BcoCodigo)) Then wVrSistema += wVrDescPagtoEmDia  'Os bancos que estão diminuindo do retorno,
                    ' When the bank's discount equals the stored discount, it is zeroed in the
                    ' cell, so it does not count in the discount totals.
                    If wVrDescPagtoEmDia > 0 And wVrDescPagtoEmDia = wTransacao.VrDescontos Then wTransacao.VrDescontos = 0 : DvwTitulos.Item("VrDescontos", iTitulos).Value = Format(wTransacao.VrDescontos, "###,##0.00")
                    If wTransacao.Ocorrencia = 2 Then                                                                               'Entrada confirmada
                        ' Confirmed entry: only a mismatch between the stored and registered
                        ' amounts is noted.
                        If wVrSistema <> wTransacao.VrTitulo Then wObs = $"Valor no sistema: {FdecimalMask(wVrSistema, False, True, 0)} / valor registrado: {FdecimalMask(wTransacao.VrTitulo, False, True, 0)}"
                    ElseIf wTransacao.Ocorrencia = 3 Then                                                                           'Entrada rejeitada
                        wObs = "Título rejeitado"
                    ElseIf wTransacao.Ocorrencia = 4 Then                                                                           'Itaú: instrução ou alteração de dados rejeitada
                        ' Occurrence 4 gets the same amount comparison as an entry confirmation.
                        If wVrSistema <> wTransacao.VrTitulo Then wObs = $"Valor no sistema: {FdecimalMask(wVrSistema, False, True, 0)} / valor registrado: {FdecimalMask(wTransacao.VrTitulo, False, True, 0)}"
                    ElseIf wOcorrenciasRecebimento.Contains(FValorZ(wTransacao.Ocorrencia, 2, 0)) Then                              'Recebimento em dinheiro
                        ' Payment occurrences only: penalty and interest apply when the payment
                        ' date falls after PagamentoPrevisto.
                        If wTransacao.DataOcorrencia > PagamentoPrevisto Then                                                       'Verificar multa e mora                        
                            wAtraso = (wTransacao.DataOcorrencia - wVencimento).TotalDays
                            If wTipo = 2 Then
                                ' Type 2 titles use the form-wide rates read at load instead of
                                ' the title's own rates.
                                wPcMulta = wMultaMotoristas / 100
                                wPcMora = (wMoraMesMotoristas / 30) / 100
                            End If
                            ' Example for 100.00 with a 2% penalty and 1% monthly interest, paid
                            ' 10 days late: penalty 2.00, daily interest round(100 × 0.000333, 2)
                            ' = 0.03, interest 0.30.
                            wVrMulta = FRound(wVrSistema * wPcMulta, 2)
                            wVrMora = FRound(FRound(wVrSistema * wPcMora, 2) * wAtraso, 2)
                            ' The lost on-time discount is counted as penalty, and the cell shows
                            ' the total. For a type 2 title of 100.00 with a 5.00 discount and a
                            ' 2% rate, the penalty on 105.00 is 2.10, plus 5.00 gives 7.10.
                            If wTransacao.DataOcorrencia > PagamentoPrevisto And wVrDescPagtoEmDia > 0 Then wVrMulta += wVrDescPagtoEmDia : DvwTitulos.Item("VrMultaMora", iTitulos).Value = Format(wVrMulta, "###,##0.00")
                        End If
                        ' Continuing the first example: 100.00 + 2.00 + 0.30 = 102.30.
                        wVrPrevisto = FRound(wVrPrevisto + wVrMulta + wVrMora, 2)
                        ' The bank fee is added back to the credited principal, so 99.80 credited
                        ' with a 2.50 fee counts as 102.30 received and shows no difference.
                        wVrRecebido = FRound(wTransacao.VrPrincipal + wTransacao.VrTarifa, 2)
                        ' No stored value, as for a title not found, means no difference.
                        wVrDiferenca = If(wVrPrevisto <> 0, FRound(wVrRecebido - wVrPrevisto, 2), 0)
                    End If
                    DvwTitulos.Item("VrDiferenca", iTitulos).Value = $"{Format(wVrDiferenca, "###,###,##0.00")}"
                    DvwTitulos.Item("Atraso", iTitulos).Value = wAtraso
                    If wVrDiferenca <> 0 Then
                        DvwTitulos.Item("VrDiferenca", iTitulos).Style = DvwCellYellow
                        ' Late payments also highlight the date and delay cells.
                        If wAtraso > 0 Then
                            DvwTitulos.Item("Vencimento", iTitulos).Style = DvwCellYellow
                            DvwTitulos.Item("Pagamento", iTitulos).Style = DvwCellYellow
                            DvwTitulos.Item("Atraso", iTitulos).Style = DvwCellYellow
                        End If
                    End If
                    If wVrDiferenca > 0 Then                                    'Pagamento maior que o devido
                        ' Positive difference: expressed as a percentage of the expected amount,
                        ' and noted as "a maior" unless an observation already exists.
                        wPcDiferenca = FRound(wVrDiferenca * 100 / wVrPrevisto, 2)
                        If wObs = "" Then wObs = "a maior"
                    ElseIf wVrDiferenca < 0 Then                                'Pagamento menor que o devido
                        ' For example, receiving 100.00 against 102.30 gives -2.30, which is
                        ' -2.25%.
                        wPcDiferenca = FRound(wVrDiferenca * 100 / wVrPrevisto, 2)
                        If wObs = "" Then wObs = "a menor"
                    End If
                    DvwTitulos.Item("PcDiferenca", iTitulos).Value = Format(wPcDiferenca, "###,##0.00")
                    DvwTitulos.Item("Obs", iTitulos).Value = wObs
                    If wVrDiferenca <> 0 Then                                    'Pagamento diferente do devido
                        DvwTitulos.Item("VrDiferenca", iTitulos).Style = DvwCellYellow
                        DvwTitulos.Item("PcDiferenca", iTitulos).Style = DvwCellYellow
                    End If
                    ' Any observation highlights the amounts and counts the title for the warning
                    ' after an error-free load.
                    If wObs <> "" Then
                        DvwTitulos.Item("VrSistema", iTitulos).Style = DvwCellYellow
                        DvwTitulos.Item("VrPrincipal", iTitulos).Style = DvwCellYellow
                        DvwTitulos.Item("Obs", iTitulos).Style = DvwCellYellow
                        TitulosComObs += 1
                    End If
                    ' Totals add up the grid cells, so the adjusted discount and penalty values
                    ' are the ones summed. The summary row is rewritten after each title.
                    TotalQtTitulos += 1
                    TotalVrSistema += DvwTitulos.Item("VrSistema", iTitulos).Value
                    TotalVrTitulo += DvwTitulos.Item("VrTitulo", iTitulos).Value
                    TotalVrTarifa += DvwTitulos.Item("VrTarifa", iTitulos).Value
                    TotalVrIof += DvwTitulos.Item("VrIof", iTitulos).Value
                    TotalVrAbatimento += DvwTitulos.Item("VrAbatimento", iTitulos).Value
                    TotalVrDescontos += DvwTitulos.Item("VrDescontos", iTitulos).Value
                    TotalVrPrincipal += DvwTitulos.Item("VrPrincipal", iTitulos).Value
                    TotalVrMultaMora += DvwTitulos.Item("VrMultaMora", iTitulos).Value
                    TotalVrOutros += DvwTitulos.Item("VrOutros", iTitulos).Value
                    DvwResumo.Item("QtTitulos", iResumo).Value = TotalQtTitulos
                    DvwResumo.Item("VrSistema", iResumo).Value = Format(TotalVrSistema, "###,##0.00")
                    DvwResumo.Item("VrTitulo", iResumo).Value = Format(TotalVrTitulo, "###,##0.00")
                    DvwResumo.Item("VrTarifa", iResumo).Value = Format(TotalVrTarifa, "###,##0.00")
                    DvwResumo.Item("VrIof", iResumo).Value = Format(TotalVrIof, "###,##0.00")
                    DvwResumo.Item("VrAbatimento", iResumo).Value = Format(TotalVrAbatimento, "###,##0.00")
                    DvwResumo.Item("VrDescontos", iResumo).Value = Format(TotalVrDescontos, "###,##0.00")
                    DvwResumo.Item("VrPrincipal", iResumo).Value = Format(TotalVrPrincipal, "###,##0.00")
                    DvwResumo.Item("VrMultaMora", iResumo).Value = Format(TotalVrMultaMora, "###,##0.00")
                    DvwResumo.Item("VrOutros", iResumo).Value = Format(TotalVrOutros, "###,##0.00")
                End If
' Every skipped record jumps here, and the loop continues with the next line.
ProximoRegistro:
            Loop
            sr.Close() : sr.Dispose()
            '
            'Fim da leitura do arquivo
            FFrmDefault(Me, False)
            DvwResumo.Visible = True : DvwTitulos.Visible = True
            DvwResumo.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)                                           'O tamanho das colunas conforme o texto
            DvwTitulos.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)                                           'O tamanho das colunas conforme o texto
            ' The button stays disabled when any record raised an error.
            ProcessarBtn.Enabled = Processar
            If Processar Then
                ' Due date changes and titles with observations only produce warnings; processing
                ' stays allowed.
                If wQtNovosVencimentos > 0 Then JalviRenFuncoes.FMsg(wNovosVencimentos, MessageBoxIcon.Exclamation)
                If TitulosComObs > 0 Then
                    MessageBox.Show($"{TitulosComObs} título{If(TitulosComObs <> 1, "s", "")} com obs", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else                                    'Não foram lidos todos os registros - é melhor solucionar para depois refazer o arquivo
                ' Errors replace the title grid with their text. The user can still switch back to
                ' the grid to inspect what was read.
                DvwTitulos.Visible = False : BaixasTxt.Visible = True
                BaixasTxt.Text = Erros
                JalviRenFuncoes.FSemErrosAlertas("Verifique os erros encontrados", "")
                If DvwTitulos.Rows.Count > 0 Then
                    If JalviRenFuncoes.FYesNo("Quer visualizar as informações do arquivo?", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then BaixasTxt.Visible = False : DvwTitulos.Visible = True
                End If
            End If
            '
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Applies a non-payment occurrence to an open title (DbtSituacao=1) in one transaction and
    ''' returns a status text. Code 02 marks the title registered, 03 rejected, 19/23/80 protested,
    ''' and 20/34/48 clears the protest. When the code equals the configured due-date-change code,
    ''' the due date and payment date move to wVencimento and TB_OCR records both dates. Otherwise
    ''' flags, occurrence and rejections are updated. A given QR URL either resets the existing
    ''' TB_DFJ image fields, leaving DfjUrl null for the upload pass, or inserts a row with the next
    ''' id after the largest.
    ''' </summary>
    Private Function ProcessarOcorrencia(wEmpresa As Integer, wTipo As Integer, wDocumento As Integer, wVencimento As Date, wOcorrencia As Integer, wRejeicoes As String, wUrlQrCode As String, wTxIdQrCode As String) As String
        'Processar as ocorrências que não involvem baixa
        Dim Update As String =
            "begin try{0}" &
            "    begin tran{0}" &
            "        declare @Empresa       tinyint={1}{0}" &
            "                @Tipo          tinyint={2}{0}" &
            "                @Documento     int={3}{0}" &
            "                @Vencimento    date={4}{0}" &
            "                @Ocorrencia    tinyint={5}{0}" &
            "                @Rejeicoes     varchar(10)={6}{0}" &
            "                @AltVencimento tinyint={7}{0}" &
            "                @UrlQrCode     varchar(240)={8}{0}" &
            "                @TxIdQrCode    varchar(100)={9}{0}" &
            "                @OcrTabela     varchar(64)='TB_DBT',{0}" &
            "                @OcrChave      varchar(256),{0}" &
            "                @OcrDataHora   datetime=SysDateTime(),{0}" &
            "                @OcrUsuario    varchar(50)='Site banco',{0}" &
            "                @OcrOcorrencia varchar(max),{0}" &
            "                @Registrado    bit=null,{0}" &
            "                @Rejeitado     bit=null,{0}" &
            "                @Protestado    bit=null,{0}" &
            "                @Situacao      tinyint,{0}" &
            "                @DbtVencimento date,{0}" &
            "                @DfjId         int=null{0}" &
            "{0}" &
            "        select  @Situacao=DbtSituacao, @DbtVencimento=DbtVencimento, @Registrado=DbtRegistrado, @Rejeitado=DbtRejeitado, @Protestado=DbtProtestado, @DfjId=DfjId from TB_DBT{0}" &
            "                left join TB_DFJ on DfjCadastro=DbtEmpresa and DfjTipo=DbtTipo and DfjDocumento=DbtDocumento{0}" &
            "                where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Documento and DbtSituacao=1{0}" &
            "{0}" &
            "        if @Ocorrencia in (02)         set @Registrado=1{0}" &
            "        if @Ocorrencia in (02)         set @Rejeitado=null{0}" &
            "        if @Ocorrencia in (03)         set @Registrado=null{0}" &
            "        if @Ocorrencia in (03)         set @Rejeitado=1{0}" &
            "        if @Ocorrencia in (19, 23, 80) set @Protestado=1{0}" &
            "        if @Ocorrencia in (20, 34, 48) set @Protestado=null{0}" &
            "        if isnull(@Situacao,0)=0{0}" &
            "            select 'Movimentação com título inexistente'[status]{0}" &
            "        else if @Situacao<>1{0}" &
            "            select 'Movimentação com título baixado'[status]{0}" &
            "        else if @Ocorrencia=isnull(@AltVencimento,0) and isnull(@AltVencimento,0)>0{0}" &
            "            begin{0}" &
            "                set @OcrChave=ltrim(str(@Empresa))+'|'+ltrim(str(@Tipo))+'|'+ltrim(str(@Documento)){0}" &
            "                set @OcrOcorrencia='Vencimento alterado de '+convert(char(10),@DbtVencimento,103)+' para '+convert(char(10),@Vencimento,103){0}" &
            "                update TB_DBT set DbtVencimento=@Vencimento, DbtPagamento=@Vencimento where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Documento{0}" &
            "                insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values (@OcrTabela, @OcrChave, @OcrDataHora, @OcrUsuario, @OcrOcorrencia){0}" &
            "                select 'OK'[status]{0}" &
            "            end{0}" &
            "        else{0}" &
            "            begin{0}" &
            "                update TB_DBT set DbtRegistrado=@Registrado, DbtRejeitado=@Rejeitado, DbtProtestado=@Protestado, DbtOcorrencia=@Ocorrencia, DbtRejeicoes=@Rejeicoes{0}" &
            "                       where DbtEmpresa=@Empresa and DbtTipo=@Tipo and DbtDocumento=@Documento{0}" &
            "                if @UrlQrCode is not null{0}" &
            "                   if @DfjId>0{0}" &
            "                      update TB_DFJ set DfjHost=null, DfjUrl=null, DfjTipoImagem=null, DfjVencimento=null, DfjValor=null,{0}" &
            "                                        DfjUrlQrCode=@UrlQrCode, DfjTxIdQrCode=null, DfjUpLoadPor=null, DfjUpLoadEm=null where DfjId=@DfjId{0}" &
            "                   else{0}" &
            "                      begin{0}" &
            "                        set @DfjId=1{0}" &
            "                        select top 1 @DfjId=DfjId+1 from TB_DFJ order by DfjId desc{0}" &
            "                        insert TB_DFJ (DfjId, DfjCadastro, DfjTipo, DfjDocumento, DfjUrlQrCode, DfjTxIdQrCode) values (@DfjId, @Empresa, @Tipo, @Documento, @UrlQrCode, @TxIdQrCode){0}" &
            "                      end{0}" &
            "                select 'OK'[status]{0}" &
            "            end{0}" &
            "        commit tran{0}" &
            "end try{0}" &
            "begin catch{0}" &
            "    rollback tran{0}" &
            "    select 'Não foi possível atualizar o título'[status]{0}" &
            "end catch{0}"
        Try
            ' Placeholder {0} is the line break and {1} to {9} are the values. The helpers are
            ' given "," so each value brings the comma that the declare list needs.
            wUpdate = String.Format(Update, vbCrLf, FSqlNumeric(wEmpresa, ",", True), FSqlNumeric(wTipo, ",", True), FSqlNumeric(wDocumento, ",", True), FSqlData(wVencimento, ","), FSqlNumeric(wOcorrencia, ",", True), JalviRenFuncoes.FSqlStr(wRejeicoes, True, ","), FSqlNumeric(wOcorrenciaAltVencimento, ",", True), JalviRenFuncoes.FSqlStr(wUrlQrCode, True, ","), JalviRenFuncoes.FSqlStr(wTxIdQrCode, True, ","))
            ' The script always ends by selecting one status text, which is returned as is. A SQL
            ' error inside it rolls back and yields its own message.
            Return Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(wUpdate), 0)
        Catch
            ' A failure on the client side returns the error description instead, and the caller
            ' treats that as not OK.
            Return Err.Description
        End Try
    End Function
    ''' <summary>
    ''' Replays each title row into the database in file order, then advances each account's stored
    ''' return number and moves the file to Processados. Rows that are already closed, not found or
    ''' failing count in FlagStatus, which decides the moved file's name and the final message.
    ''' </summary>
    Private Sub ProcessarBtn_Click(sender As Object, e As EventArgs) Handles ProcessarBtn.Click
        ' These locals shadow form fields of the same name; wOcorrencia, wRejeicoes, wObs and the
        ' QR fields used below are still the form's own fields.
        Dim wEmpresa As Integer                     'Empresa
        Dim wTipo As Integer                        'Tipo = 1) custodiado, 2) administrado
        Dim wConta As Integer                       'Conta
        Dim wDocumento As Integer                   'Documento do sistema
        Dim wVencimento, wNovoVencimento As Date    'Data de vencimento
        Dim wDataPagamento As Date                  'Data da ocorrência da baixa
        Dim wDataCredito As Date                    'Data do crédito em conta
        Dim wVrRecebido As Decimal                  'Valor recebido
        Dim wAtraso As Integer                      'Dias de atraso
        Dim wVrDiferenca As Decimal                 'Diferença acima ou abaixo da data de vencimento
        Dim wPcDiferenca As Decimal                 'Percentual da diferença
        Dim wTipoOcorrencia As Integer              'Tipo da ocorrência da baixa
        Dim Status As String                        'Retorno de sql ou ocorrencia
        Dim FlagStatus As Integer = 0               'Contador de baixas não efetuadas
        Dim RetornoCobranca As Integer              'Número do retorno
        Dim CtaConta As Integer                     'Número da conta
        Dim MsgProcessamento As String = ""
        ' A non-empty BaixasTxt means the error view is showing; ProcessarTxt runs and the form
        ' closes.
        If BaixasTxt.Text <> "" Then ProcessarTxt() : Me.Close() : Exit Sub
        Try
            ' Restores file order, whatever column the user sorted by.
            FDvwSort(DvwTitulos, "Seq", "A")
            FFrmWait(Me)
            ' Disabled at once so the file cannot be applied twice from this form.
            ProcessarBtn.Enabled = False
            '
            For j = 0 To DvwTitulos.RowCount - 1
                FTxtTextoCor(StatusTxt, "Processando: " & j + 1, Color.Yellow, True)
                ' Titles that are not open, or were not found, are skipped but counted as not
                ' processed.
                If FInteiro(DvwTitulos.Item("Situacao", j).Value) <> 1 Then FlagStatus += 1 : GoTo ProximoRegistro                         'Título já baixado
                If FTexto(DvwTitulos.Item("Obs", j).Value, 0).ToLower.Contains("inexistente") Then FlagStatus += 1 : GoTo ProximoRegistro  'Título inexistente
                wEmpresa = FInteiro(DvwTitulos.Item("Empresa", j).Value)                    'Cedente
                wTipo = FInteiro(DvwTitulos.Item("Tipo", j).Value)                          'Carteira, custodiada ou administrada
                wConta = FInteiro(DvwTitulos.Item("Conta", j).Value)                        'Número da conta
                wDocumento = FInteiro(DvwTitulos.Item("Documento", j).Value)                'Nosso número boleto
                wVencimento = FData(DvwTitulos.Item("Vencimento", j).Value, False)          'Data de vencimento original
                wNovoVencimento = wVencimento                                               'Inicializar novo vencimento no próprio vencimento
                wOcorrencia = FInteiro(DvwTitulos.Item("Ocorrencia", j).Value)              'Ocorrência
                If wOcorrencia = 14 Then wNovoVencimento = FData(DvwTitulos.Item("NovoVencimento", j).Value, False)       'Quando houver alteração do vencimento, gravar novo vencimento
                ' Rejection codes read back from the Erros column.
                wRejeicoes = FTexto(DvwTitulos.Item("Erros", j).Value, 0)                                                 'Rejeições 7 dígitos
                wDataPagamento = FData(DvwTitulos.Item("Pagamento", j).Value, False)        'Data da Ocorrencia - Data do pagamento
                wDataCredito = FData(DvwTitulos.Item("Credito", j).Value, True)             'Data do crédito - Data do crédito
                ' Received amount computed as in Load: principal plus fee.
                wVrRecebido = Funções.Fdecimal(DvwTitulos.Item("VrPrincipal", j).Value) + Funções.Fdecimal(DvwTitulos.Item("VrTarifa", j).Value)    'Valor recebido
                wAtraso = FInteiro(DvwTitulos.Item("Atraso", j).Value)                      'Dias de atraso
                wVrDiferenca = Funções.Fdecimal(DvwTitulos.Item("VrDiferenca", j).Value)    'Diferença de pagamento
                wPcDiferenca = Funções.Fdecimal(DvwTitulos.Item("PcDiferenca", j).Value)    'Percentual de diferença
                wObs = FTexto(DvwTitulos.Item("Obs", j).Value, 0)                           'Observações
                wUrlQrCode = FTexto(DvwTitulos.Item("UrlQrCode", j).Value, 0)               'URL do QR Code
                If wUrlQrCode <> "" Then
                    ' The full PIX text is the bank prefix of the title's account, the URL from the
                    ' file and the company suffix of that account, followed by its CRC16 as four hex digits.
                    wPixBanco = Funções.FTexto(Funções.FOcrSelect($"Cobrança conta {wConta} / pix banco"), 0)
                    wPixEmpresa = Funções.FTexto(Funções.FOcrSelect($"Cobrança conta {wConta} / pix empresa"), 0)
                    wUrlQrCode = $"{wPixBanco}{wUrlQrCode}{wPixEmpresa}"
                    ' The CRC text is parsed as an unsigned number and written as at least four
                    ' hex digits. If parsing fails, the value is 0 and "0000" is appended.
                    sUrlQrCode = Funções.CRC16(wUrlQrCode)
                    UInt64.TryParse(sUrlQrCode, lUrlQrCode)
                    hUrlQrCode = Hex(lUrlQrCode).PadLeft(4, "0")
                    wUrlQrCode &= hUrlQrCode
                End If
                wTxIdQrCode = FTexto(DvwTitulos.Item("TxIdQrCode", j).Value, 0)             'TXID do QRCode
                ' Occurrence 8 is passed as 4, and every other code as 2.
                wTipoOcorrencia = If(FInteiro(DvwTitulos.Item("Ocorrencia", j).Value) <> 8, 2, 4)
                '
                'Validação da ocorrência
                If wOcorrenciasRecebimento.Contains(FValorZ(wOcorrencia, 2, 0)) Then     'Ocorrências oficiais de liquidação
                    ' Payment codes: the argument order must follow the placeholders of
                    ' DBT.FDbtFtrFtmBaixa, with {0} as the line break. The login is tagged
                    ' "(arq.retorno)".
                    wDbtFtrFtmBaixa = String.Format(DBT.FDbtFtrFtmBaixa, vbCrLf, FSqlNumeric(wEmpresa, ",", True),
                                                    FSqlNumeric(wTipo, ",", True), FSqlNumeric(wConta, ",", True),
                                                    FSqlNumeric(wDocumento, ",", True), Funções.FSqlDtHr(wDataPagamento, False, ","),
                                                    Funções.FSqlDtHr(wDataCredito, False, ","), FSqlNumeric(wVrRecebido, ",", True),
                                                    FSqlNumeric(wTipoOcorrencia, ",", True), FSqlNumeric(wAtraso, ",", True), FSqlNumeric(wVrDiferenca, ",", True),
                                                    FSqlNumeric(wPcDiferenca, ",", True), JalviRenFuncoes.FSqlStr(wObs, True, ","), JalviRenFuncoes.FSqlStr(wpLogin & " (arq.retorno)", True, ","), FSqlNumeric(wOcorrencia, ",", True), JalviRenFuncoes.FSqlStr(wRejeicoes, True, ","))
                    Status = FTexto(JalviRenFuncoes.FSqlExecuteScalar(wDbtFtrFtmBaixa), 0)
                ElseIf wOcorrencia = 14 Then                                            'Alteração de vencimento
                    ' Due-date change: the new due date read from the row is sent.
                    Status = ProcessarOcorrencia(wEmpresa, wTipo, wDocumento, wNovoVencimento, wOcorrencia, wRejeicoes, wUrlQrCode, wTxIdQrCode)
                Else
                    Status = ProcessarOcorrencia(wEmpresa, wTipo, wDocumento, wVencimento, wOcorrencia, wRejeicoes, wUrlQrCode, wTxIdQrCode)
                End If
                ' Only a status starting with "OK" clears the observation. Any other text is shown
                ' highlighted and counted.
                If Status.StartsWith("OK") Then DvwTitulos.Item("Obs", j).Value = "" Else DvwTitulos.Item("Obs", j).Value = Status : DvwTitulos.Item("Obs", j).Style = DvwCellYellow : FlagStatus += 1
ProximoRegistro:
            Next
            For i = 0 To DvwResumo.RowCount - 1
                ' Each summary row sets its account's return number to the number of its own
                ' header.
                RetornoCobranca = FInteiro(DvwResumo.Item("NumeroRetorno", i).Value)
                CtaConta = FInteiro(DvwResumo.Item("CtaConta", i).Value)
                ' Runs whatever the row results were. The update applies only while the stored
                ' number is still the one read at load, kept in the row of its own header, so a
                ' second run does not move it again.
                wUpdate = $"update TB_CTA set CtaRetornoCobranca={RetornoCobranca} where CtaTipo=1 and CtaConta={CtaConta} and CtaRetornoCobranca={DvwResumo.Rows(i).Tag}"
                JalviRenFuncoes.FSqlExecuteScalar(wUpdate)
            Next
            FFrmDefault(Me, False)
            '
            If Not Directory.Exists(PastaProcessados) Then Directory.CreateDirectory(PastaProcessados)              'Criar pasta processados 1a. vez
            ' Any row left unprocessed adds "(com obs)" before the extension of the moved file.
            If FlagStatus > 0 Then ArquivoProcessado = ArquivoProcessado.Replace(".ret", ".(com obs).ret")          'Existem títulos com Obs (que não foram baixados)
            ' An existing file of that name in Processados leaves the return file where it is.
            If System.IO.File.Exists(ArquivoProcessado) Then                                                        'Já existe arquivo em processados
                MessageBox.Show("Não foi possível mover o arquivo para a pasta" & vbNewLine & "PROCESSADOS pois já existe outro com mesmo nome", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else                                                                                                    'Sem arquivo em processados
                Rename(ArquivoOfd.FileName, ArquivoProcessado)                                                      'Mudou de pasta
            End If
            '
            If FlagStatus = 0 Then  'Sucesso-todo o arquivo foi processado
                MessageBox.Show("Informações processadas com sucesso", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Counts open titles flagged as rejected that fall due from 15 days ago onward, to
                ' warn about titles awaiting regularisation.
                Dim qtDocVencidos As Integer = Funções.FInteiro(JalviRenFuncoes.FSqlExecuteScalar($"select count(1) from TB_DBT where DbtRejeitado=1 and DbtSituacao=1 and DbtVencimento>='{Format(Now.Date.AddDays(-15), "yyyy-MM-dd")}'"))
                If qtDocVencidos > 0 Then JalviRenFuncoes.FMsg($"Exite(m) {qtDocVencidos} título(s) rejeitado(s) aguardando regularização", MessageBoxIcon.Exclamation)
                ' Closing here triggers FormClosing and its QR upload pass.
                Me.Close() : Exit Sub
            Else
                ' With failures, the form stays open and shows each row's observation.
                MsgProcessamento = If(FlagStatus <> 1, $"{FlagStatus} títulos não foram processados", "1 título não foi processado")
                MessageBox.Show(MsgProcessamento & vbNewLine & "Verifique as observações", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DvwTitulos.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)                                           'O tamanho das colunas conforme o texto
            End If
            '
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Generates a QR code image for each TB_DFJ row of type 1 or 2 whose image URL is null,
    ''' uploads it by FTP and records the host, URL, image type and uploader. The title grid is
    ''' refilled with these rows, each getting an obs text, and the counters are read by
    ''' FormClosing.
    ''' </summary>
    Private Sub UploadPendente()
        'Fazer o upload dos QRCodes gerados pelo Itau sobrepondo o normal
        Dim aDvwTitulos As String() = {"select DfjId[id], ''[obs], DfjCadastro[cadastro], DfjTipo[tipo], DfjDocumento[documento], DfjHost[host], isnull(EprImgSrc,'')+DfjUrl[url imagem], DfjTipoImagem[tp imagem],{0}" &
                                       "       DfjVencimento[vencimento], DfjValor[valor], DfjUrlQrCode[URL QR code], DfjTxIdQrCode[ID QR code], DfjUpLoadPor[upload por], DfjUpLoadEm[upload em] from TB_DFJ[D]{0}" &
                                       "       left join TB_EPR on EprEmpresa=1{0}" &
                                       "       left join TB_DBT on DbtTipo=DfjTipo and DbtDocumento=DfjDocumento{0}" &
                                       "       where DfjTipo in (1,2) and DfjUrl is null{0}" &
                                       "       order by DfjCadastro, DfjTipo, DfjDocumento",
                                       "---",
                                       "I|T║40|I|I|I|I|T|I|D|V|T|T|T|DH"}
        ' Update template: {0} line break, {1} id, {2} host, {3} URL, {4} image type, {5}
        ' uploader; the time is taken on the server. An empty selected text means success.
        Dim UpDateDFJ As String =
                "begin try{0}" &
                "  begin tran{0}" &
                "    declare @Id          int={1}{0}" &
                "            @Host        int={2}{0}" &
                "            @Url         varchar(max)={3}{0}" &
                "            @TipoImagem  int={4}{0}" &
                "            @AlteradoPor varchar(50)={5}{0}" &
                "            @AlteradoEm  datetime=SysDateTime(){0}" &
                "{0}" &
                "    update TB_DFJ set DfjHost=@Host, DfjUrl=@Url, DfjTipoImagem=@TipoImagem, DfjUpLoadPor=@AlteradoPor, DfjUpLoadEm=@AlteradoEm where DfjId=@Id{0}" &
                "    select ''{0}" &
                "    commit tran{0}" &
                "end try{0}" &
                "begin catch{0}" &
                "  rollback tran{0}" &
                "  select 'Não foi possível atualizar as informações'{0}" &
                "end catch{0}"
        Try
            wUpLoadRealizado = 0 : wUpLoadNaoRealizado = 0
            ' The pending count drives both the early exit and, in FormClosing, the comparison
            ' with completed uploads.
            wUpLoadPendente = FInteiro(JalviRenFuncoes.FSqlExecuteScalar("select count(1) from TB_DFJ left join TB_DBT on DbtTipo=DfjTipo and DbtDocumento=DfjDocumento where DfjUrl is null"))
            If wUpLoadPendente = 0 Then Exit Sub                                                        'A tabela DFJ já está com todos os uploads realizados - não há mais itens
            ' Slot 1 receives the formatted select. The array then goes to FDvwFill, which
            ' replaces the return rows in DvwTitulos.
            aDvwTitulos(1) = String.Format(aDvwTitulos(0), vbCrLf)                                      'Formatar select
            If Not FDvwFill(Me, DvwTitulos, aDvwTitulos) Then Exit Sub                                  'Erro no select
            FFrmWait(Me)
            For i = 0 To DvwTitulos.Rows.Count - 1                                                      'Loop para processar os uploads necessários
                FTxtTextoCor(StatusTxt, $"UpLoad QR code: {i + 1}/{wUpLoadPendente}", Color.Yellow, True)
                ' The DFJ row is read again by company, type and document to see its current state
                ' before uploading.
                cDFJ = New DFJ(FInteiro(DvwTitulos.Item("cadastro", i).Value), FInteiro(DvwTitulos.Item("tipo", i).Value), FInteiro(DvwTitulos.Item("documento", i).Value))
                If cDFJ.StatusLeitura = 0 Then                                                          'Registro não mais existe ou está excluído
                    DvwTitulos.Item("obs", i).Value = "Erro 2-Registro inexistente/excluído"
                    wUpLoadNaoRealizado += 1
                Else
                    ' Another run already stored a URL. The grid shows it, and the row counts as
                    ' not done.
                    If cDFJ.Url <> "" Then                                                              'Já realizado o upload por outro processamento
                        DvwTitulos.Item("host", i).Value = cDFJ.Host
                        DvwTitulos.Item("url imagem", i).Value = cDFJ.Url
                        DvwTitulos.Item("tp imagem", i).Value = cDFJ.TipoImagem
                        DvwTitulos.Item("upload por", i).Value = cDFJ.UpLoadPor
                        DvwTitulos.Item("upload em", i).Value = cDFJ.UpLoadEm
                        DvwTitulos.Item("obs", i).Value = "Erro 3-upload realizado anteriormente"
                        wUpLoadNaoRealizado += 1
                    Else                                                                                'Esta linha não possui o upload do qr code ainda realizado
                        'Gerar, salvar e fazer o upload do qr code
                        Dim qrGen As New QRCodeGenerator            'Gerador do QRCode
                        ' QRCoder with error correction level Q; GetGraphic(4) draws 4 pixels per
                        ' module.
                        Dim qrData As QRCodeData = qrGen.CreateQrCode(cDFJ.UrlQrCode, QRCodeGenerator.ECCLevel.Q)
                        Dim qrCode As QRCoder.QRCode = New QRCode(qrData)   'Imagem qrCode
                        cDFJ.Imagem = qrCode.GetGraphic(4)          'Gerar a imagem
                        '
                        'Arquivo de imagens QRCode
                        ' Image.Save is native code, which MONO_IOMAP does not reach, so the name takes the system's separator.
                        Dim wPastaWebSite As String = $"{wpPastaDocumentos}\QrCodeBoletoJalviRen.jpg".Replace("\"c, Path.DirectorySeparatorChar)
                        Dim wPastaFtp As String = FPastaWeb("V", cDFJ.Id)
                        ' Creates the parent folder first, then the folder itself; for example,
                        ' "a/b/c/" first creates "a/b/".
                        JalviRenFuncoes.FFtpCreateDirectory(lEmpresaDados(1), wPastaFtp.Remove(wPastaFtp.TrimEnd("/"c).LastIndexOf("/") + 1)) : JalviRenFuncoes.FFtpCreateDirectory(lEmpresaDados(1), wPastaFtp)
                        Dim wArquivoFtp As String = FArquivoWeb("b", cDFJ.Id, wPastaWebSite, True, 0L)
                        ' A failure while saving or uploading one image marks that row, and the
                        ' loop goes on with the next.
                        Try
                            'Preparar o arquivo para fazer o upload para o FTP
                            cDFJ.Imagem.Save(wPastaWebSite, System.Drawing.Imaging.ImageFormat.Jpeg)
                            'Fazer o upload para o FTP
                            Dim FTPHu As String = JalviRenFuncoes.FFtpUpLoadFile(lEmpresaDados(1), wPastaWebSite, $"{wPastaFtp}{wArquivoFtp}", True, Nothing)
                            'Url de consulta do QrCode
                            If JalviRenFuncoes.FSemErrosAlertas(FTPHu, "") Then
                                ' Fields are set only after FSemErrosAlertas accepts the upload
                                ' status.
                                cDFJ.Host = 1
                                cDFJ.Url = $"{wPastaFtp}{wArquivoFtp}"                                                       'Url
                                cDFJ.TipoImagem = 1                                                                         'QRCode
                                cDFJ.UpLoadPor = wpLogin
                                cDFJ.UpLoadEm = Now()
                                wUpdate = String.Format(UpDateDFJ, vbCrLf, FSqlNumeric(cDFJ.Id, ",", True), FSqlNumeric(cDFJ.Host, ",", True), JalviRenFuncoes.FSqlStr(cDFJ.Url, True, ","), FSqlNumeric(cDFJ.TipoImagem, ",", True), JalviRenFuncoes.FSqlStr(cDFJ.UpLoadPor, True, ","))
                                wStatus = FTexto(JalviRenFuncoes.FSqlExecuteScalar(wUpdate), 0)
                                ' The grid row is updated only when the database update returned
                                ' no error text.
                                If JalviRenFuncoes.FSemErrosAlertas(wStatus, "") Then
                                    'Alterar na linha o campo host, url da imagem, tipo, upload por, upload em e definir observações
                                    DvwTitulos.Item("host", i).Value = cDFJ.Host
                                    ' Shown with the company's image source prefix.
                                    DvwTitulos.Item("url imagem", i).Value = $"{lEmpresaDados(1).ImgSrc}{cDFJ.Url}"
                                    DvwTitulos.Item("tp imagem", i).Value = cDFJ.TipoImagem
                                    DvwTitulos.Item("upload por", i).Value = cDFJ.UpLoadPor
                                    DvwTitulos.Item("upload em", i).Value = cDFJ.UpLoadEm
                                    DvwTitulos.Item("obs", i).Value = "Upload realizado com sucesso"
                                    wUpLoadRealizado += 1
                                Else
                                    DvwTitulos.Item("obs", i).Value = "Erro 1-falha ao tentar fazer o upload (a)"
                                    wUpLoadNaoRealizado += 1
                                End If
                            End If
                        Catch ex As Exception
                            DvwTitulos.Item("obs", i).Value = "Erro 1-falha ao tentar fazer o upload (b)"
                            wUpLoadNaoRealizado += 1
                        End Try
                    End If
                End If
                '
            Next
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        ' Restores the form after the wait state, whether or not the loop failed.
        FFrmDefault(Me, False)
    End Sub
    Private Sub ProcessarTxt()

    End Sub
    ''' <summary>
    ''' Saves the folder, then on the first close only runs UploadPendente. If uploads are left
    ''' undone, the form stays open, sorted by obs; if uploads completed, the user can choose to
    ''' keep it open to view them.
    ''' </summary>
    Private Sub FRMDBTB1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me, PastaRetornos)
        ' Counting before the test means any later close, including one after a cancelled close,
        ' skips the upload pass.
        PassandoAqui += 1
        If PassandoAqui <> 1 Then Exit Sub
        'Garantir que os QRCodes que foram atualizados pelo retorno sejam feitos novamente seus uploads, eliminando os QRCodes duplicados
        Call UploadPendente()
        ' Rows not uploaded sort first by their obs text, and the close is cancelled.
        If wUpLoadPendente > wUpLoadRealizado Then                                                                      'Retornar por algum motivo não esperado, estas linhas
            JalviRenFuncoes.FMsg($"Não foram realizados todos os uploads previstos{L}{L}Previstos: {wUpLoadPendente}{L}Realizados: {wUpLoadRealizado}", MessageBoxIcon.Exclamation)
            DvwTitulos.Sort(DvwTitulos.Columns("obs"), System.ComponentModel.ListSortDirection.Ascending)
            e.Cancel = True
        ElseIf wUpLoadRealizado > 0 Then                                                                                'Retorno realizado com sucesso
            ' Answering Yes cancels the close so the upload grid can be read.
            If JalviRenFuncoes.FYesNo($"{wUpLoadRealizado} upload(s) realizado(s) com sucesso{L}{L}Quer visualizar as informações?", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then e.Cancel = True
        End If
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Me.Close()
    End Sub
End Class
