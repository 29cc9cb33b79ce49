''' <summary>
''' Turns ride, company and driver rows read from DataRow objects into typed objects, and writes
''' them into SQL Server tables. The nested Corrida, Empresa and Taxista classes each read columns
''' by the names in their shared column array and normalise the values through Funções helpers. Each
''' sets StatusRegistro to 1 only when every read succeeds. The shared Atualizar functions take one
''' such object, fill a T-SQL batch template with String.Format and run it on
''' Publico.JalviRenSql.Connection, returning a message on failure or conflict. Ride status and
''' payment letter codes are translated to database codes through parallel shared arrays, and
''' Publico.lEmpresaDados(1) supplies the city and state that are stripped from addresses and the
''' address used for new drivers.
''' </summary>
Public Class TaxiMachine

    Public Class Corrida
        ''' <summary>
        ''' Column names in the order the row constructor reads them by literal index, so
        ''' aCorrida(13) is always the distance column; reordering this string changes which column
        ''' feeds which property.
        ''' </summary>
        Public Shared aCorrida As String() = "cooperativa_origem,cooperativa_atendimento,os,status_solicitacao,ultima_atualizacao_os,nome_passageiro,id_empresa,matricula,id_centro_de_custo,tipo_pagamento,voucher,inicio_corrida,final_corrida,km_percorrido,valor_corrida,partida,destino,taxista,prefixo,identificador".Split(","c)

        ''' <summary>
        ''' Ordinals 0 to 19 match the positions in aCorrida, but the constructor uses numeric
        ''' indices rather than these members, so both lists must be kept in step by hand.
        ''' </summary>
        Enum ECorrida
            CooperativaOrigem
            CooperativaAtendimento
            Os
            StatusSolicitacao
            UltimaAtualizacaoOs
            NomePassageiro
            IdEmpresa
            Matricula
            IdCentroDeCusto
            TipoPagamento
            Voucher
            InicioCorrida
            FinalCorrida
            KmPercorrido
            ValorCorrida
            Partida
            Destino
            Taxista
            Prefixo
            Identificador
        End Enum

        Property CooperativaOrigem As Integer
        Property CooperativaAtendimento As Integer
        Property Os As Long
        Property StatusSolicitacao As String
        ''' <summary>
        ''' Also serves as the fallback for InicioCorrida and FinalCorrida when either one comes
        ''' back as the default Date.
        ''' </summary>
        Property UltimaAtualizacaoOs As Date
        Property NomePassageiro As String
        Property IdEmpresa As Integer
        Property Matricula As String
        Property IdCentroDeCusto As String
        Property TipoPagamento As String
        Property Voucher As Long
        Property InicioCorrida As Date
        Property FinalCorrida As Date
        ''' <summary>
        ''' Holds the distance divided by 1000 and rounded, not the raw source figure.
        ''' </summary>
        Property KmPercorrido As Integer
        Property ValorCorrida As Decimal
        Property Partida As String
        Property Destino As String
        Property Taxista As Integer
        Property Prefixo As Integer
        Property Identificador As String
        ''' <summary>
        ''' 1 after a complete read from a DataRow, 0 for an empty instance or a read that threw.
        ''' </summary>
        Property StatusRegistro As Integer

        ''' <summary>
        ''' Leaves every property at its default, so the record counts as not loaded.
        ''' </summary>
        Sub New()
            StatusRegistro = 0
        End Sub

        ''' <summary>
        ''' Any exception in the Try block only sets StatusRegistro to 0, and properties assigned
        ''' before the failure keep their values, so callers must check StatusRegistro before using
        ''' the object.
        ''' </summary>
        Sub New(ByVal dr As DataRow)

            ' The city abbreviation is built inside the Try block, so a failure reading
            ' Publico.lEmpresaDados(1) also ends with StatusRegistro 0 before any column is read;
            ' a missing column name makes the DataRow indexer throw with the same result.
            Try
                ' Abreviação da cidade do cliente para ser excluído deste nome
                Dim Abrev As String = $"{Publico.lEmpresaDados(1).Cidade} - {Publico.lEmpresaDados(1).Estado}, "

                ' Itens incluídos diretamente no objeto
                CooperativaOrigem = Funções.FInteiro(dr(aCorrida(0)).ToString)
                CooperativaAtendimento = Funções.FInteiro(dr(aCorrida(1)).ToString)
                Os = Funções.FInteiro(dr(aCorrida(2)).ToString)
                ' Keeps the raw letter code; AtualizarCorrida translates it through
                ' aStatusSolicitacao and aStatusSolicitacaoEqv.
                StatusSolicitacao = Funções.FTexto(dr(aCorrida(3)).ToString, 0)
                UltimaAtualizacaoOs = Funções.FDataHora(dr(aCorrida(4)).ToString, True)
                NomePassageiro = Funções.FTexto(dr(aCorrida(5)).ToString, 0)
                IdEmpresa = Funções.FInteiro(dr(aCorrida(6)).ToString)
                Matricula = Funções.FTexto(dr(aCorrida(7)).ToString, 0)
                IdCentroDeCusto = Funções.FTexto(dr(aCorrida(8)).ToString, 0)
                ' Keeps the raw letter code; AtualizarCorrida translates it through aTipoPagamento
                ' and aTipoPagamentoEqv.
                TipoPagamento = Funções.FTexto(dr(aCorrida(9)).ToString, 0)
                Voucher = Funções.FInteiro(dr(aCorrida(10)).ToString)
                InicioCorrida = Funções.FDataHora(dr(aCorrida(11)).ToString, True)
                FinalCorrida = Funções.FDataHora(dr(aCorrida(12)).ToString, True)
                ' Dots are removed before parsing, then the result is divided by 1000 and rounded:
                ' "12.345" becomes "12345", read as 12345, giving 12.345 and then 12. Math.Round
                ' uses banker's rounding by default, so 2.500 becomes 2.
                KmPercorrido = Math.Round(Funções.FInteiro(dr(aCorrida(13)).ToString.Replace(".", "")) / 1000, 0)
                ' Reformats dot-decimal text for Fdecimal: thousands commas are dropped and the
                ' dot becomes a comma, so "1,234.56" becomes "1234.56" and then "1234,56".
                ValorCorrida = Funções.Fdecimal(dr(aCorrida(14)).ToString.Replace(",", "").Replace(".", ","))
                ' The "Cidade - Estado, " text is removed wherever it occurs, not only at the end;
                ' for example, "Rua 1, C - UF, Brasil" becomes "Rua 1, Brasil" when the company's
                ' city is C and its state is UF.
                Partida = Funções.FTexto(dr(aCorrida(15)).ToString, 0).Replace(Abrev, "") ' Exclui cidade padrão 
                Destino = Funções.FTexto(dr(aCorrida(16)).ToString, 0).Replace(Abrev, "") ' Exclui cidade padrão 
                Taxista = Funções.FInteiro(dr(aCorrida(17)).ToString)
                Prefixo = Funções.FInteiro(dr(aCorrida(18)).ToString)
                Identificador = Funções.FTexto(dr(aCorrida(19)).ToString, 0)

                ' Validação de data de início
                If InicioCorrida = Nothing Then
                    ' Comparing a Date with Nothing tests for Date.MinValue, so a start that
                    ' parsed to the default takes the last update time instead, and
                    ' AtualizarCorrida never sends the minimum date as @Data or @Inicio.
                    InicioCorrida = UltimaAtualizacaoOs
                End If

                ' Validação de data de término
                If FinalCorrida = Nothing Then
                    ' Same fallback for the end time, which AtualizarCorrida sends as @Termino.
                    FinalCorrida = UltimaAtualizacaoOs
                End If

                ' Reached only when every column was read and converted without an exception.
                StatusRegistro = 1

            Catch ex As Exception
                StatusRegistro = 0
            End Try

        End Sub

    End Class

    Public Class Empresa
        ''' <summary>
        ''' Only four columns are read; Pessoa has no column and is fixed by the constructor.
        ''' </summary>
        Public Shared aEmpresa As String() = "id,nome,cnpj,numero_contrato".Split(","c)

        ''' <summary>
        ''' CpfCnpj is filled from the column named cnpj, and Contrato from numero_contrato.
        ''' </summary>
        Enum EEmpresa
            Id
            Nome
            CpfCnpj
            Contrato
        End Enum

        Property Id As Integer
        Property Nome As String
        Property Pessoa As Integer
        ''' <summary>
        ''' Holds only the digits of the source document number, parsed as a number.
        ''' </summary>
        Property CpfCnpj As Long
        Property Contrato As Integer
        Property StatusRegistro As Integer
        ''' <summary>
        ''' Set only by the parameterless constructor; the row constructor sets StatusRegistro
        ''' instead.
        ''' </summary>
        Property StatusLeitura As Integer

        ''' <summary>
        ''' StatusRegistro is not assigned here and keeps the Integer default of 0.
        ''' </summary>
        Sub New()
            StatusLeitura = 0
        End Sub

        Sub New(ByVal dr As DataRow)

            Try
                Id = Funções.FInteiro(dr(aEmpresa(0)).ToString)
                Nome = Funções.FTexto(dr(aEmpresa(1)).ToString, 0)
                ' Fixed company person type; AtualizarTaxista checks driver CPFs with @Pessoa 1
                ' instead.
                Pessoa = 2
                ' FSoAlgarismos strips punctuation before parsing, so "12.345.678/0001-90" is read
                ' as 12345678000190.
                CpfCnpj = Funções.FInteiro(Funções.FSoAlgarismos(dr(aEmpresa(2)).ToString))
                Contrato = Funções.FInteiro(dr(aEmpresa(3)).ToString)

                ' Reached only when all four columns were read without an exception.
                StatusRegistro = 1

            Catch ex As Exception
                ' Fields assigned before the failure keep their values.
                StatusRegistro = 0
            End Try

        End Sub
    End Class

    Public Class Taxista
        ''' <summary>
        ''' Eight columns, read by literal index in the same order as ETaxista.
        ''' </summary>
        Public Shared aTaxista As String() = "id,cpf,nome,ano,modelo,placa,prefixo,situacao".Split(","c)

        Enum ETaxista
            Id
            Cpf
            Nome
            Ano
            Modelo
            Placa
            Prefixo
            Situacao
        End Enum

        Property Id As Integer
        Property Cpf As Long
        Property Nome As String
        Property Ano As Integer
        Property Modelo As String
        Property Placa As String
        ''' <summary>
        ''' Compared with TB_MTR.MtrPrefixo when checking for duplicate prefixes.
        ''' </summary>
        Property Prefixo As Integer
        Property Situacao As String
        Property StatusRegistro As Integer

        Sub New()
            StatusRegistro = 0
        End Sub

        Sub New(ByVal dr As DataRow)

            Try
                Id = Funções.FInteiro(dr(aTaxista(0)).ToString)
                ' Punctuation is stripped so a formatted CPF parses as a plain number for
                ' @CpfCnpj.
                Cpf = Funções.FInteiro(Funções.FSoAlgarismos(dr(aTaxista(1)).ToString))
                ' Every occurrence of "NorneFen-" is removed from the name, not only a leading
                ' one.
                Nome = Funções.FTexto(dr(aTaxista(2)).ToString, 0).Replace("NorneFen-", "")
                Ano = Funções.FInteiro(dr(aTaxista(3)).ToString)
                Modelo = Funções.FTexto(dr(aTaxista(4)).ToString, 0)
                Placa = Funções.FTexto(dr(aTaxista(5)).ToString, 0)
                Prefixo = Funções.FInteiro(dr(aTaxista(6)).ToString)
                Situacao = Funções.FTexto(dr(aTaxista(7)).ToString, 0)

                ' Reached only when every column was read and converted.
                StatusRegistro = 1

            Catch ex As Exception
                ' A failed read leaves the earlier fields filled but marks the record with 0.
                StatusRegistro = 0
            End Try

        End Sub

    End Class

    ''' <summary>
    ''' Ordinals line up with positions in aStatusSolicitacao and its label and code arrays; for
    ''' example, Finalizada is 5, matching "F" at index 5.
    ''' </summary>
    Public Enum EStatusSolicitacao
        Selecione
        Distribuindo
        AguardandoAceite
        Aceita
        EmAndamento
        Finalizada
        NaoAtendida
        Cancelada
        Pendente
    End Enum

    ''' <summary>
    ''' Ordinals line up with positions in aTipoPagamento; for example, CartaoDeDebito is 2,
    ''' matching "B".
    ''' </summary>
    Public Enum ETipoPagamento
        Selecione
        Dinheiro
        CartaoDeDebito
        CartaoDeCredito
        eTicket
        Voucher
        Wappa
    End Enum

    ''' <summary>
    ''' Searched with Array.IndexOf, an exact, case-sensitive match, so "f" or "F " is not found and
    ''' falls back to the default situation.
    ''' </summary>
    Public Shared aStatusSolicitacao As String() = {" ", "D", "G", "A", "E", "F", "N", "C", "P"}
    Public Shared aStatusSolicitacaoLbl As String() = {"Selecione", "D-Distribuindo", "G-Aguardando aceite", "A-Aceita", "E-Em andamento", "F-Finalizada", "N-Não atendida", "C-Cancelada", "P-Pendente"}
    ''' <summary>
    ''' Database situation codes parallel to the letters: "F" maps to "2", "C" to "0" and every
    ''' other entry to "1". AtualizarCorrida only rewrites an existing ride whose stored situation
    ''' is 2 or lower.
    ''' </summary>
    Public Shared aStatusSolicitacaoEqv As String() = {"1", "1", "1", "1", "1", "2", "1", "0", "1"}

    Public Shared aTipoPagamento As String() = {" ", "D", "B", "C", "T", "V", "W"}
    Public Shared aTipoPagamentoLbl As String() = {"Selecione", "D-Dinheiro", "B-Cartão de débito", "C-Cartão de crédito", "T-eTicket", "V-Voucher", "W-Wappa"}
    ''' <summary>
    ''' Payment codes parallel to the letters: "B" and "C" both map to "7", "T" to "8", "V" to "2",
    ''' "W" to "5", and "D" and the blank entry to "1".
    ''' </summary>
    Public Shared aTipoPagamentoEqv As String() = {"1", "1", "7", "7", "8", "2", "5"}

    ''' <summary>
    ''' Inserts a company into TB_CLD when its contract number is not there yet. It returns the text
    ''' of the batch's final select, or a local message if building or running the batch throws.
    ''' </summary>
    Public Shared Function AtualizarEmpresa(Empresa As TaxiMachine.Empresa) As String
        Try
            ' Insert-only: an existing row with the same CldContrato is left unchanged and the
            ' call still returns an empty string. Address, situation and send type are fixed
            ' literals, not values taken from the object.
            Dim sql = "begin try{0}" &
                      "    begin tran{0}" &
                      "        declare @Empresa     tinyint=1,{0}" &
                      "                @Contrato    int={1}{0}" &
                      "                @Nome        varchar(100)={2}{0}" &
                      "                @Pessoa      tinyint={3}{0}" &
                      "                @CpfCnpj     bigint={4}{0}" &
                      "                @IdContrato  int={5}{0}" &
                      "                @Endereco    varchar(100)='Rua',{0}" &
                      "                @Bairro      varchar(50)='Jd',{0}" &
                      "                @Cidade      varchar(50)='Rio de Janeiro',{0}" &
                      "                @Estado      char(2)='RJ',{0}" &
                      "                @Cep         char(9)='20000-000',{0}" &
                      "                @Situacao    tinyint=1,{0}" &
                      "                @TipoEnvio   tinyint=2,{0}" &
                      "                @DtHrAlt     datetime=SysDateTime(),{0}" &
                      "                @UsuarioAlt  varchar(50)='JalviRen'{0}" &
                      "{0}" &
                      "        if not exists (select 1 from TB_CLD where CldContrato=@Contrato){0}" &
                      "            insert TB_CLD (CldEmpresa, CldContrato, CldNome, CldPessoa, CldCpfCnpj, CldIdContrato, CldEndereco, CldBairro, CldCidade, CldEstado, CldCep, CldSituacao, CldTipoEnvio, CldDtHrAlt, CldUsuarioAlt){0}" &
                      "                          values (@Empresa, @Contrato, @Nome, @Pessoa, @CpfCnpj, @IdContrato, @Endereco, @Bairro, @Cidade, @Estado, @Cep, @Situacao, @TipoEnvio, @DtHrAlt, @UsuarioAlt){0}" &
                      "{0}" &
                      "        commit tran{0}" &
                      "        select ''{0}" &
                      "end try{0}" &
                      "begin catch{0}" &
                      "    rollback tran{0}" &
                      "    select 'Não foi possível atualizar a empresa '+ltrim(str(@IdContrato)){0}" &
                      "end catch{0}"

            ' Placeholders {1} to {5} have no trailing comma in the template, so the "," argument
            ' given to each helper supplies the separator the declare list needs. The order is
            ' Contrato, Nome, Pessoa, CpfCnpj, and Id as @IdContrato.
            sql = String.Format(sql, vbCrLf, Funções.FSqlNumeric(Empresa.Contrato, ",", True), JalviRenFuncoes.FSqlStr(Empresa.Nome, True, ","), Funções.FSqlNumeric(Empresa.Pessoa, ",", True), Funções.FSqlNumeric(Empresa.CpfCnpj, ",", True), Funções.FSqlNumeric(Empresa.Id, ",", True))

            Return CStr(JalviRenFuncoes.FSqlExecuteScalar(sql, Publico.JalviRenSql.Connection))

        Catch ex As Exception
            ' Covers exceptions raised before or while running the batch; SQL errors inside the
            ' batch are answered by its own catch select.
            Return $"Não foi possível atualizar a empresa {Empresa.Id} (exception)"
        End Try
    End Function

    ''' <summary>
    ''' Inserts or updates one ride in TB_CRF, keyed by Prestador, TipoQru and the ride's Os. It
    ''' resolves the contract and unit from other tables and returns an empty string on success or a
    ''' message on failure.
    ''' </summary>
    Public Shared Function AtualizarCorrida(Prestador As Integer, TipoQru As Integer, Corrida As TaxiMachine.Corrida) As String
        Try
            ' A select that finds no rows leaves its variables unchanged, so @ExisteQru stays
            ' 'NÃO' for a new ride. The prefix lookup overrides the unit found by @IdPrefixo
            ' whenever @Prefixo is not null. An existing ride is updated only when its situation,
            ' with null read as 0, is 2 or lower; above that nothing is written, and the batch
            ' still returns ''.
            Dim sql = "begin try{0}" &
                      "    begin tran{0}" &
                      "        declare @Prestador   int={1}{0}" &
                      "                @TipoQru     tinyint={2}{0}" &
                      "                @Qru         int={3}{0}" &
                      "                @Prefixo     smallint={4}{0}" &
                      "                @VrCorrida   numeric(12,2)={5}{0}" &
                      "                @Data        date={6}{0}" &
                      "                @Inicio      time(0)={7}{0}" &
                      "                @Termino     time(0)={8}{0}" &
                      "                @Matricula   varchar(25)={9}{0}" &
                      "                @Cc          varchar(25)={10}{0}" &
                      "                @Usuario     varchar(60)={11}{0}" &
                      "                @Origem      varchar(80)={12}{0}" &
                      "                @Destino     varchar(80)={13}{0}" &
                      "                @KmTotal     int={14}{0}" &
                      "                @Situacao    tinyint={15}{0}" &
                      "                @FormaPagto  tinyint={16}{0}" &
                      "                @RtOrigem    int={17}{0}" &
                      "                @RtDestino   int={18}{0}" &
                      "                @Extra1      varchar(100)={19}{0}" &
                      "                @IdPrefixo   int={20}{0}" &
                      "                @IdContrato  int={21}{0}" &
                      "                @ExisteQru   char(3)='NÃO',{0}" &
                      "                @Contrato    int=NULL,{0}" &
                      "                @Unidade     int=NULL,{0}" &
                      "                @CrfSituacao tinyint{0}" &
                      "{0}" &
                      "        select @ExisteQru='SIM', @CrfSituacao=CrfSituacao from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" &
                      "        select @Contrato=CldContrato from TB_CLD where CldIdContrato=@IdContrato{0}" &
                      "        select @Unidade=MtrMatricula from TB_MTR where MtrIdPrefixo=@IdPrefixo{0}" &
                      "{0}" &
                      "        if @Prefixo is not null select top 1 @Unidade=MtrMatricula from TB_MTR where MtrPrefixo=@Prefixo{0}" &
                      "{0}" &
                      "        if @ExisteQru='SIM' and IsNull(@CrfSituacao,0)<=2{0}" &
                      "            update TB_CRF set CrfUnidade=@Unidade, CrfPrefixo=@Prefixo, CrfContrato=@Contrato, CrfVrCorrida=@VrCorrida, CrfData=@Data, CrfInicio=@Inicio, CrfTermino=@Termino,{0}" &
                      "                              CrfMatricula=@Matricula, CrfCc=@Cc, CrfUsuario=@Usuario, CrfOrigem=@Origem, CrfDestino=@Destino, CrfKmTotal=@KmTotal, CrfSituacao=IsNull(@Situacao,0),{0}" &
                      "                              CrfFormaPagto=@FormaPagto, CrfRtOrigem=@RtOrigem, CrfRtDestino=@RtDestino, CrfExtra1=@Extra1, CrfIdPrefixo=@IdPrefixo, CrfIdContrato=@IdContrato{0}" &
                      "                              where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" &
                      "{0}" &
                      "        if @ExisteQru='NÃO'{0}" &
                      "            insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfUnidade, CrfPrefixo, CrfContrato, CrfVrCorrida, CrfData, CrfInicio, CrfTermino, CrfMatricula, CrfCc, CrfUsuario, CrfOrigem,{0}" &
                      "                           CrfDestino, CrfKmTotal, CrfSituacao, CrfFormaPagto, CrfRtOrigem, CrfRtDestino, CrfExtra1, CrfIdPrefixo, CrfIdContrato) values{0}" &
                      "                          (@Prestador, @TipoQru, @Qru, @Unidade, @Prefixo, @Contrato, @VrCorrida, @Data, @Inicio, @Termino, @Matricula, @Cc, @Usuario, @Origem,{0}" &
                      "                           @Destino, @KmTotal, IsNull(@Situacao,0), @FormaPagto, @RtOrigem, @RtDestino, @Extra1, @IdPrefixo, @IdContrato){0}" &
                      "{0}" &
                      "        commit tran{0}" &
                      "        select ''{0}" &
                      "end try{0}" &
                      "begin catch{0}" &
                      "    rollback tran{0}" &
                      "    select 'Não foi possível atualizar a corrida '+ltrim(str(@Qru)){0}" &
                      "end catch{0}"

            ' The status letter becomes an index; for example, "F" gives 5 and "X" gives -1.
            Dim iStatus As Integer = Array.IndexOf(aStatusSolicitacao, Corrida.StatusSolicitacao)
            ' The If mixes an enum and a string, so both are boxed and converted to Integer. Index
            ' 5 yields "2" and so 2, and a missing letter yields the EmAberto value.
            Dim StatusCrf As Integer = If(iStatus < 0, CObj(Publico.ECrfSituacao.EmAberto), aStatusSolicitacaoEqv(iStatus))
            Dim iFormaPagto As Integer = Array.IndexOf(aTipoPagamento, Corrida.TipoPagamento)
            ' "W" gives index 6 and code 5; an unknown letter falls back to the Dinheiro value.
            Dim FormaCrf As Integer = If(iFormaPagto < 0, CObj(Publico.ECrfFormaPagto.Dinheiro), aTipoPagamentoEqv(iFormaPagto))

            ' The mapping is not by name: @Data and @Inicio both come from InicioCorrida, @Usuario
            ' is the passenger name, @Cc the cost centre, @RtOrigem and @RtDestino the two
            ' cooperative numbers, @Extra1 the Identificador, @IdPrefixo the driver id, and
            ' @IdContrato the company id.
            sql = String.Format(sql, vbCrLf, Funções.FSqlNumeric(Prestador, ",", True), Funções.FSqlNumeric(TipoQru, ",", True), Funções.FSqlNumeric(Corrida.Os, ",", True), Funções.FSqlNumeric(Corrida.Prefixo, ",", True), Funções.FSqlNumeric(Corrida.ValorCorrida, ",", True), Funções.FSqlData(Corrida.InicioCorrida, ","), Funções.FSqlHora(Corrida.InicioCorrida, ","), Funções.FSqlHora(Corrida.FinalCorrida, ","), JalviRenFuncoes.FSqlStr(Corrida.Matricula, True, ","), JalviRenFuncoes.FSqlStr(Corrida.IdCentroDeCusto, True, ","), JalviRenFuncoes.FSqlStr(Corrida.NomePassageiro, True, ","), JalviRenFuncoes.FSqlStr(Corrida.Partida, True, ","), JalviRenFuncoes.FSqlStr(Corrida.Destino, True, ","), Funções.FSqlNumeric(Corrida.KmPercorrido, ",", True), Funções.FSqlNumeric(StatusCrf, ",", True), Funções.FSqlNumeric(FormaCrf, ",", True), Funções.FSqlNumeric(Corrida.CooperativaOrigem, ",", True), Funções.FSqlNumeric(Corrida.CooperativaAtendimento, ",", True), JalviRenFuncoes.FSqlStr(Corrida.Identificador, True, ","), Funções.FSqlNumeric(Corrida.Taxista, ",", True), Funções.FSqlNumeric(Corrida.IdEmpresa, ",", True))

            ' The batch ends in a single-value select, '' after commit or the message from its
            ' catch block, and that value is returned as text.
            Return CStr(JalviRenFuncoes.FSqlExecuteScalar(sql, Publico.JalviRenSql.Connection))

        Catch ex As Exception
            ' Reports only exceptions raised in .NET, identifying the ride by its Os.
            Return $"Não foi possível atualizar a corrida {Corrida.Os} (exception)"
        End Try
    End Function

    ''' <summary>
    ''' Inserts a driver into TB_MTR unless the prefix or the CPF is already registered. It returns
    ''' a description of the conflict, an empty string otherwise, or a failure message.
    ''' </summary>
    Public Shared Function AtualizarTaxista(Taxista As TaxiMachine.Taxista) As String
        Try
            ' When the prefix already exists, nothing is written. A message is built only when the
            ' stored MtrIdPrefixo differs; if it is the same, or either id is null, the result is
            ' ''. The CPF check runs only for a new prefix and compares against rows with
            ' MtrPessoa 1. Every value not passed in is a fixed literal.
            Dim sql = "begin try{0}" &
                      "    begin tran{0}" &
                      "        declare @Empresa           tinyint=1,{0}" &
                      "                @Prefixo           int={1}{0}" &
                      "                @TipoUnidade       tinyint=1,{0}" &
                      "                @Nome              varchar(100)={2}{0}" &
                      "                @Endereco          varchar(100)={3}{0}" &
                      "                @Bairro            varchar(50)={4}{0}" &
                      "                @Cidade            varchar(50)={5}{0}" &
                      "                @Estado            char(2)={6}{0}" &
                      "                @Cep               char(9)={7}{0}" &
                      "                @Telefone          varchar(100)={8}{0}" &
                      "                @Sexo              tinyint=1,{0}" &
                      "                @Escolaridade      tinyint=6,{0}" &
                      "                @Pessoa            tinyint=1,{0}" &
                      "                @CpfCnpj           bigint={9}{0}" &
                      "                @RgInscr           varchar(25)='NI',{0}" &
                      "                @Ccm               varchar(25)='NI',{0}" &
                      "                @CondutaxValidade  date='2020-12-31',{0}" &
                      "                @Alvara            varchar(25)='333.333-33',{0}" &
                      "                @Cnh               varchar(25)='11111111',{0}" &
                      "                @CnhCategoria      varchar(3)='3',{0}" &
                      "                @CnhValidade       date='2020-12-31',{0}" &
                      "                @Nascimento        date='1980-01-01',{0}" &
                      "                @AlvaraVencto      date='2020-12-31',{0}" &
                      "                @Admissao          date='2015-01-01',{0}" &
                      "                @Placa             char(8)={10}{0}" &
                      "                @Cor               varchar(15)='NI',{0}" &
                      "                @AnoFabricacao     smallint={11}{0}" &
                      "                @AnoModelo         smallint={12}{0}" &
                      "                @Combustivel       tinyint=3,{0}" &
                      "                @Situacao          tinyint=1,{0}" &
                      "                @MarcaModelo       varchar(50)={13}{0}" &
                      "                @Renavam           varchar(25)='11111111',{0}" &
                      "                @VenctoMensalidade tinyint=30,{0}" &
                      "                @IdPrefixo         int={14}{0}" &
                      "                @DtHrAlt           datetime=SysDateTime(),{0}" &
                      "                @UsuarioAlt        varchar(50)='JalviRen',{0}" &
                      "                @PrefixoDuplicado  char(3)='não',{0}" &
                      "                @CpfDuplicado      char(3)='não',{0}" &
                      "                @PrefixoErro       int,{0}" &
                      "                @IdPrefixoErro     int,{0}" &
                      "                @Status            varchar(max)=''{0}" &
                      "{0}" &
                      "        select @PrefixoDuplicado='sim', @PrefixoErro=MtrPrefixo, @IdPrefixoErro=MtrIdPrefixo from TB_MTR where MtrPrefixo=@Prefixo{0}" &
                      "{0}" &
                      "        if @PrefixoDuplicado='sim'{0}" &
                      "            begin{0}" &
                      "                if @IdPrefixo<>@IdPrefixoErro{0}" &
                      "                    set @Status='ID '+ltrim(str(@IdPrefixo))+' prefixo '+ltrim(str(@Prefixo))+' com mesmo PREFIXO que ID '+ltrim(str(@IdPrefixoErro))+' prefixo '+ltrim(str(@PrefixoErro)){0}" &
                      "            end{0}" &
                      "        else{0}" &
                      "            begin{0}" &
                      "                select @CpfDuplicado='sim', @PrefixoErro=MtrPrefixo, @IdPrefixoErro=MtrIdPrefixo from TB_MTR where MtrPessoa=@Pessoa and MtrCpfCnpj=@CpfCnpj{0}" &
                      "                if @CpfDuplicado='sim'{0}" &
                      "                    set @Status='ID '+ltrim(str(@IdPrefixo))+' prefixo '+ltrim(str(@Prefixo))+' com mesmo CPF que ID '+ltrim(str(@IdPrefixoErro))+' prefixo '+ltrim(str(@PrefixoErro)){0}" &
                      "                else{0}" &
                      "                    insert TB_MTR (MtrEmpresa, MtrPrefixo, MtrTipoUnidade, MtrNome, MtrEndereco, MtrBairro, MtrCidade, MtrEstado, MtrCep, MtrTelefone, MtrSexo, MtrEscolaridade, MtrPessoa,{0}" &
                      "                                   MtrCpfCnpj, MtrRgInscr, MtrCcm, MtrCondutaxValidade, MtrAlvara, MtrCnh, MtrCnhCategoria, MtrCnhValidade, MtrNascimento, MtrAlvaraVencto, MtrAdmissao, MtrPlaca,{0}" &
                      "                                   MtrCor, MtrAnoFabricacao, MtrAnoModelo, MtrCombustivel, MtrSituacao, MtrMarcaModelo, MtrRenavam, MtrVenctoMensalidade, MtrIdPrefixo, MtrDtHrAlt, MtrUsuarioAlt){0}" &
                      "                           values (@Empresa, @Prefixo, @TipoUnidade, @Nome, @Endereco, @Bairro, @Cidade, @Estado, @Cep, @Telefone, @Sexo, @Escolaridade, @Pessoa,{0}" &
                      "                                   @CpfCnpj, @RgInscr, @Ccm, @CondutaxValidade, @Alvara, @Cnh, @CnhCategoria, @CnhValidade, @Nascimento, @AlvaraVencto, @Admissao, @Placa,{0}" &
                      "                                   @Cor, @AnoFabricacao, @AnoModelo, @Combustivel, @Situacao, @MarcaModelo, @Renavam, @VenctoMensalidade, @IdPrefixo, @DtHrAlt, @UsuarioAlt){0}" &
                      "            end{0}" &
                      "{0}" &
                      "        commit tran{0}" &
                      "        select @Status{0}" &
                      "end try{0}" &
                      "begin catch{0}" &
                      "    rollback tran{0}" &
                      "    select 'ID '+ltrim(str(@IdPrefixo))+': prefixo '+ltrim(str(@Prefixo))+' cpf '+ltrim(str(@CpfCnpj))+' FALHA NA ATUALIZAÇÃO'{0}" &
                      "end catch{0}"

            ' Address, district, city, state, postal code and phone come from
            ' Publico.lEmpresaDados(1), not from the driver. Ano fills both year placeholders,
            ' Modelo becomes @MarcaModelo, and Id becomes @IdPrefixo.
            sql = String.Format(sql, vbCrLf, Funções.FSqlNumeric(Taxista.Prefixo, ",", True), JalviRenFuncoes.FSqlStr(Taxista.Nome, True, ","), JalviRenFuncoes.FSqlStr(Publico.lEmpresaDados(1).Endereco, True, ","), JalviRenFuncoes.FSqlStr(Publico.lEmpresaDados(1).Bairro, True, ","), JalviRenFuncoes.FSqlStr(Publico.lEmpresaDados(1).Cidade, True, ","), JalviRenFuncoes.FSqlStr(Publico.lEmpresaDados(1).Estado, True, ","), JalviRenFuncoes.FSqlStr(Publico.lEmpresaDados(1).Cep, True, ","), JalviRenFuncoes.FSqlStr(Publico.lEmpresaDados(1).Telefone, True, ","), Funções.FSqlNumeric(Taxista.Cpf, ",", True), JalviRenFuncoes.FSqlStr(Taxista.Placa, True, ","), Funções.FSqlNumeric(Taxista.Ano, ",", True), Funções.FSqlNumeric(Taxista.Ano, ",", True), JalviRenFuncoes.FSqlStr(Taxista.Modelo, True, ","), Funções.FSqlNumeric(Taxista.Id, ",", True))

            ' Returns @Status: empty after an insert or a same-id prefix match, or the conflict
            ' text, or the failure line from the catch block.
            Return CStr(JalviRenFuncoes.FSqlExecuteScalar(sql, Publico.JalviRenSql.Connection))

        Catch ex As Exception
            ' Used only for exceptions raised in .NET, before or while the batch is sent.
            Return $"Não foi possível atualizar o taxista ID {Taxista.Id} (erro/cpf prefixo)"
        End Try
    End Function

End Class
