' Imports payment transactions as rides, either from a CSV file or from text pasted into a box.
' Each input is read in two passes over the same data: a verifying pass that only counts errors,
' then a processing pass that fills the grid with one row per purchase (and campaign credit, when
' configured) and the action it would take. Settings read at load time drive both parsers: the CSV
' header, contract, cutoff date, profile list, accepted refund words, QRU type, campaign flag and
' import permission. Shared fields hold the current record and the counters, so each pass resets
' the counters first. The process button is enabled only when an input yields no errors and the
' user has permission; it then runs one SQL insert-or-update batch per grid row and stops at the
' first failure.
Imports System.IO
Imports System.Data.SqlClient

Public Class FRMCRFI8

   ''' <summary>
   ''' Offsets of the fields inside one pasted record, added to the index of the record's first
   ''' line. Reembolso exists only for purchases, which is why purchase records span six lines and
   ''' campaign records five.
   ''' </summary>
   Public Enum ERappiPay As Integer
      ID
      Conta
      Origem
      DataHora
      Valor
      Reembolso
   End Enum

   ''' <summary>
   ''' Column positions in one CSV record; a record must split into exactly 11 comma-separated
   ''' values.
   ''' </summary>
   Public Enum ERappiPayCsv As Integer
      id_loja
      nome_loja
      Id
      Tipo
      Estado
      Data
      Moeda
      Detalhe
      Origem
      Total
      Pagador
   End Enum

   ''' <summary>
   ''' Values line up with positions in ARappiPayTipo, so Array.IndexOf gives the origin directly,
   ''' and -1 (not found) becomes Desconhecido. The same value indexes aTipoOrigem for the grid
   ''' label.
   ''' </summary>
   Public Enum ERappiPayOrigem As Integer
      Desconhecido = -1
      NaoInformado
      Compra
      Campanha
      Reembolso
      TransferenciaBancaria
   End Enum

   Private aRappiPayCsv      As String()
   Private PastaArquivoCsv   As String
   Private sr                As StreamReader
   ''' <summary>
   ''' Index equals the ERappiPayOrigem value. An empty type finds position 0 (NaoInformado) and is
   ''' rejected as an origin error.
   ''' </summary>
   Private ARappiPayTipo     As String() = {"", "STORE_TRANSFER", "CAMPAIGN", "REFUND_TRANSFER", "BANK_TRANSFER"}
   Private wCabecalhoCorridasNoArquivoCsv   As String
   Private wImportarCorridasAPartirDe       As Date
   Private wContrato       As Integer
   Private aPerfil         As String()
   Private wPerfil         As Integer
   Private lLinhas         As List(Of String)
   Private wLinha          As Integer
   Private wConteudo       As String
   ''' <summary>
   ''' Bounds of the two-pass loop in both parsers. Pass 0 only validates and counts; pass 1 also
   ''' adds grid rows.
   ''' </summary>
   Private cVerificando    As Integer = 0
   Private cProcessando    As Integer = 1
   Private wID             As Integer
   Private wTipo           As String
   Private wEstado         As String
   Private wConta          As String
   Private wOrigem         As String
   ''' <summary>
   ''' Grid labels for the "tipo" column. ProcessarBtn_Click reads the leading digit back with Val
   ''' to pick the profile, so the number prefix must stay in front.
   ''' </summary>
   Private aTipoOrigem     As String() = {"0-Desconhecido", "1-Compra", "2-Campanha", "3-Transferência"}
   Private iTipoOrigem     As Integer
   Private wTipoOrigem     As Integer
   Private aPalavrasValidasParaCompras    As String()
   Private wQrCode         As Integer
   Private aDataHora       As String()
   Private aData           As String()
   Private wDataHora       As Date
   Private wHora           As Date
   Private wValor          As Decimal
   Private wReembolso      As String
   Private wErros    As String
   Private wAlertas  As String
   Private wQtErros  As Integer
   Private wQtAlertas            As Integer
   ''' <summary>
   ''' Grid rows that received an error during the processing pass; added to wQtErros for the final
   ''' status and for enabling the process button.
   ''' </summary>
   Private wQtNaoProcessar       As Integer
   Private cCRF                  As CRF
   Private cMTR                  As MTR
   Private cCLD                  As CLD
   Private PodeImportarCorridasRappiPay            As Boolean    'permissão
   Private ConsiderarCreditosDeCampanha            As Boolean    'oCfg
   Private iDvwCorridas          As Integer
   ''' <summary>
   ''' Fixed key part for every ride looked up or written, together with wTipoQru and the record ID.
   ''' </summary>
   Private wPrestador            As Integer = 1
   Private wTipoQru              As Short
   Private wQru                  As Integer
   Private wEmitente             As Integer = 1
   Private wSituacao             As Short
   Private wFormaPagto           As Short
   Private wInsertUpdate         As String
   Private wCrfPrestador         As String
   Private wCrfTipoQru           As String
   Private wCrfQru               As String
   Private wCrfEmitente          As String
   Private wCrfTipoBol           As String
   Private wCrfBoleto            As String
   Private wCrfData              As String
   Private wCrfInicio            As String
   Private wCrfTermino           As String
   Private wCrfVrCorrida         As String
   Private wCrfPrefixo           As String
   Private wCrfUnidade           As String
   Private wCrfContrato          As String
   Private wCrfMatricula         As String
   Private wCrfCc                As String
   Private wCrfExtra1            As String
   Private wCrfUsuario           As String
   Private wCrfOrigem            As String
   Private wCrfDestino           As String
   Private wCrfSituacao          As String
   Private wCrfFormaPagto        As String
   Private wCrfVrQruOrigem       As String
   Private wCrfPrefixoQru        As String
   Private wCrfPerfil            As String
   Private wStatus               As String
   Private wSelect               As String
   Private wWhere                As String
   ''' <summary>
   ''' {0} is a line break and {1} to {24} are SQL literals. No comma follows the placeholders in
   ''' the declare list, so each value must already end with the comma that the "," argument asks
   ''' the FSql helpers to append. The batch returns one string: empty on success, otherwise a
   ''' message.
   ''' </summary>
   Private CrfInsertUpdate       As String = _
      "begin try{0}" & _
      "    begin tran{0}" & _
      "        declare @Prestador     int           = {1}{0}" & _
      "                @TipoQru       tinyint       = {2}{0}" & _
      "                @Qru           int           = {3}{0}" & _
      "                @Emitente      int           = {4}{0}" & _
      "                @TipoBol       tinyint       = {5}{0}" & _
      "                @Boleto        bigint        = {6}{0}" & _
      "                @Data          date          = {7}{0}" & _
      "                @Inicio        time(0)       = {8}{0}" & _
      "                @Termino       time(0)       = {9}{0}" & _
      "                @VrCorrida     numeric(12,2) = {10}{0}" & _
      "                @Prefixo       int           = {11}{0}" & _
      "                @Unidade       int           = {12}{0}" & _
      "                @Contrato      int           = {13}{0}" & _
      "                @Matricula     varchar(25)   = {14}{0}" & _
      "                @Cc            varchar(25)   = {15}{0}" & _
      "                @Extra1        varchar(100)  = {16}{0}" & _
      "                @Usuario       varchar(60)   = {17}{0}" & _
      "                @Origem        varchar(80)   = {18}{0}" & _
      "                @Destino       varchar(80)   = {19}{0}" & _
      "                @Situacao      tinyint       = {20}{0}" & _
      "                @FormaPagto    tinyint       = {21}{0}" & _
      "                @VrQruOrigem   numeric(12,2) = {22}{0}" & _
      "                @PrefixoQru    varchar(255)  = {23}{0}" & _
      "                @Perfil        int           = {24}{0}" & _
      "                @ExisteCrf     char(1)       = 'N',{0}" & _
      "                @CrfSituacao   tinyint,{0}" & _
      "                @CrfVrCorrida  numeric(12,2),{0}" & _
      "                @CrfContrato   int,{0}" & _
      "                @CrfDeposito   int,{0}" & _
      "                @CrfFatura     int,{0}" & _
      "                @CrfRepasse    int,{0}" & _
      "                @MtrEmpresa    tinyint,{0}" & _
      "                @MtrMatricula  int,{0}" & _
      "                @NovoContrato  int,{0}" & _
      "                @NovoPrefixo   int,{0}" & _
      "                @NovoVrCorrida numeric(12,2){0}" & _
      "{0}" & _
      "        select  @ExisteCrf='S', @CrfSituacao=CrfSituacao, @CrfVrCorrida=CrfVrCorrida, @Prefixo=isnull(convert(int, CrfPrefixo), @Prefixo), @MtrEmpresa=CrfEmpresa, @MtrMatricula=CrfUnidade,{0}" & _
      "                @CrfContrato=CrfContrato, @CrfDeposito=CrfDeposito, @CrfFatura=CrfFatura, @CrfRepasse=CrfRepasse from TB_CRF{0}" & _
      "                where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" & _
      "{0}" & _
      "        if isnull(@MtrMatricula,0)=0 and @Prefixo<=9999{0}" & _
      "           select  top 1 @MtrEmpresa=MtrEmpresa, @MtrMatricula=MtrMatricula from TB_MTR where MtrIdRappiPay=convert(int, @Matricula) order by MtrSituacao, MtrDesligamento desc{0}" & _
      "{0}" & _
      "        set @CrfSituacao=isnull(@CrfSituacao,2){0}" & _
      "        set @NovoPrefixo=case when @Prefixo<=9999 then @Prefixo else null end{0}" & _
      "        set @NovoVrCorrida=case when @CrfSituacao<=2 and isnull(@CrfDeposito,0)=0 and isnull(@CrfFatura,0)=0 and isnull(@CrfRepasse,0)=0 then @VrCorrida else @CrfVrCorrida end{0}" & _
      "        set @NovoContrato=case when @ExisteCrf='N' or @VrCorrida=@CrfVrCorrida then @Contrato else @CrfContrato end{0}" & _
      "{0}" & _
      "        if @ExisteCrf='N'{0}" & _
      "            insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfEmitente, CrfTipoBol, CrfBoleto, CrfData, CrfInicio, CrfTermino, CrfVrCorrida, CrfPrefixo, CrfContrato, CrfMatricula,{0}" & _
      "                           CrfCc, CrfExtra1, CrfUsuario, CrfOrigem, CrfDestino, CrfSituacao, CrfFormaPagto, CrfVrQruOrigem, CrfPrefixoQru, CrfEmpresa, CrfUnidade, CrfPerfil){0}" & _
      "                   values (@Prestador, @TipoQru, @Qru, @Emitente, @TipoBol, @Boleto, @Data, @Inicio, @Termino, @VrCorrida, @NovoPrefixo, @Contrato, @Matricula,{0}" & _
      "                           @Cc, @Extra1, @Usuario, @Origem, @Destino, @Situacao, @FormaPagto, @VrQruOrigem, @PrefixoQru, @MtrEmpresa, @MtrMatricula, @Perfil){0}" & _
      "{0}" & _
      "        if @ExisteCrf='S' and @CrfContrato=@Contrato{0}" & _
      "           update  TB_CRF set CrfEmitente=@Emitente, CrfTipoBol=@TipoBol, CrfBoleto=@Boleto, CrfData=@Data, CrfInicio=@Inicio, CrfTermino=@Termino, CrfVrCorrida=@NovoVrCorrida,{0}" & _
      "                          CrfPrefixo=@NovoPrefixo, CrfContrato=@NovoContrato, CrfMatricula=@Matricula, CrfCc=@Cc, CrfExtra1=@Extra1, CrfUsuario=@Usuario, CrfOrigem=@Origem,{0}" & _
      "                          CrfDestino=@Destino, CrfVrQruOrigem=@VrQruOrigem, CrfPrefixoQru=@PrefixoQru, CrfEmpresa=@MtrEmpresa, CrfUnidade=@MtrMatricula, CrfPerfil=@Perfil{0}" & _
      "                          where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" & _
      "{0}" & _
      "        select case when @ExisteCrf='S' and @CrfContrato<>@Contrato then 'A QRU '+ltrim(str(@Qru))+' teve o contrato alterado' else '' end{0}" & _
      "        commit tran{0}" & _
      "end try{0}" & _
      "begin catch{0}" & _
      "    rollback tran{0}" & _
      "    select 'Não foi possível atualizar a corrida número '+ltrim(str(@Qru)){0}" & _
      "end catch{0}"   'define o conteúdo dos dbgrids ("Nome da coluna|Título da coluna|Alinhamento|Formato")
   ''' <summary>
   ''' Grid columns. "linha" holds the CSV line number or, for pasted text, the record counter.
   ''' "ação" holds 2-atualizar, 3-importar or 4-não processar.
   ''' </summary>
   Private aDvwCorridas As String() = {"linha|linha|D|I", "erro|erro|E|T", "alerta|alerta|E|T", "ação|ação|E|T", "ID|ID|D|I",
                                       "passageiro|passageiro|E|T", "QR code|QR code|D|I", "data/hora|data/hora|C|D",
                                       "valor|valor|D|V", "tipo|tipo|E|T", "reembolso|reembolso|E|T", "pref dep|pref dep|D|I",
                                       "matr dep|matr dep|D|I", "valor dep|valor dep|D|V", "RD|RD|D|I"}

   Private Sub FRMCRFI8_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load   'v3.47
      Try
         ' All settings are read once here; later handlers use only these fields. An empty profile
         ' or word setting splits into a single empty element.
         wCabecalhoCorridasNoArquivoCsv = FOcrSelect("FRMCRFI8-cabeçalho corridas no arquivo csv")
         ConsiderarCreditosDeCampanha = FBoolean(FOcrSelect("FRMCRFI8-considerar créditos de campanha")) 'v3.54
         wContrato = FInteiro(FOcrSelect("FRMCRFI8-contrato")) 'v3.54
         wImportarCorridasAPartirDe = FStringDefault(FTexto(FOcrSelect("FRMCRFI8-importar corridas a partir de dd/mm/aaaa"), 0), "31/12/2099") 'v3.54
         aPerfil = FTexto(FOcrSelect("FRMCRFI8-perfil corridas/campanhas"), 0).Split(",") 'v3.54
         PodeImportarCorridasRappiPay = FPermissaoPara("FRMCRFI8-pode importar corridas Rappi Pay") 'v3.54
         aPalavrasValidasParaCompras = FTexto(FOcrSelect("FRMCRFI8-palavras válidas para compras"), 0).Split(",") 'v3.54
         wTipoQru = FInteiro(FOcrSelect("FRMCRFI8-tipo de QRU"))
         FDvwBotaoDireitoMouse(DvwCorridas)
         FTxtReadOnly(StatusTxt, True, False, True, True, True)
         CancelButton = SairBtn
         ' The remembered CSV folder is restored here and written back in the FormClosing handler.
         PastaArquivoCsv = FFrmLoadWLS(Me, True, True)
         ' Warns when the configured contract can't be read, but loading continues.
         cCLD = New CLD(wContrato) : If cCLD.StatusLeitura = 0 Then FMsg(String.Format("Contrato inexistente: {0}", wContrato), MessageBoxIcon.Exclamation)
         Inicializar()
      Catch ex As Exception
         FErro(ex, Me, "")
      End Try
   End Sub

   ''' <summary>
   ''' Returns the form to its paste-ready state: empty grid, process button off, focus on the paste
   ''' box.
   ''' </summary>
   Private Sub Inicializar()
      FTxtReadOnly(CorridasTxt, False, True, True, True, True)
      FTxtReadOnly(ErrosTxt, True, True, True, False, True)
      FDvwClear(DvwCorridas)
      ProcessarBtn.Enabled = False
      CorridasLbl.Visible = True
      CorridasTxt.Focus()
   End Sub

   ''' <summary>
   ''' Wrapping the value in brackets and then removing [" and "] strips only one outer pair of
   ''' quotes. For "APPROVED" this gives APPROVED; an unquoted BRL comes back as [BRL], and doubled
   ''' inner quotes stay doubled.
   ''' </summary>
   Private Function FCsvString(ByVal wString As String) As String
      Return String.Format("[{0}]", wString).Replace("[""", "").Replace("""]", "")
   End Function

   ''' <summary>
   ''' Opens a CSV file and validates it with the same two-pass scheme as the paste handler.
   ''' wParametro collects QR codes that have no matching driver, so they can be shown in one
   ''' message at the end.
   ''' </summary>
   Private Sub ArquivoCsvBtn_Click(sender As System.Object, e As System.EventArgs) Handles ArquivoCsvBtn.Click   'v3.47
      Dim wParametro As String = ""
      Try
         ArquivoCsvOfd.Title = "JalviRen - indique o arquivo CSV com informações do RappiPay"
         ArquivoCsvOfd.DefaultExt = "*.csv" : ArquivoCsvOfd.Filter = "Arquivos do RappiPay|*.csv" : ArquivoCsvOfd.CheckFileExists = True
         ' Repeats the dialog until the first line equals the configured header or the user
         ' cancels. A rejected file is closed before the dialog is shown again.
         Do While True
            ArquivoCsvOfd.FileName = ""
            If ArquivoCsvOfd.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            If ArquivoCsvOfd.FileName.ToLower.EndsWith(".csv") Then
               sr = New StreamReader(ArquivoCsvOfd.FileName)
               If sr.ReadLine = wCabecalhoCorridasNoArquivoCsv Then Exit Do
               sr.Close() : sr.Dispose()
            End If
            FMsg("Arquivo incorreto ou danificado", MessageBoxIcon.Exclamation)
         Loop
         ProcessarBtn.Enabled = False
         DvwCorridas.Visible = False
         For iProcessando As Integer = cVerificando To cProcessando
            wLinha = 1
            wQtErros = 0
            wQtAlertas = 0
            wQtNaoProcessar = 0
            Do Until sr.EndOfStream
               wLinha += 1
               wErros = ""
               wAlertas = ""
               FTxtTextoCor(StatusTxt, String.Format("{0} {1}", If(iProcessando <> cVerificando, "Processando", "Verificando"), wLinha), SystemColors.Control, True)
               wConteudo = sr.ReadLine()

               aRappiPayCsv = wConteudo.Split(",")
               ' A record broken across two physical lines is rejoined once. For example, 8 values
               ' plus a next line of 4 values gives 11, because the last piece of the first line
               ' and the first piece of the second merge into one value.
               If aRappiPayCsv.Count < 11 Then
                  wConteudo &= sr.ReadLine()
                  aRappiPayCsv = wConteudo.Split(",")
               End If

               If Not aRappiPayCsv.Count = 11 Then Erro(String.Format("Linha com erro: {0} (qt.colunas)", wLinha)) : Continue Do

               Try
                  ' The ID must parse as a non-zero unsigned integer; zero is rejected through the
                  ' comparison with Nothing.
                  If Not UInteger.TryParse(aRappiPayCsv(ERappiPayCsv.Id), wID) Or wID = Nothing Then Erro(String.Format("Linha com erro: {0} (ID)", wLinha)) : GoTo Proxima
                  wTipo = FCsvString(aRappiPayCsv(ERappiPayCsv.Tipo))
                  ' For example, "CAMPAIGN" is at position 2, giving Campanha; any text not in the
                  ' list gives -1.
                  wTipoOrigem = Array.IndexOf(ARappiPayTipo, wTipo) 'desconhecido / pagamento / campanha / reembolso / repasse
                  If {ERappiPayOrigem.Desconhecido, ERappiPayOrigem.NaoInformado}.Contains(wTipoOrigem) Then Erro(String.Format("Linha com erro: {0} (origem)", wLinha)) : GoTo Proxima
                  ' Bank transfers leave the record without calling Erro, so they never count as
                  ' errors.
                  If wTipoOrigem = ERappiPayOrigem.TransferenciaBancaria Then GoTo Proxima                  'v3.54

                  ' The date text is yyyy-MM-dd followed by a time. Its parts are reordered to
                  ' day/month/year before parsing.
                  aDataHora = FCsvString(aRappiPayCsv(ERappiPayCsv.Data)).Split(" ")
                  aData = aDataHora(0).Split("-")
                  If Not Date.TryParse(String.Format("{0}/{1}/{2}", aData(2), aData(1), aData(0)), wDataHora) Then Erro(String.Format("Linha com erro: {0} (data)", wLinha)) : GoTo Proxima
                  If Not Date.TryParse(aDataHora(1), wHora) Then Erro(String.Format("Linha com erro: {0} (hora)", wLinha)) : GoTo Proxima
                  ' Rebuilds the value as text at minute precision and assigns it back to the Date
                  ' by implicit conversion, which drops the seconds.
                  wDataHora = String.Format("{0} {1}", Format(wDataHora, "dd/MM/yyyy"), Format(wHora, "HH:mm"))
                  wOrigem = FCsvString(aRappiPayCsv(ERappiPayCsv.Origem))  'loja/campanha/reembolso : descrição
                  ' The QR code is the number left after removing the known Spanish prefixes. Any
                  ' other prefix leaves text that fails to parse and is reported as an origin
                  ' error.
                  If Not UInteger.TryParse(wOrigem.Replace("Compra en caja: ", "").Replace("Campaña en caja: ", "").Replace("Devolución en caja: ", ""), wQrCode) Or wQrCode = Nothing Then Erro(String.Format("Linha com erro: {0} (origem)", wLinha)) : GoTo Proxima
                  If FCsvString(aRappiPayCsv(ERappiPayCsv.Moeda)) <> "BRL" Then Erro(String.Format("Linha com erro: {0} (moeda)", wLinha)) : GoTo Proxima  'BRL : real
                  ' Val reads digits up to the first character it can't use. The amount must be
                  ' positive before the sign is applied.
                  wValor = Val(aRappiPayCsv(ERappiPayCsv.Total)) : If wValor <= 0 Then Erro(String.Format("Linha com erro: {0} (valor)", wLinha)) : GoTo Proxima  'valor
                  ' Refunds become negative here, but the grid condition below admits only
                  ' purchases and campaign credits.
                  If wTipoOrigem = ERappiPayOrigem.Reembolso Then wValor *= -1   'se for reembolso inverte o valor para negativo
                  wConta = FCsvString(aRappiPayCsv(ERappiPayCsv.Pagador))
                  wEstado = FCsvString(aRappiPayCsv(ERappiPayCsv.Estado)) : If wEstado <> "APPROVED" Then Erro(String.Format("Linha com erro: {0} (status)", wLinha)) : GoTo Proxima   'APPROVED : situação
                  wReembolso = ""
               Catch ex As Exception
                  Erro(String.Format("Linha com erro: {0} (indefinido)", wLinha))
                  GoTo Proxima
               End Try

               ' Rows are added only in the processing pass, only when no error was found so far,
               ' and campaign credits only when the setting allows them.
               If iProcessando = cProcessando And wErros = "" And (wTipoOrigem = ERappiPayOrigem.Compra Or (wTipoOrigem = ERappiPayOrigem.Campanha And ConsiderarCreditosDeCampanha)) Then  'v3.54

                  wQru = wID
                  cCRF = New CRF(wPrestador, wTipoQru, wQru)
                  ' For a ride that already has a deposit, the driver comes from the ride's stored
                  ' unit. Otherwise the first driver whose QR id matches is taken, in the order
                  ' given.
                  If cCRF.Deposito > 0 Then
                     cMTR = New MTR(cCRF.Unidade)
                  Else
                     cMTR = New MTR(String.Format("MtrIdRappiPay={0} order by MtrSituacao, MtrPrefixo, MtrMatricula", wQrCode), True)
                  End If

                  ' A missing driver is only an alert; it doesn't count toward the error totals.
                  wAlertas &= If(cMTR.StatusLeitura <> EStatusLeitura.Lido, If(wAlertas <> "", " | ", "") & "QR code inexistente", "")

                  If cMTR.StatusLeitura = EStatusLeitura.NaoEncontrado Then
                     ' The heading is added only before the first code; each missing code then
                     ' adds one line.
                     wParametro &= If(wParametro <> "", "", String.Format("QR CODEs inexistentes{0}{1}", vbCrLf, vbCrLf)) & String.Format("{0}{1}", wQrCode, vbCrLf)
                  End If

                  ' Rides dated before the configured cutoff block the import.
                  wErros &= If(wDataHora.Date < wImportarCorridasAPartirDe, If(wErros <> "", " | ", "") & "data não permitida", "")

                  iDvwCorridas = DvwCorridas.Rows.Count : DvwCorridas.Rows.Add(1)
                  DvwCorridas("linha", iDvwCorridas).Value = wLinha
                  DvwCorridas("ID", iDvwCorridas).Value = wID
                  DvwCorridas("passageiro", iDvwCorridas).Value = wConta
                  DvwCorridas("QR code", iDvwCorridas).Value = wQrCode
                  DvwCorridas("data/hora", iDvwCorridas).Value = Format(wDataHora, "dd/MM/yyyy HH:mm")
                  DvwCorridas("valor", iDvwCorridas).Value = wValor
                  DvwCorridas("tipo", iDvwCorridas).Value = aTipoOrigem(wTipoOrigem)
                  DvwCorridas("reembolso", iDvwCorridas).Value = wReembolso
                  DvwCorridas("pref dep", iDvwCorridas).Value = cMTR.Prefixo
                  DvwCorridas("matr dep", iDvwCorridas).Value = cMTR.Matricula
                  DvwCorridas("valor dep", iDvwCorridas).Value = cCRF.VrCorrida
                  DvwCorridas("RD", iDvwCorridas).Value = cCRF.Deposito             'corrida já deposita?
                  ' An existing ride is updated only if it belongs to the configured contract with
                  ' payment form 8. It is then still an error if the amount differs. Any other
                  ' existing ride is not processed, and an unknown ride is imported.
                  If cCRF.StatusLeitura = EStatusLeitura.Lido Then
                     If cCRF.Contrato = wContrato And cCRF.FormaPagto = 8 Then
                        If wValor <> cCRF.VrCorrida Then wErros &= If(wErros <> "", " | ", "") & "dep.c/outro valor"
                        DvwCorridas("ação", iDvwCorridas).Value = "2-atualizar"
                     Else
                        wErros &= If(wErros <> "", " | ", "") & "contrato/forma pagto divergente"
                        DvwCorridas("ação", iDvwCorridas).Value = "4-não processar"
                     End If
                  Else
                     DvwCorridas("ação", iDvwCorridas).Value = "3-importar"
                  End If
                  ' Any error on the row marks it as not processable and stops the process button
                  ' from being enabled.
                  If wErros <> "" Then DvwCorridas("erro", iDvwCorridas).Value = wErros : wQtNaoProcessar += 1
               End If

Proxima:
            Loop
            ' The grid columns are built between the passes. The reader is reopened and the header
            ' skipped, so the processing pass rereads every record.
            If iProcessando = cVerificando Then
               FDvwCreate(DvwCorridas, aDvwCorridas, True, "")
               DvwCorridas.Columns("erro").Width = 120 : DvwCorridas.Columns("ação").Width = 60 : DvwCorridas.Columns("ID").Width = 60 : DvwCorridas.Columns("data/hora").Width = 100 : DvwCorridas.Columns("tipo").Width = 70
               sr.Close() : sr = New StreamReader(ArquivoCsvOfd.FileName) : sr.ReadLine() '(executa ou reexecuta o processo a partir do início do arquivo)
            End If
         Next
         If wParametro <> "" Then FMsg(wParametro, MessageBoxIcon.Exclamation)
         ' Comparing with Nothing means comparing with zero here.
         If wQtErros + wQtNaoProcessar = Nothing Then
            FTxtTextoCor(StatusTxt, "Nenhum erro encontrado", Color.LightGreen, True)
         Else
            FTxtTextoCor(StatusTxt, String.Format("{0} erro(s) encontrado(s)", wQtErros + wQtNaoProcessar), Color.Yellow, True)
         End If
         ' Both error totals must be zero and the permission set; a single failed line blocks the
         ' whole file.
         ProcessarBtn.Enabled = (wQtErros + wQtNaoProcessar = Nothing And PodeImportarCorridasRappiPay)
         sr.Close() : sr.Dispose()
      Catch ex As Exception
         If sr IsNot Nothing Then sr.Dispose()
         FErro(ex, Me, "")
      End Try
   End Sub

   ''' <summary>
   ''' Parses text pasted from the payment screen, where each field is on its own line. Lines are
   ''' checked against a fixed header and walked record by record.
   ''' </summary>
   Private Sub CorridasTxt_TextChanged(sender As System.Object, e As System.EventArgs) Handles CorridasTxt.TextChanged
      Try
         ProcessarBtn.Enabled = False
         If CorridasTxt.Text = "" Then Exit Sub
         FTxtReadOnly(ErrosTxt, True, True, True, False, True)
         DvwCorridas.Visible = False
         lLinhas = New List(Of String)
         ' The handler is detached while the text is rewritten; otherwise the assignment would
         ' raise this event again.
         RemoveHandler CorridasTxt.TextChanged, AddressOf CorridasTxt_TextChanged
         ' Tabs are removed, blank lines are collapsed once, and line breaks become ║ so the text
         ' splits into a list with one field per element.
         CorridasTxt.Text = CorridasTxt.Text.Replace(vbTab, "").Replace(vbCrLf & vbCrLf, vbCrLf).Replace(vbCrLf, "║")
         AddHandler CorridasTxt.TextChanged, AddressOf CorridasTxt_TextChanged
         lLinhas.AddRange(CorridasTxt.Text.Split("║"))
         If Not CorridasTxt.Text.StartsWith("ID║CONTA║ORIGEM║DATA║TOTAL║REF.║TRANS.║") Then Erro("Cabeçalho das colunas incorreto: ID CONTA ORIGEM DATA TOTAL REF. TRANS.") : Exit Sub
         ' Seven header lines plus at least one full purchase record require 12 lines.
         If lLinhas.Count < 12 Then Erro("O conteúdo está incorreto por ter menos de 12 linhas") : Exit Sub
         For iProcessando As Integer = cVerificando To cProcessando
            wLinha = 0
            wQtErros = 0
            wQtAlertas = 0
            wQtNaoProcessar = 0
            ' Records start after the seven header lines at index 7. On a rejected record, i isn't
            ' advanced past it, so the next try starts one line further down.
            For i = 7 To lLinhas.Count - 1
               ' Stops when fewer than two lines remain, as no record can start there.
               If i + 1 >= lLinhas.Count Then Exit For
               wLinha += 1
               wErros = ""
               wAlertas = ""
               FTxtTextoCor(StatusTxt, String.Format("{0} {1}", If(iProcessando <> cVerificando, "Processando", "Verificando"), wLinha), SystemColors.Control, True)
               Try
                  If Not UInteger.TryParse(lLinhas(i + ERappiPay.ID), wID) Or wID = Nothing Then Erro(String.Format("Linha com erro: {0} (ID)", wLinha)) : GoTo Proxima
                  wConta = lLinhas(i + ERappiPay.Conta)
                  wOrigem = lLinhas(i + ERappiPay.Origem)
                  wTipoOrigem = -1
                  ' Only the two Portuguese prefixes are accepted; anything else stays -1 and is
                  ' reported.
                  If wOrigem.StartsWith("Compre da caixa: ") Then wTipoOrigem = ERappiPayOrigem.Compra
                  If wOrigem.StartsWith("Campanha da caixa: ") Then wTipoOrigem = ERappiPayOrigem.Campanha
                  If wTipoOrigem = -1 Then Erro(String.Format("Linha com erro: {0} (origem)", wLinha)) : GoTo Proxima   'mostra apenas origens = Compre da caixa / Campanha da caixa
                  If Not UInteger.TryParse(wOrigem.Replace("Compre da caixa: ", "").Replace("Campanha da caixa: ", ""), wQrCode) Or wQrCode = Nothing Then Erro(String.Format("Linha com erro: {0} (origem)", wLinha)) : GoTo Proxima
                  ' The text after ", " is the time. The date part is split on "/" and its first
                  ' two pieces are swapped, turning month/day/year into day/month/year.
                  aDataHora = lLinhas(i + ERappiPay.DataHora).Replace(", ", ",").Split(",") : aData = aDataHora(0).Split("/")
                  If Not Date.TryParse(String.Format("{0}/{1}/{2}", aData(1), aData(0), aData(2)), wDataHora) Then Erro(String.Format("Linha com erro: {0} (data)", wLinha)) : GoTo Proxima
                  If Not Date.TryParse(aDataHora(1), wHora) Then Erro(String.Format("Linha com erro: {0} (data)", wLinha)) : GoTo Proxima
                  wDataHora = String.Format("{0} {1}", Format(wDataHora, "dd/MM/yyyy"), Format(wHora, "HH:mm"))
                  ' The amount must start with "R$". The rest is parsed with the current culture's
                  ' decimal rules.
                  If Not lLinhas(i + ERappiPay.Valor).StartsWith("R$") Then Erro(String.Format("Linha com erro: {0} (valor)", wLinha)) : GoTo Proxima
                  If Not Decimal.TryParse(lLinhas(i + ERappiPay.Valor).Replace("R$", ""), wValor) Then Erro(String.Format("Linha com erro: {0} (valor)", wLinha)) : GoTo Proxima
                  ' Purchases carry a sixth line that must be one of the configured words.
                  ' Together with the loop's own step, i += 5 advances six lines; campaign credits
                  ' have no such line, so i += 4 advances five.
                  If wTipoOrigem = ERappiPayOrigem.Compra Then
                     wReembolso = lLinhas(i + ERappiPay.Reembolso).Trim
                     If Not aPalavrasValidasParaCompras.Contains(wReembolso) Then Erro(String.Format("Linha com erro: {0} (reembolso)", wLinha)) : GoTo Proxima
                     i += 5
                  Else
                     i += 4
                  End If
               Catch ex As Exception
                  Erro(String.Format("Linha com erro: {0} (indefinido)", wLinha))
               End Try
               ' Same admission rule as the CSV path.
               If iProcessando = cProcessando And wErros = "" And (wTipoOrigem = ERappiPayOrigem.Compra Or (wTipoOrigem = ERappiPayOrigem.Campanha And ConsiderarCreditosDeCampanha)) Then  'v3.54

                  wQru = wID
                  cCRF = New CRF(wPrestador, wTipoQru, wQru)
                  ' Unlike the CSV path, the driver is always looked up by QR code, even for rides
                  ' that already have a deposit.
                  cMTR = New MTR(String.Format("MtrIdRappiPay={0} order by MtrSituacao, MtrPrefixo, MtrMatricula", wQrCode), True)
                  wAlertas &= If(cMTR.StatusLeitura <> EStatusLeitura.Lido, If(wAlertas <> "", " | ", "") & "QR code inexistente", "")
                  wErros &= If(wDataHora.Date < wImportarCorridasAPartirDe, If(wErros <> "", " | ", "") & "data não permitida", "")

                  iDvwCorridas = DvwCorridas.Rows.Count : DvwCorridas.Rows.Add(1)
                  DvwCorridas("linha", iDvwCorridas).Value = wLinha
                  DvwCorridas("ID", iDvwCorridas).Value = wID
                  DvwCorridas("passageiro", iDvwCorridas).Value = wConta
                  DvwCorridas("QR code", iDvwCorridas).Value = wQrCode
                  DvwCorridas("data/hora", iDvwCorridas).Value = Format(wDataHora, "dd/MM/yyyy HH:mm")
                  DvwCorridas("valor", iDvwCorridas).Value = wValor
                  DvwCorridas("tipo", iDvwCorridas).Value = aTipoOrigem(wTipoOrigem)
                  DvwCorridas("reembolso", iDvwCorridas).Value = wReembolso
                  DvwCorridas("pref dep", iDvwCorridas).Value = cMTR.Prefixo
                  DvwCorridas("matr dep", iDvwCorridas).Value = cMTR.Matricula
                  DvwCorridas("valor dep", iDvwCorridas).Value = cCRF.VrCorrida
                  DvwCorridas("RD", iDvwCorridas).Value = cCRF.Deposito             'corrida já deposita?
                  If cCRF.StatusLeitura = EStatusLeitura.Lido Then
                     If cCRF.Contrato = wContrato And cCRF.FormaPagto = 8 Then
                        If wValor <> cCRF.VrCorrida Then wErros &= If(wErros <> "", " | ", "") & "dep.c/outro valor"
                        DvwCorridas("ação", iDvwCorridas).Value = "2-atualizar"
                     Else
                        wErros &= If(wErros <> "", " | ", "") & "contrato/forma pagto divergente"
                        DvwCorridas("ação", iDvwCorridas).Value = "4-não processar"
                     End If
                  Else
                     DvwCorridas("ação", iDvwCorridas).Value = "3-importar"
                  End If
                  If wErros <> "" Then DvwCorridas("erro", iDvwCorridas).Value = wErros : wQtNaoProcessar += 1
               End If
Proxima:
            Next
            ' Unlike the CSV path, there is no reader to rewind; the second pass walks the same
            ' list again.
            If iProcessando = cVerificando Then
               FDvwCreate(DvwCorridas, aDvwCorridas, True, "")
               DvwCorridas.Columns("erro").Width = 120 : DvwCorridas.Columns("ação").Width = 60 : DvwCorridas.Columns("ID").Width = 60 : DvwCorridas.Columns("data/hora").Width = 100 : DvwCorridas.Columns("tipo").Width = 70
            End If
         Next
         If wQtErros + wQtNaoProcessar = Nothing Then
            FTxtTextoCor(StatusTxt, "Nenhum erro encontrado", Color.LightGreen, True)
         Else
            FTxtTextoCor(StatusTxt, String.Format("{0} erro(s) encontrado(s)", wQtErros + wQtNaoProcessar), Color.Yellow, True)
         End If
         ProcessarBtn.Enabled = (wQtErros + wQtNaoProcessar = Nothing And PodeImportarCorridasRappiPay)
      Catch ex As Exception
         FErro(ex, Me, "")
      End Try
      ' The box is cleared with the handler detached, so clearing doesn't start a new parse; the
      ' parsed result stays in the grid.
      RemoveHandler CorridasTxt.TextChanged, AddressOf CorridasTxt_TextChanged
      CorridasTxt.Text = "" : AddHandler CorridasTxt.TextChanged, AddressOf CorridasTxt_TextChanged
   End Sub

   ''' <summary>
   ''' Counts the error, makes the error box visible on first use, and appends the message after a
   ''' blank line.
   ''' </summary>
   Private Sub Erro(ByVal wErro As String)
      wQtErros += 1
      If Not ErrosTxt.Visible Then FTxtReadOnly(ErrosTxt, True, True, True, True, True)
      With ErrosTxt : .Text &= vbCrLf & vbCrLf & wErro : End With
   End Sub

   ''' <summary>
   ''' Sends one SQL batch per grid row in grid order. wSemErros becomes True when a row fails, and
   ''' the loop stops there; rows already sent stay written.
   ''' </summary>
   Private Sub ProcessarBtn_Click(sender As System.Object, e As System.EventArgs) Handles ProcessarBtn.Click
      Dim wSemErros As Boolean = False, wData As String
      Try
         ProcessarBtn.Enabled = False
         FFrmWait(Me)
         wSituacao = ECrfSituacao.Finalizada
         wFormaPagto = 8            'a cobrar
         For i As Integer = 0 To DvwCorridas.RowCount - 1
            Try
               'atualiza corridas JÁ não pagas
               FTxtTextoCor(StatusTxt, String.Format("Processando {0}/{1}", i + 1, DvwCorridas.RowCount), SystemColors.Window, True)
               ' Val reads the label's leading digit: "1-Compra" gives 1 and "2-Campanha" gives 2.
               ' That number indexes the profile list, so a setting of "0,5,7" gives profile 5 for
               ' purchases and 7 for campaign credits.
               iTipoOrigem = Val(FTexto(DvwCorridas("tipo", i).Value, 0))
               wPerfil = Val(aPerfil(iTipoOrigem))
               wDataHora = DvwCorridas("data/hora", i).Value
               wData = Format(wDataHora, "dd/MM/yyyy")
               wCrfPrestador = FSqlNumeric(wPrestador, ",", True)
               wCrfTipoQru = FSqlNumeric(wTipoQru, ",", True)
               ' The record ID becomes the QRU and the boleto number. The QR code is stored as the
               ' matrícula.
               wCrfQru = FSqlNumeric(FInteiro(DvwCorridas("ID", i).Value), ",", True)
               wCrfMatricula = FSqlNumeric(FInteiro(DvwCorridas("QR code", i).Value), ",", True)
               wCrfEmitente = FSqlNumeric(wEmitente, ",", True)
               wCrfTipoBol = FSqlNumeric(wTipoQru, ",", True)
               wCrfBoleto = wCrfQru
               wCrfData = FSqlData(wDataHora, ",")
               ' Start and end time are both set to the transaction time.
               wCrfInicio = FSqlHora(wDataHora, ",")
               wCrfTermino = FSqlHora(wDataHora, ",")
               wCrfVrCorrida = FSqlNumeric(Fdecimal(DvwCorridas("valor", i).Value), ",", True)
               wCrfPrefixo = FSqlNumeric(FInteiro(DvwCorridas("pref dep", i).Value), ",", True)
               wCrfUnidade = FSqlNumeric(FInteiro(DvwCorridas("matr dep", i).Value), ",", True)
               wCrfContrato = FSqlNumeric(wContrato, ",", True)
               ' Both fields receive the transaction date as text.
               wCrfCc = FSqlStr(wData, True, ",")
               wCrfExtra1 = FSqlStr(wData, True, ",")
               wCrfUsuario = FSqlStr(FTexto(FAjustarNome(FTexto(DvwCorridas("passageiro", i).Value, 0), True), 60).Trim, True, ",")
               wCrfOrigem = FSqlStr("NI", True, ",")          'não informado
               wCrfDestino = FSqlStr("NI", True, ",")
               wCrfSituacao = FSqlNumeric(wSituacao, ",", True)
               wCrfFormaPagto = FSqlNumeric(wFormaPagto, ",", True)
               wCrfVrQruOrigem = wCrfVrCorrida
               wCrfPrefixoQru = wCrfPrefixo        'não informado
               wCrfPerfil = FSqlNumeric(wPerfil, ",", True)   'v3.53
               ' In the batch, an existing ride's stored prefix replaces the new one when it is
               ' not null. A missing driver is looked up by QR id only while the prefix is 9999 or
               ' less, and a larger prefix is stored as null. The new amount is kept only while
               ' the stored situation is 2 or lower and there is no deposit, invoice or transfer.
               ' A ride of another contract is left untouched and only reported.
               wInsertUpdate = String.Format(CrfInsertUpdate, vbCrLf, wCrfPrestador, wCrfTipoQru, wCrfQru, wCrfEmitente, wCrfTipoBol, wCrfBoleto,
                        wCrfData, wCrfInicio, wCrfTermino, wCrfVrCorrida, wCrfPrefixo, wCrfUnidade, wCrfContrato, wCrfMatricula, wCrfCc, wCrfExtra1,
                        wCrfUsuario, wCrfOrigem, wCrfDestino, wCrfSituacao, wCrfFormaPagto, wCrfVrQruOrigem, wCrfPrefixoQru, wCrfPerfil)
               ' The first column of the batch's result set is its status text. An empty string
               ' means the row was written.
               wStatus = FTexto(FSqlExecuteScalar(wInsertUpdate, Publico.JalviRenSql.Connection), 0)
               If Not FSemErrosAlertas(wStatus, "") Then FTxtTextoCor(StatusTxt, String.Format("(A) ERRO ao atualizar a QRU {0}", wCrfQru), Color.Tomato, True) : wSemErros = True : Exit Try
            Catch ex As Exception
               ' Errors raised before or during execution are reported with the QRU and the VB
               ' error number and description.
               FSemErrosAlertas(String.Format("(B) ERRO ao atualizar a QRU {1}{0}{0}{2}-{3}", vbCrLf, wCrfQru, Err.Number, Err.Description), "")
               FTxtTextoCor(StatusTxt, String.Format("(B) ERRO ao atualizar a QRU {0}", wCrfQru), Color.Tomato, True)
               wSemErros = True
            End Try
            If wSemErros Then Exit For
         Next
      Catch ex As Exception
         FErro(ex, Me, "")
      End Try
      ' The status box is cleared only when every row succeeded; otherwise the red failure message
      ' stays visible.
      If Not wSemErros Then FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)
      ' The grid is hidden and the button turned off, so the same rows can't be sent twice without
      ' loading the input again.
      DvwCorridas.Visible = False : ProcessarBtn.Enabled = False : SairBtn.Enabled = True
      FFrmDefault(Me, False)
   End Sub

   ''' <summary>
   ''' Saves the CSV folder restored in the Load handler.
   ''' </summary>
   Private Sub FRMCRFI3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
      FFrmSaveWLS(Me, PastaArquivoCsv)
   End Sub

   Private Sub SairBtn_Click(sender As System.Object, e As System.EventArgs) Handles SairBtn.Click
      Close()
   End Sub

End Class
