Imports SolnoLor.JalviRenFuncoes

''' <summary>
''' Copies ride (QRU) records from an external SQL Server view, or from its portal database, into
''' the local TB_CRF table, and lets the user browse rides in a separate PET/WPET database by
''' contract and unit. The Load handler reads configuration from TB_OCR and TB_CLD into form-level
''' fields and opens the connections. It then either imports the QRUs handed in through
''' ImportarEstasQrus and closes, or waits for the button or the timer. FImportar and
''' FImportacaoAvulsa fill DvwQrus from an aSelectEvraVex query, and DvwImportadoComSucesso turns
''' each grid row into wCrf* values and runs CrfInsertUpdate. FinalizandoImportacao then stores the
''' run date that FImportar reads back on its next run.
''' </summary>
Public Class FRMCRFI2

    ''' <summary>
    ''' Holds one rule from the "FRMCRFI2-perfil de corridas" occurrences. A ride of contract
    ''' Contrato gets profile Perfil when its date, prefix and value fall inside the De/Ate ranges
    ''' and its origin and destination cities equal Origem and destino in either order.
    ''' DvwImportadoComSucesso tests every loaded rule against each ride and keeps the last one that
    ''' matches, so later rules override earlier ones.
    ''' </summary>
    Private Class PerfilDeCorridas
        '"PerfilDeCorridas" com os formatos e valores delimitados por "|".
        'Contrato
        'DataDe
        'DataAté
        'PrefixoDe
        'PrefixoAté
        'ValorDe
        'ValorAté
        'Perfil
        'Origem
        'Destino
        'Exemplo: "1079|01/05/2022|31/05/2022|0|0|0,00|0,00|1|ORIGEM|DESTINO"

        Private aPerfilDeCorridas() As String

        Sub New()
        End Sub

        ''' <summary>
        ''' Splits the text on "|" and assigns the fields by position; anything after the tenth
        ''' field is ignored. With fewer than 10 fields every property keeps its default, so
        ''' Contrato is 0 and DataDe and DataAte are both Date.MinValue, a range no real ride date
        ''' falls inside. A failed TryParse writes 0 or Date.MinValue; negative numbers fail the
        ''' UInteger parse and become 0. Dates and decimals parse with the current culture. Origem
        ''' and destino are kept exactly as written but are compared with upper-cased ride cities,
        ''' so they only match when written in upper case.
        ''' </summary>
        Sub New(ByVal wPerfilDeCorridas As String)
            aPerfilDeCorridas = wPerfilDeCorridas.Split("|")

            If aPerfilDeCorridas.Count < 10 Then
            Else
                UInteger.TryParse(aPerfilDeCorridas(0), Contrato)
                Date.TryParse(aPerfilDeCorridas(1), DataDe)
                Date.TryParse(aPerfilDeCorridas(2), DataAte)
                UInteger.TryParse(aPerfilDeCorridas(3), PrefixoDe)
                UInteger.TryParse(aPerfilDeCorridas(4), PrefixoAte)
                Decimal.TryParse(aPerfilDeCorridas(5), ValorDe)
                Decimal.TryParse(aPerfilDeCorridas(6), ValorAte)
                UInteger.TryParse(aPerfilDeCorridas(7), Perfil)
                Origem = aPerfilDeCorridas(8)
                destino = aPerfilDeCorridas(9)
            End If
        End Sub

        Public Property Contrato As Integer
        Public Property DataDe As Date
        Public Property DataAte As Date
        Public Property PrefixoDe As Integer
        Public Property PrefixoAte As Integer
        Public Property ValorDe As Decimal
        Public Property ValorAte As Decimal
        Public Property Perfil As Integer
        Public Property Origem As String
        Public Property destino As String
    End Class

#Region "Declarações"
    ''' <summary>
    ''' Query templates for the main source view, chosen by wSelectEvraVex. Index 0 only receives
    ''' the last formatted query. Placeholders are {0} line break, {1} the view name aEvraVex(4) and
    ''' {2} the where clause. The column aliases are the names DvwImportadoComSucesso reads, so
    ''' every variant must return all of them. Variant 1 returns an empty dsTransbordoPrefixo.
    ''' Variant 2 returns a null dsBoleto, rotates the three dsInfoExtra columns, adds
    ''' dtUltimaAlteracao and sorts by it. Variant 4 adds cdChamado and cdVoucher, which are read
    ''' when AtualizarCdChamadoCdVoucher is on.
    ''' </summary>
    Dim aSelectEvraVex() As String = {"------",
                                          "------ (1)-Rádio Táxis em geral (SEM a presença da coluna dsTransbordoPrefixo) ------{0}" +
                                          "set    DateFormat dmy{0}" +
                                          "select nrChamado, ''[dsTransbordoPrefixo], dsNomeSolicitante, dsNomePassageiro, dsLogradouroOrigem, dsNumeroOrigem, dsBairroOrigem, dsCidadeOrigem, dsLogradouroDestino, dsCidadeDestino,{0}" +
                                          "       vlChamado, dsBoleto, dtCadastro, dtInicio, dtFinal, nrKm, nrContrato, dsCliente, nrMatricula, nrCentroCusto, dsInfoExtra1, dsInfoExtra2, dsInfoExtra3, dsSiglaMoto, dsNomeMoto, dsStatus, cdFormaPagamento{0}" +
                                          "       from dbo.{1} where {2} order by nrChamado",
                                          "------ (2)-EXCLUSIVO Alfa/Beta (COM a presença da coluna dsTransbordoPrefixo e █ INVERSÃO DOS CLASSIFICADORES █), ignorando dsBoleto com troca de Extra2->Extra1 Extra3->Extra2 e Extra1->Extra3 ------{0}" +
                                          "set    DateFormat dmy{0}" +
                                          "select nrChamado, dsTransbordoPrefixo, dsNomeSolicitante, dsNomePassageiro, dsLogradouroOrigem, dsNumeroOrigem, dsBairroOrigem, dsCidadeOrigem, dsLogradouroDestino, dsCidadeDestino,{0}" +
                                          "       vlChamado, null[dsBoleto], dtCadastro, dtInicio, dtFinal, nrKm, nrContrato, dsCLiente, nrMatricula, nrCentroCusto, dsInfoExtra2[dsInfoExtra1], dsInfoExtra3[dsInfoExtra2], dsInfoExtra1[dsInfoExtra3],{0}" +
                                          "       dsSiglaMoto, dsNomeMoto, dsStatus, cdFormaPagamento, dtUltimaAlteracao from dbo.{1} where {2} order by dtUltimaAlteracao",
                                          "------ (3)-Coop Delta e GAMA (COM a presença da coluna dsTransbordoPrefixo) ------{0}" +
                                          "set    DateFormat dmy{0}" +
                                          "select nrChamado, dsTransbordoPrefixo, dsNomeSolicitante, dsNomePassageiro, dsLogradouroOrigem, dsNumeroOrigem, dsBairroOrigem, dsCidadeOrigem, dsLogradouroDestino, dsCidadeDestino,{0}" +
                                          "       vlChamado, dsBoleto, dtCadastro, dtInicio, dtFinal, nrKm, nrContrato, dsCliente, nrMatricula, nrCentroCusto, dsInfoExtra1, dsInfoExtra2, dsInfoExtra3, dsSiglaMoto, dsNomeMoto, dsStatus, cdFormaPagamento{0}" +
                                          "       from dbo.{1} where {2} order by nrChamado",
                                          "------ (4)-Coop Delta NOVA com a presença das colunas cdChamado e cdVoucher ------{0}" +
                                          "set    DateFormat dmy{0}" +
                                          "select nrChamado, cdChamado, cdVoucher, dsTransbordoPrefixo, dsNomeSolicitante, dsNomePassageiro, dsLogradouroOrigem, dsNumeroOrigem, dsBairroOrigem, dsCidadeOrigem, dsLogradouroDestino, dsCidadeDestino,{0}" +
                                          "       vlChamado, dsBoleto, dtCadastro, dtInicio, dtFinal, nrKm, nrContrato, dsCliente, nrMatricula, nrCentroCusto, dsInfoExtra1, dsInfoExtra2, dsInfoExtra3, dsSiglaMoto, dsNomeMoto, dsStatus, cdFormaPagamento{0}" +
                                          "       from dbo.{1} where {2} order by nrChamado"}
    ''' <summary>
    ''' Query templates for the portal database, chosen by wSelectEvraVexPortal. Placeholders are
    ''' {0} line break, {1} the quoted transbordo sigla, {2} the view name aEvraVexPortal(4) and {3}
    ''' the where clause. Both query variants build dtInicio and dtFinal from dtChamado (or
    ''' dtCadastro) plus hrInicio or hrFim, each time falling back to the other time. They reduce
    ''' dsStatus to 'Cancelado' or 'Final' and prefix dsSiglaMoto with "sigla.", so the driver is
    ''' handled as a third party. Variant 3 also prefixes nrChamado with the sigla, so the row
    ''' passes the prefix check in DvwImportadoComSucesso.
    ''' </summary>
    Dim aSelectEvraVexPortal() As String = {"------",
                                                "------  (1)-Rádio Táxis em geral (SEM a presença da coluna dsTransbordoPrefixo) ------{0}",
                                                "------  (2)-Alfa/Beta ------{0}" +
                                                "declare @dsTransbordoPrefixo varchar(20)={1}{0}" +
                                                " select nrChamado[nrChamado], @DsTransbordoPrefixo[dsTransbordoPrefixo], dsNomeSolicitante, dsNomePassageiro, dsLogradouroOrigem,{0}" +
                                                "        dsNumeroOrigem, null[dsBairroOrigem], dsCidadeOrigem, dsLogradouroDestino, null[dsCidadeDestino], vlChamado, null[dsBoleto], dtCadastro, dsCliente,{0}" +
                                                "        left(convert(date, isnull(dtChamado, dtCadastro)),10)+' '+isnull(convert(varchar(8), hrInicio), convert(varchar(8), hrFim   ))[dtInicio],{0}" +
                                                "        left(convert(date, isnull(dtChamado, dtCadastro)),10)+' '+isnull(convert(varchar(8), hrFim),    convert(varchar(8), hrInicio))[dtFinal], nrKm, nrContrato,{0}" +
                                                "        dsClassificador1[nrMatricula], dsClassificador2[nrCentroCusto], dsClassificador3[dsInfoExtra1], dsClassificador4[dsInfoExtra2], dsClassificador5[dsInfoExtra3],{0}" +
                                                "        @dsTransbordoPrefixo+'.'+dsSiglaMoto[dsSiglaMoto], dsNomeMoto, case when dsStatus like '%canc%' then 'Cancelado' else 'Final' end[dsStatus], cdFormaPagamento from {0}" +
                                                "(select * from Evravex.dbo.{2} where {3})[T1]",
                                                "------  (3)-Coop Delta e GAMA (COM a presença da coluna dsTransbordoPrefixo) ------{0}" +
                                                "declare @dsTransbordoPrefixo varchar(20)={1}{0}" +
                                                " select @dsTransbordoPrefixo+convert(varchar(20), nrChamado)[nrChamado], @DsTransbordoPrefixo[dsTransbordoPrefixo], dsNomeSolicitante, dsNomePassageiro, dsLogradouroOrigem,{0}" +
                                                "        dsNumeroOrigem, null[dsBairroOrigem], dsCidadeOrigem, dsLogradouroDestino, null[dsCidadeDestino], vlChamado, null[dsBoleto], dtCadastro, dsCliente,{0}" +
                                                "        left(convert(date, isnull(dtChamado, dtCadastro)),10)+' '+isnull(convert(varchar(8), hrInicio), convert(varchar(8), hrFim   ))[dtInicio],{0}" +
                                                "        left(convert(date, isnull(dtChamado, dtCadastro)),10)+' '+isnull(convert(varchar(8), hrFim),    convert(varchar(8), hrInicio))[dtFinal], nrKm, nrContrato,{0}" +
                                                "        dsClassificador1[nrMatricula], dsClassificador2[nrCentroCusto], dsClassificador3[dsInfoExtra1], dsClassificador4[dsInfoExtra2], dsClassificador5[dsInfoExtra3],{0}" +
                                                "        @dsTransbordoPrefixo+'.'+dsSiglaMoto[dsSiglaMoto], dsNomeMoto, case when dsStatus like '%canc%' then 'Cancelado' else 'Final' end[dsStatus], cdFormaPagamento from {0}" +
                                                "(select * from Evravex.dbo.{2} where {3})[T1]"}
    Dim aEvraVex() As String
    ''' <summary>
    ''' Indexes into aSelectEvraVex and aSelectEvraVexPortal, set in Load; the portal index follows
    ''' the main one unless it is configured separately.
    ''' </summary>
    Dim wSelectEvraVex, wSelectEvraVexPortal As Integer
    ''' <summary>
    ''' EvraVex serves the main view. EvraVexPet serves the browse grids and is opened in Load only
    ''' when a PET/WPET connection is configured. EvraVexPortal is opened anew in each
    ''' FImportarDoPortal call.
    ''' </summary>
    Dim EvraVex As SqlServerDb
    Dim EvraVexPet, EvraVexPortal As SqlServerDb
    ''' <summary>
    ''' ImportarQrusIndicadas is True when Load receives QRUs in ImportarEstasQrus. ImportarDoPortal
    ''' also requires the first field of ImportarComEstesParametros to be true.
    ''' DvwImportadoComSucesso treats ImportarDoPortal like a checked PesquisarNoPortalChk.
    ''' </summary>
    Dim ImportarQrusIndicadas As Boolean = False
    Dim ImportarDoPortal As Boolean
    Dim wDsTransbordo As String
    Dim wDsNomeFantasiaTransbordo As String
    Dim wWhereEvraVex As String
    Dim wWhereAdicionalParaImportacao As String
    Dim wImportarComSituacaoFinalizadasOuDepositadas As String
    Dim iDsTransbordoPrefixo As Integer
    ''' <summary>
    ''' Four lists filled in Load from the TB_CLD rows that have a transbordo sigla, all with the
    ''' same filter and ORDER BY, so one index points to the same contract in each list. The lists
    ''' hold the sigla, its contract, its tipo QRU, and "True" or "False" for which third-party
    ''' prefix its drivers get. Code finds a sigla with IndexOf on lDsTransbordoPrefixo and uses
    ''' that index in the other three lists.
    ''' </summary>
    Dim lDsTransbordoPrefixo As List(Of String)
    Dim lDsTransbordoContrato As List(Of Integer)
    Dim lDsTransbordoTipoQru As List(Of Integer)
    Dim lDsTransbordoCom As List(Of String)
    Dim wDsTransbordoTipoQru As Integer
    Dim aSiglasDeTransbordoASeremDesconsideradas() As String
    ''' <summary>
    ''' Per-row working values. DvwImportadoComSucesso overwrites them for each grid row before
    ''' building the wCrf* strings, so they only hold row data during that loop.
    ''' </summary>
    Dim nrChamado As String
    Dim ImportarSolicitante As Boolean
    Dim wDsTransbordoPrefixoProprio As String
    Dim wDsTransbordoPrefixo As String
    Dim dsNomeSolicitante As String
    Dim dsNomePassageiro As String
    Dim dsLogradouroOrigem As String
    Dim dsNumeroOrigem As String
    Dim dsBairroOrigem As String
    Dim dsCidadeOrigem As String
    Dim dsOrigem As String
    Dim dsLogradouroDestino As String
    Dim dsCidadeDestino As String
    Dim dsDestino As String
    Dim vlChamado As String
    Dim dtCadastro As String
    Dim dsBoleto As String
    Dim dtCorrida As Date
    Dim dtInicio As String
    Dim dtFinal As String
    Dim nrKM As String
    Dim nrMatricula As String
    Dim nrContrato As String
    Dim dsCliente As String
    Dim nrCentroCusto As String
    Dim dsInfoExtra1 As String
    Dim dsInfoExtra2 As String
    Dim dsInfoExtra3 As String
    ''' <summary>
    ''' Comma-separated contract list from configuration, written into an IN (...) query in Load.
    ''' lContratosComVrMotorista then holds the ones that exist in TB_CLD. Only rides of those
    ''' contracts take a driver value from dsInfoExtra3.
    ''' </summary>
    Dim wContratosComVrMotorista As String
    Dim lContratosComVrMotorista As New List(Of Long)
    Dim iDsTransbordoPrefixoMotorista As Integer
    Dim dsTransbordoPrefixoMotorista As String
    Dim wDsTransbordoPrefixoMotoristaContrato As Integer
    Dim dsSiglaMoto As String
    Dim dsNomeMoto As String
    Dim dsStatus As String
    Dim cdFormaPagamento As String
    Dim iFormaPagamento As Integer
    ''' <summary>
    ''' Minutes between automatic runs. AtivarTimer multiplies it by 60000, so 5 gives an Interval
    ''' of 300000 ms. In dtUltimaAlteracao mode FImportar fixes it at 1; otherwise it comes from the
    ''' third field of the stored window text.
    ''' </summary>
    Dim IntervaloEmMinutos As Byte
    Dim aFormaPagamento() As String = {"Todas", "PET", "WPET"}
    Dim FormaPagamento() As String
    Dim FormaPagamentoEvraVex() As String
    Dim FormaPagamentoJalviRen() As String
    Dim FormaPagamentoDescricao() As String
    Dim wUnidade As String
    Dim wFormaPagamento As String
    Dim wQtCorridas As Integer
    Dim wVrCorridas As Decimal
    Dim sVrMotorista As String
    Dim nVrMotorista As String
    Dim wVrMotorista As Decimal
    Dim aSelect() As String
    Dim wSelect As String
    Dim wWhere As String
    Dim aAeroportos() As String
    Dim aAeroportosDe() As String
    Dim aAeroportosPara() As String
    Dim aRetirarDoMeioDoEndereco() As String
    Dim aRetirarDoFinalDoEndereco() As String
    Dim wStatus As String
    ''' <summary>
    ''' Column style codes for FDvwStyle, "|"-separated. Each string has as many tokens as its query
    ''' has columns: five for contracts, four for units, five for rides.
    ''' </summary>
    Dim wStyleContratos As String = "T|I|V|T|T"
    Dim ViewPossuiColunaDtUltimaAlteracao As Boolean
    Dim ViewPortalPossuiColunaDtUltimaAlteracao As Boolean
    Dim wUltimaRepescagem As Date
    Dim wQru As Integer
    Dim wRtOrigem As Integer
    Dim wQruOrigem As Integer
    Dim wRtDestino As Integer
    Dim wQruDestino As Integer
    ''' <summary>
    ''' Contract summary for the PET/WPET view. The {"..."}(0) form just takes the single string of
    ''' a one-element array. {1} is wFrom and {2} is extra filter text starting with " and", as
    ''' PesquisarBtn_Click builds it. Rows with cdStatus 0 are always left out.
    ''' </summary>
    Dim wSelectContratos As String = {"select nrContrato[contrato], count(1)[qt], convert (numeric(12,2), sum(vlChamado))[vr.corridas], dsCliente[cliente] from {1}{0}" +
                                      "       where cdStatus<>0{2}{0}" +
                                      "       group by nrContrato, dsCliente{0}" +
                                      "       order by nrContrato"}(0)
    Dim wWhereContratos As String
    Dim wStyleUnidades As String = "T|I|V|T"
    ''' <summary>
    ''' Same placeholders as wSelectContratos, grouped by unit. dsSiglaMoto is returned twice so
    ''' that the hidden "unidade(s)" copy keeps the raw sigla after DvwContratos_CellDoubleClick
    ''' reformats the visible "unidade" column.
    ''' </summary>
    Dim wSelectUnidades As String = {"select dsSiglaMoto[unidade], count(1)[qt], convert(numeric(12,2), sum(vlChamado))[vr.corridas], dsSiglaMoto[unidade(s)] from {1}{0}" +
                                     "       where cdStatus<>0{2}{0}" +
                                     "       group by dsSiglaMoto{0}" +
                                     "       order by dsSiglaMoto"}(0)
    Dim wWhereUnidades As String
    Dim wStyleCorridas = "T|T|T|DH|V"
    ''' <summary>
    ''' Ride list used by both drill-downs, ordered by dtInicio. It receives wWhereUnidades or
    ''' wWhereCorridas as {2}.
    ''' </summary>
    Dim wSelectCorridas As String = {"select nrContrato[contrato], dsSiglaMoto[unidade], nrChamado[QRU], dtInicio[data/hora], convert(numeric(12,2), vlChamado)[valor] from {1}{0}" +
                                     "       where cdStatus<>0{2}{0}" +
                                     "       order by dtInicio"}(0)
    Dim wWhereCorridas As String
    ''' <summary>
    ''' T-SQL batch that upserts one ride into TB_CRF inside a transaction and returns one scalar:
    ''' '' on success, or an error text after rollback. {0} is a line break and {1} to {34} are the
    ''' wCrf* values. The declare list has no commas after them, so each value is formatted with a
    ''' trailing ",". The driver's company and matrícula come from TB_MTR by prefix, counting from
    ''' 31 days before admission. An existing row always gets CrfVrQruOrigem. Its routing, depositor
    ''' and profile fields change only while undeposited, and CrfVrMotorista only while zero. The
    ''' full update needs CrfSituacao&lt;=4 and no deposit. A missing row is inserted.
    ''' </summary>
    Dim CrfInsertUpdate As String = {"begin try{0}" +
       "  begin tran{0}" +
       "    declare @Prestador     int           = {1}{0}" +
       "            @TipoQru       tinyint       = {2}{0}" +
       "            @Qru           int           = {3}{0}" +
       "            @QruId         int           = {4}{0}" +
       "            @Data          date          = {5}{0}" +
       "            @Inicio        time(0)       = {6}{0}" +
       "            @Termino       time(0)       = {7}{0}" +
       "            @VrCorrida     numeric(12,2) = {8}{0}" +
       "            @KmTotal       int           = {9}{0}" +
       "            @Prefixo       smallint      = {10}{0}" +
       "            @Contrato      int           = {11}{0}" +
       "            @Matricula     varchar(25)   = {12}{0}" +
       "            @Cc            varchar(25)   = {13}{0}" +
       "            @Extra1        varchar(100)  = {14}{0}" +
       "            @Extra2        varchar(100)  = {15}{0}" +
       "            @Usuario       varchar(60)   = {16}{0}" +
       "            @Origem        varchar(80)   = {17}{0}" +
       "            @Destino       varchar(80)   = {18}{0}" +
       "            @FormaPagto    tinyint       = {19}{0}" +
       "            @Situacao      tinyint       = {20}{0}" +
       "            @Voucher       bigint        = {21}{0}" +
       "            @PrefixoQru    varchar(255)  = {22}{0}" +
       "            @NomeMotorista varchar(255)  = {23}{0}" +
       "            @RtOrigem      int           = {24}{0}" +
       "            @QruOrigem     int           = {25}{0}" +
       "            @RtDestino     int           = {26}{0}" +
       "            @QruDestino    int           = {27}{0}" +
       "            @VrMotorista   numeric(12,2) = {28}{0}" +
       "            @Obs           varchar(60)   = {29}{0}" +
       "            @Perfil        int           = {30}{0}" +
       "            @TpDepositante int           = {31}{0}" +
       "            @Depositante   int           = {32}{0}" +
       "            @IdSolicitacao int           = {33}{0}" +
       "            @IdOperacao    int           = {34}{0}" +
       "            @MtrEmpresa    tinyint       = null,{0}" +
       "            @MtrMatricula  int           = null{0}" +
       "{0}" +
       "    select  top 1 @MtrEmpresa=MtrEmpresa, @MtrMatricula=MtrMatricula from TB_MTR{0}" +
       "            where isnull(MtrPrefixo, MtrExPrefixo)=@Prefixo and @Data between dateadd(day, -31, isnull(MtrAdmissao,'2000-01-01')) and isnull(MtrDesligamento,'2100-12-31'){0}" +
       "            order by isnull(MtrDesligamento,'2100-12-31'), isnull(MtrAdmissao,'2000-01-01'), MtrMatricula{0}" +
       "{0}" +
       "    if exists (select 1 from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru){0}" +
       "         begin{0}" +
       "           if @VrMotorista>0.00{0}" +
       "              update TB_CRF set CrfVrMotorista=case when @MtrMatricula is null then @VrMotorista else null end{0}" +
       "                     where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and isnull(CrfDeposito,0)<=0 and isnull(CrfVrMotorista,0.00)=0.00{0}" +
       "           {0}" +
       "           update TB_CRF set CrfRtDestino    =case when CrfDeposito is null       then @RtDestino     else CrfRtDestino     end,{0}" +
       "                             CrfQruDestino   =case when CrfDeposito is null       then @QruDestino    else CrfQruDestino    end,{0}" +
       "                             CrfPerfil       =case when isnull(CrfDeposito, 0)<=0 then @Perfil        else CrfPerfil        end,{0}" +
       "                             CrfTpDepositante=case when CrfDeposito is null       then @TpDepositante else CrfTpDepositante end,{0}" +
       "                             CrfDepositante  =case when CrfDeposito is null       then @Depositante   else CrfDepositante   end,{0}" +
       "                             CrfVrQruOrigem=@VrCorrida where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" +
       "           update TB_CRF set{0}" +
       "                  CrfQruId=@QruId, CrfData=@Data, CrfInicio=@Inicio, CrfTermino=@Termino, CrfVrCorrida=@VrCorrida, CrfKmTotal=@KmTotal, CrfEmpresa=@MtrEmpresa, CrfUnidade=@MtrMatricula,{0}" +
       "                  CrfPrefixo=@Prefixo, CrfContrato=@Contrato, CrfMatricula=@Matricula, CrfCc=@Cc, CrfExtra1=@Extra1, CrfExtra2=@Extra2, CrfUsuario=@Usuario, CrfOrigem=@Origem,{0}" +
       "                  CrfDestino=@Destino, CrfFormaPagto=@FormaPagto, CrfSituacao=@Situacao, CrfVoucher=@Voucher, CrfPrefixoQru=@PrefixoQru, CrfNomeMotorista=@NomeMotorista,{0}" +
       "                  CrfRtOrigem=@RtOrigem, CrfQruOrigem=@QruOrigem, CrfRtDestino=@RtDestino, CrfQruDestino=@QruDestino, CrfObs=@Obs, CrfIdSolicitacao=@IdSolicitacao, CrfIdOperacao=@IdOperacao{0}" +
       "                  where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and CrfSituacao<=4 and isnull(CrfDeposito,0)<=0{0}" +
       "         end{0}" +
       "    else{0}" +
       "       insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, CrfQruId, CrfData, CrfInicio, CrfTermino, CrfVrCorrida, CrfKmTotal, CrfEmpresa, CrfUnidade, CrfPrefixo, CrfContrato,{0}" +
       "                      CrfMatricula, CrfCc, CrfExtra1, CrfExtra2, CrfUsuario, CrfOrigem, CrfDestino, CrfFormaPagto, CrfSituacao, CrfVoucher, CrfPrefixoQru, CrfNomeMotorista,{0}" +
       "                      CrfRtOrigem, CrfQruOrigem, CrfRtDestino, CrfQruDestino, CrfVrMotorista, CrfObs, CrfPerfil, CrfTpDepositante, CrfDepositante, CrfIdSolicitacao, CrfIdOperacao)" +
       "              values (@Prestador, @TipoQru, @Qru, @QruId, @Data, @Inicio, @Termino, @VrCorrida, @KmTotal, @MtrEmpresa, @MtrMatricula, @Prefixo, @Contrato,{0}" +
       "                      @Matricula, @Cc, @Extra1, @Extra2, @Usuario, @Origem, @Destino, @FormaPagto, @Situacao, @Voucher, @PrefixoQru, @NomeMotorista,{0}" +
       "                      @RtOrigem, @QruOrigem, @RtDestino, @QruDestino, @VrMotorista, @Obs, @Perfil, @TpDepositante, @Depositante, @IdSolicitacao, @IdOperacao){0}" +
       "    commit tran{0}" +
       "    select ''{0}" +
       "end try{0}" +
       "begin catch{0}" +
       "    rollback tran{0}" +
       "    select 'Não foi possível concluir a importação'{0}" +
       "end catch{0}"}(0)
    ''' <summary>
    ''' wPrefixo is the value written to CrfPrefixo. The two configured third-party prefixes are
    ''' read with FInteiroDefault(..., 9999). A wPrefixo equal to either of them makes
    ''' DvwImportadoComSucesso compute a nonzero wRtDestino.
    ''' </summary>
    Dim wPrefixo As Integer
    Dim PrefixoDeTerceirosNaRegiao As Integer
    Dim PrefixoDeTerceirosForaDaRegiao As Integer
    Dim wInsertUpdate As String
    ''' <summary>
    ''' SQL literal fragments for the CrfInsertUpdate placeholders, rebuilt for every row.
    ''' </summary>
    Dim wCrfPrestador, wCrfTipoQru, wCrfQru, wCrfIdSolicitacao, wCrfIdOperacao, wCrfQruId, wCrfVoucher As String
    Dim wCrfData, wCrfInicio, wCrfTermino, wCrfVrCorrida, wCrfKmTotal, wCrfPrefixo, wCrfContrato, wCrfMatricula, wCrfCc As String
    Dim wCrfObs, wCrfExtra1, wCrfExtra2, wCrfUsuario, wCrfOrigem, wCrfDestino, wCrfFormaPagto, wCrfSituacao As String
    Dim wCrfPrefixoQru, wCrfNomeMotorista, wCrfRtOrigem, wCrfQruOrigem, wCrfRtDestino, wCrfQruDestino, wCrfVrMotorista As String
    Dim wCrfPerfil, wCrfTpDepositante, wCrfDepositante As String
    Dim wInsert As String
    ''' <summary>
    ''' TB_OCR table and keys that hold the FImportar window. cChave holds
    ''' "dtCadastro|dtFinal|minutes" and cChaveDtUltimaAlteracao starts with the dtUltimaAlteracao
    ''' start. EvraVexIni is the chosen text split on "|".
    ''' </summary>
    Dim cTabela As String = "DIVERSOS"
    Dim cChave As String = "EVRAVEX/IMPORTAÇÃO"
    Dim cChaveDtUltimaAlteracao As String = "EvraVex/importação DtUltimaAlteracao"
    Dim EvraVexIni() As String
    Dim dtUltimaAlteracaoI, dtUltimaAlteracaoF As String
    Dim dtCadastroI, dtCadastroF As String
    Dim dtFinalI, dtFinalF As String
    Dim wEvraVexPet As String
    Dim aEvraVexPet() As String
    Dim wEvraVexPortal As String
    Dim aEvraVexPortal() As String
    Dim wUpdate, wFrom As String
    Dim wTipoQruPadrao, wTipoQru As Integer
    Dim AssumirContratoDeAcordoComNomeDaEmpresa As Boolean
    Dim DepositarVoucherComoEletronico As Boolean
    Dim ImportarNumeroVoucher As Boolean
    Dim PermitirPesquisarNoEvraVex As Boolean
    Dim wNrChamado As String
    ''' <summary>
    ''' Filled only when AtualizarCdChamadoCdVoucher is on; otherwise they keep their earlier value,
    ''' 0 at start. They are sent as CrfIdSolicitacao and CrfIdOperacao.
    ''' </summary>
    Dim wCdChamado, wCdVoucher As Integer
    Dim wCrfPrefixoQruSufixo As String
    Dim cCLD As CLD
    Dim cCRF As CRF
    Dim wObs As String
    Dim wQrusImportadas, wQrusExcluidas As Integer
    Dim wErros As String
    ''' <summary>
    ''' File where FImportar saves a custom query from SqlTxt, and which SqlTxt_DoubleClick reads
    ''' back.
    ''' </summary>
    Dim wArquivoSql As String = "c:\vs\FRMCRFI2.SQL"
    ''' <summary>
    ''' Each array holds a format template at index 0 and receives the formatted statement at index
    ''' 1 just before it runs.
    ''' </summary>
    Dim aUpdateCrf() As String = {"update TB_CRF set CrfObs={0} where CrfPrestador={1} and CrfTipoQru={2} and CrfQru={3}", "---"}
    Dim aDeleteCrf() As String = {"delete from TB_CRF where CrfPrestador={0} and CrfTipoQru={1} and CrfQru={2} and isnull(CrfDeposito,0)<=0 and isnull(CrfFatura,0)<=0", "---"}
    Dim PreencherDepositanteEmAtendimentoDeTerceiros As Boolean
    Dim PrefixosComLetra As Boolean
    Dim AtualizarCdChamadoCdVoucher As Boolean
    ''' <summary>
    ''' "ini|fim|contrato" entries from TB_OCR, applied in DvwImportadoComSucesso before any other
    ''' contract logic.
    ''' </summary>
    Dim lTrocarNumeroDeContrato As New List(Of String)
    Dim cPerfilDeCorridas As PerfilDeCorridas
    ''' <summary>
    ''' lPerfilContratos lists the Contrato of lPerfilDeCorridas at the same index. It is used as a
    ''' quick membership test before the rules are scanned.
    ''' </summary>
    Dim lPerfilContratos As New List(Of Integer)
    Dim lPerfilDeCorridas As New List(Of PerfilDeCorridas)
    ''' <summary>
    ''' Profile of the current row, 0 when no rule matches. Only a positive value replaces
    ''' wCrfPerfil.
    ''' </summary>
    Dim wPerfilDestaCorrida As Integer
#End Region

#Region "Load"
    ''' <summary>
    ''' Reads all configuration, checks it, and picks the mode: portal import of handed-in QRUs,
    ''' direct import of handed-in QRUs, or an interactive session. The first two close the form
    ''' when done, and so does any missing connection data. The portal branch returns before the
    ''' main connection opens, and the default tipo QRU is read before either path needs it.
    ''' </summary>
    Private Sub FRMCRFI2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' SqlTxt lets a free query replace the generated one in FImportar. It is visible for
            ' one login only.
            SqlTxt.Visible = wpLogin = "Marcos Teixeira"
            ' Keep the filter and ORDER BY the same in these four queries; that is what keeps the
            ' four lists aligned by index.
            wSelect = "select isnull(CldDsTransbordo, '') from TB_CLD where isnull(CldDsTransbordo,'')<>'' order by CldContrato"
            lDsTransbordoPrefixo = FSqlSelectListString(wSelect, "")
            wSelect = "select isnull(CldContrato, 0) from TB_CLD where isnull(CldDsTransbordo,'')<>'' order by CldContrato"
            lDsTransbordoContrato = FSqlSelectListInteger(wSelect, False)
            wSelect = "select isnull(CldIdTransbordo, 0) from TB_CLD where isnull(CldDsTransbordo,'')<>'' order by CldContrato"
            lDsTransbordoTipoQru = FSqlSelectListInteger(wSelect, False)
            ' A contract whose CldObs contains "prefixo=999]" yields "False". Its drivers then get
            ' PrefixoDeTerceirosForaDaRegiao instead of PrefixoDeTerceirosNaRegiao.
            wSelect = "select case when CldObs like '%prefixo=999]%' then 'False' else 'True' end from TB_CLD where isnull(CldDsTransbordo,'')<>'' order by CldContrato"
            lDsTransbordoCom = FSqlSelectListString(wSelect, "")

            aRetirarDoMeioDoEndereco = FOcrSelect("EvraVex/Retirar do meio do endereço").Split("|")
            aRetirarDoFinalDoEndereco = FOcrSelect("EvraVex/Retirar do final do endereço").Split("|")
            wEvraVexPet = FTexto(FOcrSelect("EvraVex/Conexão PET/WPET"), 0)
            wEvraVexPortal = FTexto(FOcrSelect("EvraVex/Conexão portal"), 0)
            ImportarSolicitante = FBoolean(FOcrSelect("EvraVex: importar solicitante como extra1"))
            ImportarNumeroVoucher = FBoolean(FOcrSelect("EvraVex: importar dsBoleto como CrfVoucher"))
            wDsTransbordoPrefixoProprio = FTexto(FOcrSelect("EvraVex: dsTransbordoPrefixo"), 0)
            aSiglasDeTransbordoASeremDesconsideradas = FTexto(FOcrSelect("EvraVex: siglas de transbordo a serem desconsideradas"), 0).Split(",")
            wWhereAdicionalParaImportacao = FTexto(FOcrSelect("EvraVex/where adicional para importação"), 0)
            wImportarComSituacaoFinalizadasOuDepositadas = FStringDefault(FTexto(FOcrSelect("EvraVex/importar com situação 2-finalizadas ou 3-depositadas"), 0), "2")
            ViewPossuiColunaDtUltimaAlteracao = FBoolean(FOcrSelect("EvraVex-VIEW possui coluna DtUltimaAlteracao"))
            ViewPortalPossuiColunaDtUltimaAlteracao = FBoolean(FOcrSelect("EvraVex-VIEW possui coluna DtUltimaAlteracao (portal)"))
            wSelectEvraVex = FInteiroDefault(FInteiro(FOcrSelect("FRMCRFI2-select a ser utilizada")), 1)
            wSelectEvraVexPortal = FInteiroDefault(FInteiro(FOcrSelect("FRMCRFI2-select a ser utilizada (portal)")), wSelectEvraVex)
            AtualizarCdChamadoCdVoucher = FBoolean(FOcrSelect("FRMCRFI2-Atualizar cdChamado e cdVoucher"))
            PermitirPesquisarNoEvraVex = FBoolean(FOcrSelect("FRMCRFI2-permitir pesquisar no EvraVex"))
            PrefixoDeTerceirosNaRegiao = FInteiroDefault(FInteiro(FOcrSelect("FRMCRFI2-transbordo: prefixo de terceiros")), 9999)
            PrefixoDeTerceirosForaDaRegiao = FInteiroDefault(FInteiro(FOcrSelect("FRMCRFI2/FRMDPTI3-prefixo de terceiros sem transbordo")), 9999)
            wCrfPrefixoQruSufixo = FTexto(FOcrSelect("FRMCRFI2-CrfPrefixoQru:sufixo que indica atendimento por conveniada"), 0)
            wContratosComVrMotorista = FTexto(FOcrSelect("FRMCRFC1-Contratos que permitem alteração no valor das corridas"), 0)
            PreencherDepositanteEmAtendimentoDeTerceiros = FBoolean(FOcrSelect("FRMCRFI2-preencher depositante em atendimento de terceiros"))

            ' Profile rules are read through a hidden fill of DvwContratos. Each row becomes a
            ' PerfilDeCorridas, and its contract is added to lPerfilContratos at the same index.
            ' PesquisarBtn_Click later refills DvwContratos, so after Load the rules live only in
            ' the two lists.
            If FDvwFill(Me, DvwContratos, {"--", "select OcrOcorrencia from TB_OCR where OcrTabela='DIVERSOS' and OcrChave like 'FRMCRFI2-perfil de corridas' order by OcrOcorrencia "}) Then
                DvwContratos.Visible = False
                For i = 0 To DvwContratos.Rows.Count - 1
                    lPerfilDeCorridas.Add(New PerfilDeCorridas(FTexto(DvwContratos.Item("OcrOcorrencia", i).Value, 0)))
                    lPerfilContratos.Add(lPerfilDeCorridas(i).Contrato)
                Next
            End If

            If wContratosComVrMotorista <> "" Then
                ' Keeps only the configured contracts that exist in TB_CLD. When the setting is
                ' empty the list stays empty and no ride gets a driver value.
                lContratosComVrMotorista = FStringIntegerList(FSqlIntegerList($"select CldContrato from TB_CLD where CldContrato in ({wContratosComVrMotorista}) order by CldContrato", "CldContrato"))
            End If

            ImportarDeLbl.Visible = Master
            ImportarDePkr.Visible = False
            ' The manual start date can go back at most 62 days and ends yesterday. The picker
            ' appears only when a Master user clicks ImportarDeLbl, and while it is visible
            ' FImportar uses its date instead of the stored window.
            ImportarDePkr.MinDate = Now.Date.AddDays(-62)
            ImportarDePkr.MaxDate = Now.Date.AddDays(-1)

            PesquisarGbx.Visible = PermitirPesquisarNoEvraVex

            ' Configured as "de1,de2|para1,para2". The appended "|" makes sure index 1 exists even
            ' when no "|" is configured. Terms are paired by position. The address is lower-cased
            ' before Contains, so a "de" term only matches when written in lower case.
            aAeroportos = (FTexto(FOcrSelect("Aeroportos"), 0) + "|").Split("|")
            aAeroportosDe = aAeroportos(0).Split(",")
            aAeroportosPara = aAeroportos(1).Split(",")

            ' The timer starts only through AtivarTimer, after an automatic run.
            ImportarTmr.Stop()
            ImportarTmr.Enabled = False

            DvwQrus.Visible = False
            DvwQrus.Tag = "QRUs.do.EvraVex"
            FDvwBotaoDireitoMouse(DvwUnidades)
            FDvwBotaoDireitoMouse(DvwContratos)
            FDvwBotaoDireitoMouse(DvwCorridas)
            FDvwBotaoDireitoMouse(DvwQrus)
            Pgb.Visible = False
            FTxtReadOnly(StatusTxt, True, False, True, True, True)
            FTxtGotFocus(QrusTxt, "QRUs,T,0,32767")

            ' Period filters, payment filter and search apply only when a PET/WPET connection is
            ' configured.
            PeriodoDeLbl.Visible = wEvraVexPet <> ""
            PeriodoDePkr.Visible = wEvraVexPet <> ""
            PeriodoAteLbl.Visible = wEvraVexPet <> ""
            PeriodoAtePkr.Visible = wEvraVexPet <> ""

            FormaPagamentoLbl.Visible = wEvraVexPet <> ""
            FormaPagamentoCbx.Visible = wEvraVexPet <> ""
            PesquisarBtn.Visible = wEvraVexPet <> ""

            ' Picks the last full Friday-to-Thursday week before today. On a Sunday (DayOfWeek 0)
            ' the offsets are -9 and -3, which land on a Friday and a Thursday. On a Thursday (4)
            ' they are -13 and -7, so the current week is never included.
            PeriodoDePkr.Value = Now.Date.AddDays({-9, -10, -11, -12, -13, -7, -8}(Now.Date.DayOfWeek))
            PeriodoAtePkr.Value = Now.Date.AddDays({-3, -4, -5, -6, -7, -1, -2}(Now.Date.DayOfWeek))

            AssumirContratoDeAcordoComNomeDaEmpresa = FBoolean(FOcrSelect("EvraVex: assumir contrato de acordo com nome da empresa"))
            DepositarVoucherComoEletronico = FBoolean(FOcrSelect("FRMCRFI2-Depositar voucher como eletrônico"))

            ' Expected as "source codes|local codes|descriptions|...", each comma-separated and
            ' aligned by position. A source cdFormaPagamento at index i of the first list is
            ' stored as element i of the second. Text with no "|" closes the form, and with a
            ' PET/WPET connection at least four parts are needed.
            FormaPagamento = FOcrSelect("EvraVex/Forma Pagamento").Split("|")
            PrefixosComLetra = FBoolean(FOcrSelect("FRMMTRI3-prefixos com letra"))
            lTrocarNumeroDeContrato = FSqlStringList("select OcrOcorrencia from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='FRMCRFI2-Trocar número do contrato' order by OcrOcorrencia", "")
            FFrmLoadWLS(Me, True, True)
            If FormaPagamento.Count = 1 Then
                FMsg("Falta configurar equivalência das formas de pagamento", MessageBoxIcon.Warning)
                Close()
                Exit Sub
            End If

            If wEvraVexPet <> "" And FormaPagamento.Count < 4 Then
                FMsg("Falta lista das formas de pagamento", MessageBoxIcon.Warning)
                Close()
                Exit Sub
            End If
            ' Combo items come from the descriptions. PesquisarBtn_Click takes the code before "-"
            ' of the selected item, and index 0 means no filter.
            FormaPagamentoCbx.DataSource = FormaPagamento(2).Split(",")
            FormaPagamentoEvraVex = FormaPagamento(0).Split(",")
            FormaPagamentoJalviRen = FormaPagamento(1).Split(",")
            FormaPagamentoDescricao = FormaPagamento(2).Split(",")
            ' Needs six fields: 0 to 3 open the connection, 4 is the view name placed into every
            ' query, and 5 is the default tipo QRU.
            aEvraVex = FOcrSelect("EvraVex/Conexão").Split("|")
            aEvraVexPet = wEvraVexPet.Split("|")
            If aEvraVex.Count < 6 Then
                FMsg("Dados para conexão com EvraVex incorretos ou ausentes", MessageBoxIcon.Warning)
                Close()
                Exit Sub
            End If

            If Master Then
                ' Shows the connection data to a Master user. Answering No leaves the form open
                ' without opening the source connection.
                StatusTxt.Text = $"{aEvraVex(0)} {aEvraVex(1)} {aEvraVex(2)} {aEvraVex(3)} {aEvraVex(4)}"
                If FYesNo("Prosseguir?", MessageBoxDefaultButton.Button1) = DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' A non-empty ImportarEstasQrus asks for a one-shot import. ImportarComEstesParametros
            ' is "portal flag|sigla|nome fantasia", and "||" means none. Both are cleared after
            ' use.
            If ImportarEstasQrus = Nothing Then ImportarEstasQrus = ""
            If ImportarComEstesParametros = Nothing Then ImportarComEstesParametros = "||"
            ImportarQrusIndicadas = ImportarEstasQrus <> ""
            ImportarDoPortal = ImportarQrusIndicadas And FBoolean(ImportarComEstesParametros.Split("|")(0))
            wDsTransbordo = ImportarComEstesParametros.Split("|")(1)
            wDsNomeFantasiaTransbordo = ImportarComEstesParametros.Split("|")(2)
            wTipoQruPadrao = FInteiro(aEvraVex(5))
            If ImportarDoPortal Then
                FImportarDoPortal()
                ImportarEstasQrus = ""
                ImportarComEstesParametros = ""
                Close()
                Exit Sub
            End If
            EvraVex = New SqlServerDb(aEvraVex(0), aEvraVex(1), aEvraVex(2), aEvraVex(3), "")
            If Not EvraVex.Open(True, False, False, False) Then
                Close()
                Exit Sub
            End If
            ' The default tipo QRU must be 1 to 99. 0 (Nothing) or anything above 99 stops here.
            If wTipoQruPadrao = Nothing Or wTipoQruPadrao > 99 Then
                FMsg($"Tipo de QRU incorreto: {wTipoQruPadrao}", MessageBoxIcon.Warning)
                Close()
                Exit Sub
            End If

            If ImportarQrusIndicadas Then
                FImportacaoAvulsa(ImportarEstasQrus)
                ImportarEstasQrus = ""
                ImportarComEstesParametros = ""
                Close()
                Exit Sub
            Else
                ' Prefixes of imported rides that still have no CrfUnidade, meaning
                ' CrfInsertUpdate found no TB_MTR match at the ride date, newest first. They are
                ' shown in DvwQrus only when no PET/WPET connection is configured.
                wSelect = $"select CrfPrefixo[prefixo], MtrMatricula[matrícula], count(1)[quant], max(CrfData)[últ.qru] from TB_CRF{vbCrLf}" +
                          $"       left join TB_MTR on MtrPrefixo=CrfPrefixo{vbCrLf}" +
                          $"       where CrfPrestador=1 and CrfUnidade is null and CrfPrefixo is not null and{vbCrLf}" +
                          $"       CrfData is not null group by CrfPrefixo, MtrMatricula order by [últ.qru] desc, [prefixo]"
            End If

            If wEvraVexPet = "" Then
                FDvwFill(DvwQrus, JalviRenSql.Connection, wSelect, "", True, False, True, "")
            Else
                EvraVexPet = New SqlServerDb(aEvraVexPet(0), aEvraVexPet(1), aEvraVexPet(2), aEvraVexPet(3), "")
                If Not EvraVexPet.Open(True, False, False, False) Then
                    FMsg("Nâo foi possível acessar as corridas pagas com PET/WPET", MessageBoxIcon.Warning)
                    Close()
                    Exit Sub
                End If
                ' wFrom is the PET/WPET view name used by the three browse queries.
                wFrom = aEvraVexPet(4)
            End If
            QrusTxt.Focus()
            Me.AcceptButton = ImportarAgoraBtn
            Me.CancelButton = SairBtn
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
#End Region

#Region "Check_changed, Click, Doubleclick"
    ''' <summary>
    ''' Manual portal import. If QrusTxt holds QRUs they are quoted into a list and the prompt asks
    ''' only for the sigla; otherwise the answer must be "SIGLA number". Invalid answers, including
    ''' any with a comma, just prompt again. An empty answer ends the loop and unchecks the box. The
    ''' sigla needs a contract and a nome fantasia in TB_CLD before FImportarDoPortal runs.
    ''' </summary>
    Private Sub PesquisarNoPortalChk_CheckedChanged(sender As Object, e As EventArgs) Handles PesquisarNoPortalChk.CheckedChanged
        Dim wInputLine As String = ""
        Dim aInputLine() As String
        Dim wQrus As String
        Dim iQru As Integer

        Try
            If Not PesquisarNoPortalChk.Checked Then
                Exit Sub
            End If
            ' "12 34" becomes "12,34" and then "'12','34'". Quotes in the text are doubled first.
            ' Each ",," pass halves runs of commas, so the two passes merge up to four separators
            ' in a row.
            wQrus = If(QrusTxt.Text.Trim = "", "", "'" + QrusTxt.Text.Trim().Replace("'", "''").Replace(" ", ",").Replace(vbTab, ",").Replace(vbCrLf, ",").Replace(",,", ",").Replace(",,", ",").Replace(",", "','") + "'")
            Do
                wQrusImportadas = 0
                If wQrus = "" Then
                    wInputLine = InputBox("Informe SIGLA e Nº QRU", wpProjeto, wInputLine)
                Else
                    wInputLine = InputBox("Informe a SIGLA da conveniada", wpProjeto, wInputLine)
                End If
                ' Only the split tokens are upper-cased; wInputLine keeps its case as the default
                ' for the next prompt.
                aInputLine = wInputLine.ToUpper.Split(" ")
                If wInputLine = "" Then
                    Exit Do
                ElseIf wInputLine.Contains(",") Then
                Else
                    If wQrus = "" Then
                        If aInputLine.Count <> 2 Then
                            Continue Do
                        ElseIf Not UInteger.TryParse(aInputLine(1), iQru) Then
                            Continue Do
                        End If
                        ImportarEstasQrus = $"{iQru}"
                    Else
                        If aInputLine.Count <> 1 Then
                            Continue Do
                        End If
                        ImportarEstasQrus = wQrus
                    End If
                    wDsTransbordo = aInputLine(0)
                    Dim iContrato As Integer
                    ' A sigla with no contract gives 0 here and is rejected just below.
                    Using Cmd As New SqlClient.SqlCommand("select top 1 CldContrato from TB_CLD where CldDsTransbordo=@DsTransbordo", JalviRenSql.Connection)
                        Cmd.Parameters.AddWithValue("@DsTransbordo", wDsTransbordo)
                        iContrato = FInteiro(Cmd.ExecuteScalar())
                    End Using
                    Dim iTipoQru As Short = FInteiro(FSqlExecuteScalar($"select top 1 CldIdTransbordo from TB_CLD where CldDsTransbordo={FSqlStr(wDsTransbordo, True, "")}"))
                    If iContrato = Nothing Then
                        FMsg("Sigla de transbordo não atribuída à nenhum contrato", MessageBoxIcon.Warning)
                        Continue Do
                    End If
                    wDsNomeFantasiaTransbordo = FTexto(FSqlExecuteScalar($"select top 1 CldNomeFantasiaTransbordo from TB_CLD where CldDsTransbordo={FSqlStr(wDsTransbordo, True, "")}"), 0)
                    If wDsNomeFantasiaTransbordo = "" Then
                        FMsg("O nome desta conveniada não está configurado para pesquisa no portal", MessageBoxIcon.Warning)
                        Continue Do
                    End If
                    ' Same "portal|sigla|name" form that Load parses. FImportarDoPortal itself
                    ' reads wDsTransbordo, wDsNomeFantasiaTransbordo and ImportarEstasQrus
                    ' directly.
                    ImportarComEstesParametros = $"True|{wDsTransbordo}|{wDsNomeFantasiaTransbordo}"
                    FImportarDoPortal()
                    ImportarEstasQrus = ""
                    ImportarComEstesParametros = ""
                    ' wQrusImportadas counts only the rows that reached CrfInsertUpdate without
                    ' error.
                    FMsg(If(wQrusImportadas = Nothing, "Nenhuma corrida importada", $"{wQrusImportadas} corrida{If(wQrusImportadas = 1, "", "s")} importada{If(wQrusImportadas = 1, "", "s")}"), MessageBoxIcon.Warning)
                    ' After a success the text is cleared, so the next prompt asks for "SIGLA
                    ' number".
                    If wQrusImportadas > 0 Then
                        QrusTxt.Text = ""
                        wInputLine = ""
                    End If
                End If
            Loop
            PesquisarNoPortalChk.Checked = False
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub ImportarDeLbl_Click(sender As Object, e As EventArgs) Handles ImportarDeLbl.Click
        ImportarDePkr.Visible = Not ImportarDePkr.Visible
    End Sub

    ''' <summary>
    ''' Checks the period, which may span at most 31 days, and fills the contract summary from the
    ''' PET/WPET view. On success the filters lock until SairBtn_Click unlocks them. wWhereContratos
    ''' becomes the base of every drill-down filter.
    ''' </summary>
    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Try
            If PeriodoAtePkr.Value < PeriodoDePkr.Value Then
                FMsg("A data final não pode ser anterior à data inicial", MessageBoxIcon.Warning)
                Exit Sub
            End If
            If (PeriodoAtePkr.Value - PeriodoDePkr.Value).Days > 31 Then
                FMsg("Período máximo 31 dias", MessageBoxIcon.Warning)
                Exit Sub
            End If
            wWhereContratos = $" and convert(date, dtInicio) between {FSqlData(PeriodoDePkr.Value, "")} and {FSqlData(PeriodoAtePkr.Value, "")}"

            ' The code is the item text before "-"; for example, an item "7-Texto" filters
            ' cdFormaPagamento=7.
            If FormaPagamentoCbx.SelectedIndex > 0 Then
                wFormaPagamento = FormaPagamentoCbx.Items(FormaPagamentoCbx.SelectedIndex).split("-")(0)
                wWhereContratos += $" and cdFormaPagamento={FSqlNumeric(wFormaPagamento, "", True)}"
            End If

            DvwContratos.Visible = False
            DvwUnidades.Visible = False
            DvwCorridas.Visible = False
            StatusTxt.Text = ""
            Me.Refresh()

            wSelect = String.Format(wSelectContratos, vbCrLf, wFrom, wWhereContratos)
            If FDvwFill(DvwContratos, EvraVexPet.Connection, wSelect, "", True, False, True, "") Then
                PeriodoDeLbl.Enabled = False
                PeriodoDePkr.Enabled = False
                PeriodoAteLbl.Enabled = False
                PeriodoAtePkr.Enabled = False
                FormaPagamentoLbl.Enabled = False
                FormaPagamentoCbx.Enabled = False
                PesquisarBtn.Enabled = False
                FDvwStyle(DvwContratos, wStyleContratos)

                ' Grand totals of the contract rows, shown in StatusTxt.
                wQtCorridas = 0
                wVrCorridas = Nothing
                For i = 0 To DvwContratos.RowCount - 1
                    wQtCorridas += FInteiro(DvwContratos("qt", i).Value)
                    wVrCorridas += Fdecimal(DvwContratos("vr.corridas", i).Value)
                Next
                StatusTxt.Text = $"Total: {FInteiroMask(wQtCorridas, 0, False)} / {FdecimalMask(wVrCorridas, True, False, 0)}"
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the header (RowIndex -1) shows units and rides of all contracts; a row
    ''' narrows both to that contract. wWhereUnidades is kept for DvwUnidades_CellDoubleClick, which
    ''' extends it.
    ''' </summary>
    Private Sub DvwContratos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwContratos.CellDoubleClick
        Try
            DvwUnidades.Visible = False
            DvwCorridas.Visible = False
            If e.RowIndex < 0 Then
                wWhereUnidades = wWhereContratos
            Else
                wWhereUnidades = $"{wWhereContratos} and nrContrato={FSqlStr(FTexto(DvwContratos("contrato", e.RowIndex).Value, 0), False, "")}"
            End If
            wSelect = String.Format(wSelectUnidades, vbCrLf, wFrom, wWhereUnidades)
            If FDvwFill(DvwUnidades, EvraVexPet.Connection, wSelect, "", True, False, True, "") Then
                FDvwStyle(DvwUnidades, wStyleUnidades)
                DvwUnidades.Columns("unidade(s)").Visible = False
                For i = 0 To DvwUnidades.RowCount - 1
                    ' Numeric unit siglas from 1 to 99 are reformatted for display only. The
                    ' filter in DvwUnidades_CellDoubleClick reads the hidden "unidade(s)" column,
                    ' so it still matches the raw value.
                    wUnidade = Val(FTexto(DvwUnidades("unidade", i).Value, 0))
                    If wUnidade > 0 And wUnidade <= 99 Then
                        DvwUnidades("unidade", i).Value = FFormat(wUnidade, "###", True, False)
                    End If
                Next
            End If
            wSelect = String.Format(wSelectCorridas, vbCrLf, wFrom, wWhereUnidades)
            If FDvwFill(DvwCorridas, EvraVexPet.Connection, wSelect, "", True, False, True, "") Then
                FDvwStyle(DvwCorridas, wStyleCorridas)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub DvwUnidades_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwUnidades.CellDoubleClick
        Try
            ' Header clicks are ignored here; a ride list needs one unit.
            If e.RowIndex < 0 Then
                Exit Sub
            End If
            wWhereCorridas = $"{wWhereUnidades} and dsSiglaMoto={FSqlStr(FTexto(DvwUnidades("unidade(s)", e.RowIndex).Value, 0), False, "")}"
            wSelect = String.Format(wSelectCorridas, vbCrLf, wFrom, wWhereCorridas)
            If FDvwFill(DvwCorridas, EvraVexPet.Connection, wSelect, "", True, False, True, "") Then
                FDvwStyle(DvwCorridas, wStyleCorridas)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each tick runs a full window import; FImportar stops the timer first, so ticks never
    ''' overlap.
    ''' </summary>
    Private Sub ImportarTmr_Tick(sender As Object, e As EventArgs) Handles ImportarTmr.Tick
        FImportar()
    End Sub

    Private Sub ImportarAgoraBtn_Click(sender As Object, e As EventArgs) Handles ImportarAgoraBtn.Click
        ImportarAgora()
    End Sub
#End Region

#Region "Funções e Subs"
    ''' <summary>
    ''' Turns QrusTxt into a comma list and resets the counters and error text. Empty text runs the
    ''' date-window import; anything else imports only those QRUs.
    ''' </summary>
    Private Sub ImportarAgora()
        QrusTxt.Text = QrusTxt.Text.Trim().Replace(" ", ",").Replace(vbTab, ",").Replace(vbCrLf, ",").Replace(",,", ",").Replace(",,", ",")
        wQrusImportadas = 0
        wQrusExcluidas = 0
        wErros = ""
        If QrusTxt.Text = "" Then
            FImportar()
        Else
            FImportacaoAvulsa(QrusTxt.Text)
        End If
    End Sub

    ''' <summary>
    ''' Imports the listed QRUs with the chosen variant; FListaDeStringsSql builds the nrChamado
    ''' filter. The "inexistente" message is shown only for interactive use, not when Load handles a
    ''' handed-in list.
    ''' </summary>
    Private Sub FImportacaoAvulsa(ByVal wQrus As String)
        ImportarTmr.Stop()
        ImportarTmr.Enabled = False
        aSelectEvraVex(0) = String.Format(aSelectEvraVex(wSelectEvraVex), vbCrLf, aEvraVex(4), FListaDeStringsSql(wQrus, "nrChamado"))
        If FDvwFill(DvwQrus, EvraVex.Connection, aSelectEvraVex(0), If(ImportarEstasQrus = "", "Corrida(s) inexistente(s) no EvraVex", ""), True, False, True, "") Then
            DvwImportadoComSucesso()
        End If
    End Sub

    ''' <summary>
    ''' Portal import of the QRUs in ImportarEstasQrus, limited to the conveniada's nome fantasia.
    ''' The portal setting needs at least seven fields; 0 to 3 open the connection and 4 is the
    ''' view. A failed fill only shows a message, and the connection is closed on every path past a
    ''' successful open.
    ''' </summary>
    Private Sub FImportarDoPortal()
        ImportarTmr.Stop()
        ImportarTmr.Enabled = False
        aEvraVexPortal = wEvraVexPortal.Split("|")
        If aEvraVexPortal.Count < 7 Then
            FMsg("Dados para conexão com PORTAL do EvraVex incorretos ou ausentes", MessageBoxIcon.Warning)
            Me.Close()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        EvraVexPortal = New SqlServerDb(aEvraVexPortal(0), aEvraVexPortal(1), aEvraVexPortal(2), aEvraVexPortal(3), "")
        If Not EvraVexPortal.Open(True, False, False, False) Then
            Me.Close()
            FFrmDefault(Me, False)
            Exit Sub
        End If

        ' A comma means several QRUs and an IN list; a single QRU uses "=" with the same
        ' FListaDeQrusSql output.
        If ImportarEstasQrus.Contains(",") Then
            wWhere = $"dsNomeFantasia={FSqlStr(wDsNomeFantasiaTransbordo, True, "")} and nrChamado in ({FListaDeQrusSql(ImportarEstasQrus)})"
        Else
            wWhere = $"dsNomeFantasia={FSqlStr(wDsNomeFantasiaTransbordo, True, "")} and nrChamado={FListaDeQrusSql(ImportarEstasQrus)}"
        End If
        wSelect = String.Format(aSelectEvraVexPortal(wSelectEvraVexPortal), vbCrLf, FSqlStr(wDsTransbordo, True, ""), aEvraVexPortal(4), wWhere)
        Try
            If FDvwFill(DvwQrus, EvraVexPortal.Connection, wSelect, "Corrida(s) inexistente(s) no portal do EvraVex", True, False, True, "") Then
                DvwImportadoComSucesso()
            End If
        Catch ex As Exception
            FFrmDefault(Me, False)
            FMsg("Não foi possível acessar o Portal do EvraVex", MessageBoxIcon.Warning)
        End Try
        EvraVexPortal.Connection.Close()
        FFrmDefault(Me, False)
    End Sub

    ''' <summary>
    ''' Accepts "'12','34'" or "12, 34". Each comma item is trimmed, one pair of outer quotes is
    ''' removed and doubled quotes are undone, so text already quoted by
    ''' PesquisarNoPortalChk_CheckedChanged is not quoted twice. Each item is then re-encoded with
    ''' FSqlStr, and empty items are dropped.
    ''' </summary>
    Private Function FListaDeQrusSql(ByVal wQrus As String) As String
        Dim lQrus As New List(Of String)
        For Each wItem As String In wQrus.Split(","c)
            Dim wQru As String = wItem.Trim()
            If wQru.Length >= 2 AndAlso wQru.StartsWith("'") AndAlso wQru.EndsWith("'") Then
                wQru = wQru.Substring(1, wQru.Length - 2).Replace("''", "'")
            End If
            If wQru <> "" Then
                lQrus.Add(FSqlStr(wQru, False, ""))
            End If
        Next
        Return String.Join(",", lQrus)
    End Function

    ''' <summary>
    ''' Automatic import over a date window. The start comes from the stored TB_OCR text, the manual
    ''' picker or the repescagem rule; in cChave mode the end is the newest date in the view. Rows
    ''' go through DvwImportadoComSucesso, and only when it succeeds is the end stored as the next
    ''' start. The timer is stopped during the run and restarted for non-Master users.
    ''' </summary>
    Private Sub FImportar()
        Try
            ImportarTmr.Stop()
            ImportarTmr.Enabled = False

            Dim wOcorrencia As String
            ' The key follows the view's mode: with dtUltimaAlteracao one start and the interval,
            ' otherwise two starts and the interval.
            wOcorrencia = FOcrSelect(cTabela, If(ViewPossuiColunaDtUltimaAlteracao, cChaveDtUltimaAlteracao, cChave), JalviRenSql.Connection, False, "")
            EvraVexIni = wOcorrencia.Split("|")
            ' The picker date replaces both starts, overriding the repescagem rule.
            If ImportarDePkr.Visible Then
                If EvraVexIni.Count >= 1 Then
                    EvraVexIni(0) = ImportarDePkr.Value.ToString
                End If
                If EvraVexIni.Count >= 2 Then
                    EvraVexIni(1) = ImportarDePkr.Value.ToString
                End If
            Else
                ' Repescagem rereads older rides once a day. If the stored date is in an earlier
                ' month, the start moves to the 1st of the previous month: on the 15th,
                ' AddDays(-15) gives the previous month's last day, +1 this month's 1st, and
                ' AddMonths(-1) the previous month's 1st. An earlier day in the same month starts
                ' 7 days before it. FinalizandoImportacao stores today, so later runs that day
                ' keep the stored window.
                wUltimaRepescagem = FStringDefault(FOcrSelect("EvraVex/última repescagem"), (Now.Date.AddDays(-1)).ToShortDateString)
                If Format(wUltimaRepescagem, "yyyyMM") < Format(Now.Date, "yyyyMM") Then
                    wUltimaRepescagem = ((Now.Date.AddDays(0 - Now.Date.Day)).AddDays(1)).AddMonths(-1)
                    EvraVexIni(0) = wUltimaRepescagem.ToString
                    EvraVexIni(1) = wUltimaRepescagem.ToString
                ElseIf wUltimaRepescagem < Now.Date Then
                    wUltimaRepescagem = wUltimaRepescagem.Date.AddDays(-7)
                    EvraVexIni(0) = wUltimaRepescagem.ToString
                    EvraVexIni(1) = wUltimaRepescagem.ToString
                End If
            End If
            ' In dtUltimaAlteracao mode the window has only a start and the interval is fixed at 1
            ' minute; otherwise the stored text supplies both starts and the interval.
            If ViewPossuiColunaDtUltimaAlteracao Then
                dtUltimaAlteracaoI = EvraVexIni(0)
                IntervaloEmMinutos = 1
            Else
                dtCadastroI = EvraVexIni(0)
                dtFinalI = EvraVexIni(1)
                IntervaloEmMinutos = EvraVexIni(2)
            End If
            If Not ViewPossuiColunaDtUltimaAlteracao Then
                ' A start later than yesterday is pulled back to yesterday, so each run rereads at
                ' least the previous day. The string start is compared with a Date through VB's
                ' implicit conversion.
                If dtCadastroI > Now.Date.AddDays(-1) Then
                    dtCadastroI = Now.Date.AddDays(-1).ToShortDateString
                End If
            End If
            If Not ViewPossuiColunaDtUltimaAlteracao Then
                If dtFinalI > Now.Date.AddDays(-1) Then
                    dtFinalI = Now.Date.AddDays(-1).ToShortDateString
                End If
            End If

            ' An open local connection is closed and reopened before the import; a closed one is
            ' left as it is.
            If JalviRenSql.Connection.State = ConnectionState.Open Then
                JalviRenSql.Connection.Close()
                JalviRenSql.Connection.Open()
            End If

            FTxtTextoCor(StatusTxt, "Pesquisando, aguarde...", Color.Yellow, True)
            If ViewPossuiColunaDtUltimaAlteracao Then
                wWhereEvraVex = $"dtUltimaAlteracao>='{dtUltimaAlteracaoI}' {wWhereAdicionalParaImportacao}"
            Else
                ' The upper bounds are the newest dtCadastro and dtFinal in the view. After a
                ' successful import they become the next starts, so the window always moves
                ' forward to the data actually present.
                wSelect = $"declare @dtCadastro datetime{vbCrLf}" +
                          $"declare @dtFinal datetime{vbCrLf}" +
                          $"select top 1 @dtCadastro=dtCadastro from dbo.{aEvraVex(4)} order by dtCadastro desc{vbCrLf}" +
                          $"select top 1 @dtFinal=dtFinal from dbo.{aEvraVex(4)} order by dtFinal desc{vbCrLf}" +
                          $"select @dtCadastro[dtCadastro],@dtFinal[dtFinal]{vbCrLf}"
                Using command As New SqlClient.SqlCommand(wSelect, EvraVex.Connection)
                    Using reader As SqlClient.SqlDataReader = command.ExecuteReader()
                        If reader.Read Then
                            dtCadastroF = reader("dtCadastro").ToString
                            dtFinalF = reader("dtFinal").ToString
                        Else
                            dtCadastroF = FSqlDtHr(Date.Now.ToString, True, "")
                            dtFinalF = FSqlDtHr(Date.Now.ToString, True, "")
                        End If
                    End Using
                End Using
                ' A ride is taken when either its registration or its end time falls in its
                ' window, so a ride that ends after its registration is still found.
                wWhereEvraVex = $"((dtCadastro between '{dtCadastroI}' and '{dtCadastroF}') or (dtFinal between '{dtFinalI}' and '{dtFinalF}')) {wWhereAdicionalParaImportacao}"
            End If

            ' Text in SqlTxt replaces the generated query. It is saved to wArquivoSql and
            ' imported, and the form closes without changing the stored window.
            If SqlTxt.Text = "" Then
                aSelectEvraVex(0) = String.Format(aSelectEvraVex(wSelectEvraVex), vbCrLf, aEvraVex(4), wWhereEvraVex)
                If FDvwFill(DvwQrus, EvraVex.Connection, aSelectEvraVex(0), "", True, False, True, "") Then
                    If DvwImportadoComSucesso() Then
                        If ViewPossuiColunaDtUltimaAlteracao Then
                            ' Stores dtUltimaAlteracaoF, the value left by the last row in
                            ' DvwImportadoComSucesso, as the next start. The cChave entry is
                            ' overwritten with a fixed value.
                            FOcrUpdate(cTabela, cChaveDtUltimaAlteracao, wpLogin, $"{dtUltimaAlteracaoF}|{IntervaloEmMinutos}", JalviRenSql.Connection)
                            FOcrUpdate(cTabela, cChave, wpLogin, "31/12/2099 23:59:59|31/12/2099 23:59:59|1", JalviRenSql.Connection)
                        Else
                            FOcrUpdate(cTabela, cChave, wpLogin, $"{dtCadastroF}|{dtFinalF}|{IntervaloEmMinutos}", JalviRenSql.Connection)
                        End If
                        FTxtTextoCor(StatusTxt, $"{Date.Now} Importação de QRUs do EvraVex para o JalviRen", Color.LightGreen, True)
                        ' Only non-Master sessions restart the timer; a Master runs each import by
                        ' hand.
                        If Not Master Then
                            AtivarTimer()
                        End If
                    End If
                    ' Reached whenever rows were found. If DvwImportadoComSucesso failed, the
                    ' stored window is unchanged and the timer stays off.
                    DvwCorridas.Visible = Master
                    Exit Sub
                Else
                    ' No rows: the window stays as stored and the timer restarts, so the next tick
                    ' searches the same range again.
                    FTxtTextoCor(StatusTxt, $"{Date.Now} Importação de QRUs do EvraVex para o JalviRen", Color.LightGreen, True)
                    If Not Master Then
                        AtivarTimer()
                    End If
                End If
            Else
                If FDvwFill(DvwQrus, EvraVex.Connection, SqlTxt.Text, "", True, False, True, "") Then
                    IO.File.WriteAllText(wArquivoSql, SqlTxt.Text)
                    DvwImportadoComSucesso()
                    Me.Close()
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub AtivarTimer()
        ' IntervaloEmMinutos is set in FImportar, so call this only after a run.
        ImportarTmr.Interval = IntervaloEmMinutos * 60000
        ImportarTmr.Enabled = True
        ImportarTmr.Start()
    End Sub

    ''' <summary>
    ''' Saves every DvwQrus row into TB_CRF. Returns False when CrfInsertUpdate reports an error or
    ''' a row error ends the run, True otherwise. Each row goes through contract remapping,
    ''' transbordo-prefix checks that may skip it, address cleanup, driver value, prefix resolution,
    ''' profile matching and the upsert. Rows skipped with Continue For are not counted.
    ''' FinalizandoImportacao runs once on every path.
    ''' </summary>
    Private Function DvwImportadoComSucesso() As Boolean
        DvwImportadoComSucesso = False
        Dim iQru As Integer
        ' A portal import by either route: the check box, or FRMDPTI3's (ImportarDoPortal).
        Dim wDoPortal As Boolean = PesquisarNoPortalChk.Checked Or ImportarDoPortal
        Try
            ' wQrusImportadas is reset here (Nothing is 0); wQrusExcluidas and wErros are reset
            ' only in ImportarAgora.
            wQrusImportadas = Nothing

            FFrmWait(Me)
            Pgb.Visible = True
            Pgb.Maximum = DvwQrus.RowCount
            Pgb.Value = 0

            For iQru = 0 To DvwQrus.RowCount - 1
                Try
                    Pgb.Value += 1
                    nrChamado = FTexto(DvwQrus("nrChamado", iQru).Value, 0)
                    wNrChamado = nrChamado
                    If AtualizarCdChamadoCdVoucher Then
                        wCdChamado = FInteiro(DvwQrus("cdChamado", iQru).Value)
                    End If
                    If AtualizarCdChamadoCdVoucher Then
                        wCdVoucher = FInteiro(DvwQrus("cdVoucher", iQru).Value)
                    End If
                    ' Keeps only the digits of the contract; for example "CT-0150" gives "0150",
                    ' which Val turns into 150.
                    nrContrato = Val(FSoAlgarismos(FTrim(DvwQrus("nrContrato", iQru).Value.ToString, 0)))
                    ' An entry "100|199|5" turns contracts 100 to 199 into 5. Entries with fewer
                    ' than three fields are ignored, and the first range that matches wins.
                    If lTrocarNumeroDeContrato.Count > 0 Then
                        ' Apropriado para contratos do governo do estado, que tem diversos contratos para a mesma unidade.
                        ' Os números de contrato dentro de uma faixa são automaticamente substituídos pelo número do nosso contrato.
                        For Each wTrocarNumeroDeContrato In lTrocarNumeroDeContrato
                            Dim aTrocarNumeroDeContrato() As String = wTrocarNumeroDeContrato.Split("|")
                            If aTrocarNumeroDeContrato.Count < 3 Then
                            Else
                                Dim wN, wI, wF, wC As Integer
                                wN = Val(nrContrato)
                                wI = Val(aTrocarNumeroDeContrato(0))
                                wF = Val(aTrocarNumeroDeContrato(1))
                                wC = Val(aTrocarNumeroDeContrato(2))
                                If wN >= wI And wN <= wF Then
                                    nrContrato = wC
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    dsCliente = FTexto(DvwQrus("dsCliente", iQru).Value.ToString, 0)
                    Dim iContrato As Integer = 0
                    ' A TB_CLD contract whose CldNomeFantasia is "cliente/contrato", such as
                    ' "X/150", replaces the number. The pattern has no wildcard of its own, so it
                    ' matches only that exact text, apart from any % or _ inside the client name.
                    If Val(nrContrato) > 0 Then
                        iContrato = FInteiro(FSqlExecuteScalar($"select top 1 CldContrato from TB_CLD where CldNomeFantasia like '{dsCliente.Replace("'", "''")}/{nrContrato}'"))
                    End If
                    If iContrato > 0 Then
                        nrContrato = iContrato
                    End If


                    ' With no own prefix configured, the sigla is the non-digit part of nrChamado,
                    ' so "AB123" gives "AB"; otherwise the view's dsTransbordoPrefixo column
                    ' supplies it.
                    If wDsTransbordoPrefixoProprio = "" Then
                        wDsTransbordoPrefixo = FNaoAlgarismos(nrChamado)
                    Else
                        wDsTransbordoPrefixo = FTexto(DvwQrus("dsTransbordoPrefixo", iQru).Value, 0)
                    End If

                    ' For a known sigla, nrChamado must start with it. The row then takes that
                    ' sigla's tipo QRU as wRtOrigem, and the number after the sigla ("AB123" gives
                    ' 123) becomes both QRU and wQruOrigem. It takes the sigla's contract too,
                    ' unless the import is from the portal. An unknown sigla is kept only when it
                    ' equals the own prefix or no own prefix is set, and the number is all digits.
                    ' Every other row is skipped.
                    iDsTransbordoPrefixo = If(wDsTransbordoPrefixo = "", -1, lDsTransbordoPrefixo.IndexOf(wDsTransbordoPrefixo))
                    wRtOrigem = 0
                    wQruOrigem = 0
                    wRtDestino = 0
                    wQruDestino = 0
                    If Not iDsTransbordoPrefixo < 0 Then
                        If nrChamado.StartsWith(wDsTransbordoPrefixo) Then
                            If Not wDoPortal Then
                                nrContrato = lDsTransbordoContrato(iDsTransbordoPrefixo)
                            End If
                            wRtOrigem = lDsTransbordoTipoQru(iDsTransbordoPrefixo)
                            nrChamado = Val(nrChamado.Substring(wDsTransbordoPrefixo.Length))
                            wQruOrigem = nrChamado
                        Else
                            Continue For
                        End If
                    ElseIf wDsTransbordoPrefixoProprio = "" Then
                        If nrChamado <> FSoAlgarismos(nrChamado) Then
                            Continue For
                        End If
                    ElseIf wDsTransbordoPrefixo = wDsTransbordoPrefixoProprio Then
                        If nrChamado <> FSoAlgarismos(nrChamado) Then
                            Continue For
                        End If
                    Else
                        Continue For
                    End If
                    ' 0 for own rides; for transbordo rides this becomes wTipoQru further down.
                    wDsTransbordoTipoQru = If(iDsTransbordoPrefixo < 0, 0, lDsTransbordoTipoQru(iDsTransbordoPrefixo))

                    If wDsTransbordoPrefixoProprio = "" And FNaoAlgarismos(nrChamado) <> "" Then
                        Continue For
                    End If
                    ' Names are trimmed to 60 characters. The solicitante is read only when
                    ' ImportarSolicitante is on, because only then is it stored, as Extra1.
                    dsNomeSolicitante = If(ImportarSolicitante, FAjustarNome(FTrim(DvwQrus("dsNomeSolicitante", iQru).Value.ToString, 60), True), "")
                    dsNomePassageiro = FAjustarNome(FTrim(DvwQrus("dsNomePassageiro", iQru).Value.ToString, 60), True)
                    dsLogradouroOrigem = FTrim(DvwQrus("dsLogradouroOrigem", iQru).Value.ToString, 0)
                    dsNumeroOrigem = FTrim(DvwQrus("dsNumeroOrigem", iQru).Value.ToString, 0)
                    ' A house number already inside the street text, or starting with "sn" or
                    ' "s/n", is dropped so dsOrigem does not repeat it. An empty number is always
                    ' "contained", so it stays empty.
                    If dsLogradouroOrigem.Contains(dsNumeroOrigem) Then
                        dsNumeroOrigem = ""
                    End If
                    If dsNumeroOrigem.ToLower.StartsWith("sn") Or dsNumeroOrigem.ToLower.StartsWith("s/n") Then
                        dsNumeroOrigem = ""
                    End If
                    dsBairroOrigem = FTrim(DvwQrus("dsBairroOrigem", iQru).Value.ToString, 0)
                    ' For "A/B" only the part after the first slash is kept.
                    If dsBairroOrigem.Contains("/") Then
                        dsBairroOrigem = dsBairroOrigem.Split("/")(1)
                    End If
                    dsCidadeOrigem = FTrim(DvwQrus("dsCidadeOrigem", iQru).Value.ToString, 0)
                    dsLogradouroDestino = FTrim(DvwQrus("dsLogradouroDestino", iQru).Value.ToString, 0)
                    dsCidadeDestino = FTrim(DvwQrus("dsCidadeDestino", iQru).Value.ToString, 0)
                    ' Cities equal to the company's own city (lEmpresaDados(1)), ignoring case and
                    ' accents, are cleared. Addresses inside that city carry no city, and a
                    ' profile rule matches them only with an empty Origem or destino.
                    If FSemAcentos(dsCidadeOrigem.ToLower, 0, False) = FSemAcentos(lEmpresaDados(1).Cidade.ToLower, 0, False) Then
                        dsCidadeOrigem = ""
                    End If
                    If FSemAcentos(dsCidadeDestino.ToLower, 0, False) = FSemAcentos(lEmpresaDados(1).Cidade.ToLower, 0, False) Then
                        dsCidadeDestino = ""
                    End If
                    ' For an origin street containing "aer" and the i-th "de" term, the whole
                    ' origin becomes "Aer " plus the i-th "para" term, and number, district and
                    ' city are dropped. Later matches overwrite earlier ones.
                    If aAeroportosDe(0) <> "" Then
                        For i = 0 To aAeroportosDe.Count - 1
                            If dsLogradouroOrigem.ToLower.Contains("aer") And dsLogradouroOrigem.ToLower.Contains(aAeroportosDe(i)) Then
                                dsLogradouroOrigem = $"Aer {aAeroportosPara(i)}"
                                dsNumeroOrigem = ""
                                dsBairroOrigem = ""
                                dsCidadeOrigem = ""
                            End If
                        Next
                    End If

                    ' Built from street, number, district and city, then abbreviated, cleaned with
                    ' the configured removal lists and cut to 80 characters, the size of @Origem.
                    dsOrigem = FTrim(FRetirarDoEndereco(FAbreviarEndereco($"{dsLogradouroOrigem} {dsNumeroOrigem} {dsBairroOrigem} {dsCidadeOrigem}"), aRetirarDoMeioDoEndereco, aRetirarDoFinalDoEndereco), 80)
                    If aAeroportosDe(0) <> "" Then
                        For i = 0 To aAeroportosDe.Count - 1
                            If dsLogradouroDestino.ToLower.Contains("aer") And dsLogradouroDestino.ToLower.Contains(aAeroportosDe(i)) Then
                                dsLogradouroDestino = $"Aer {aAeroportosPara(i)}"
                                dsCidadeDestino = ""
                            End If
                        Next
                    End If
                    ' The destination uses only street and city, after the same airport
                    ' replacement.
                    dsDestino = FTrim(FRetirarDoEndereco(FAbreviarEndereco($"{dsLogradouroDestino} {dsCidadeDestino}"), aRetirarDoMeioDoEndereco, aRetirarDoFinalDoEndereco), 80)
                    vlChamado = Fdecimal(DvwQrus("vlChamado", iQru).Value)
                    dsBoleto = FSoAlgarismos(FTexto(DvwQrus("dsBoleto", iQru).Value, 0))
                    dtCadastro = FTrim(DvwQrus("dtCadastro", iQru).Value.ToString, 0)
                    dtCorrida = FData(DvwQrus("dtInicio", iQru).Value, False)
                    dtInicio = FTrim(DvwQrus("dtInicio", iQru).Value.ToString, 0).Replace("N/D", "")
                    dtFinal = FTrim(DvwQrus("dtFinal", iQru).Value.ToString, 0).Replace("N/D", "")
                    ' Kilometres keep the last six digits: 1234567 becomes 234567.
                    nrKM = Val(FTrim(DvwQrus("nrKm", iQru).Value.ToString, 0)) Mod 1000000
                    nrMatricula = FTrim(DvwQrus("nrMatricula", iQru).Value.ToString, 25)
                    nrCentroCusto = FTrim(DvwQrus("nrCentroCusto", iQru).Value.ToString, 25)
                    dsInfoExtra1 = FTrim(DvwQrus("dsInfoExtra1", iQru).Value.ToString, 100)
                    dsInfoExtra2 = FTrim(DvwQrus("dsInfoExtra2", iQru).Value.ToString, 100)
                    ' Not cut, because it is only read for the driver value below and never
                    ' stored.
                    dsInfoExtra3 = FTexto(DvwQrus("dsInfoExtra3", iQru).Value.ToString, 0)
                    ' For listed contracts the driver value is the text inside the first
                    ' parentheses of dsInfoExtra3. "abc (R$ 12,50)" gives "R$ 12,50"; keeping
                    ' digits, "." and "," leaves "12,50", which is parsed with the current
                    ' culture. Appending "()" makes text without parentheses yield "". "TXL" or
                    ' "TBD" takes the whole ride value.
                    wVrMotorista = 0.00D
                    If lContratosComVrMotorista.Contains(Val(nrContrato)) Then
                        sVrMotorista = $"{dsInfoExtra3}()".Split("(")(1).Split(")")(0)
                        If {"TXL", "TBD"}.Contains(sVrMotorista.ToUpper) Then
                            wVrMotorista = vlChamado
                        Else
                            nVrMotorista = ""
                            For i = 0 To sVrMotorista.Length - 1
                                If "0123456789.,".Contains(sVrMotorista.Chars(i)) Then
                                    nVrMotorista += sVrMotorista.Chars(i)
                                End If
                            Next
                            Decimal.TryParse(nVrMotorista, wVrMotorista)
                        End If
                    End If
                    ' A negative value, or one above the ride value, becomes 0.
                    If wVrMotorista < 0.00D Or wVrMotorista > vlChamado Then
                        wVrMotorista = 0.00D
                    End If
                    dsSiglaMoto = FTexto(DvwQrus("dsSiglaMoto", iQru).Value, 0)
                    ' A numeric sigla ending in a letter, such as "123B", is looked up under a key
                    ' built from that letter. If a conveniada code is configured for it, say "CV",
                    ' the sigla becomes "CV.123" and is treated as a third party below.
                    If Not dsSiglaMoto.Contains(".") And Val(dsSiglaMoto) > 0 And FSoAlgarismos(dsSiglaMoto) <> "" Then
                        Dim wLetra As String = FNaoAlgarismos(dsSiglaMoto)
                        Dim wUnidadeDeConveniada As String = FOcrSelect($"FRMCRFI2-Considerar como unidade de conveniada prefixo terminado com a letra {wLetra}")
                        If wUnidadeDeConveniada <> "" Then
                            dsSiglaMoto = $"{wUnidadeDeConveniada}.{dsSiglaMoto.Replace(wLetra, "")}"
                        End If
                    End If
                    dsNomeMoto = FTexto(DvwQrus("dsNomeMoto", iQru).Value, 0)
                    If lContratosComVrMotorista.Contains(Val(nrContrato)) Then
                    End If
                    ' Removes the own prefix: with own prefix "XY", "xy.12" becomes "12". The
                    ' result is upper-cased.
                    If dsSiglaMoto.ToUpper.StartsWith($"{wDsTransbordoPrefixoProprio.ToUpper}.") Then
                        dsSiglaMoto = dsSiglaMoto.ToUpper.Replace($"{wDsTransbordoPrefixoProprio.ToUpper}.", "")
                    End If
                    ' Profile and depositor default to 0; only a third-party driver with a known
                    ' sigla changes them, and only when
                    ' PreencherDepositanteEmAtendimentoDeTerceiros is on.
                    wCrfPerfil = FSqlNumeric(0, ",", True)
                    wCrfTpDepositante = FSqlNumeric(0, ",", True)
                    wCrfDepositante = FSqlNumeric(0, ",", True)
                    If dsSiglaMoto.Contains(".") Then
                        ' The part before the first dot is the driver's conveniada sigla, looked
                        ' up in the same index-aligned lists.
                        dsTransbordoPrefixoMotorista = If(dsSiglaMoto.Contains("."), dsSiglaMoto.Split(".")(0), "")
                        iDsTransbordoPrefixoMotorista = If(dsTransbordoPrefixoMotorista = "", -1, lDsTransbordoPrefixo.IndexOf(dsTransbordoPrefixoMotorista))
                        If PreencherDepositanteEmAtendimentoDeTerceiros And iDsTransbordoPrefixoMotorista >= 0 Then
                            wCrfPerfil = FSqlNumeric(1, ",", True)
                            wCrfTpDepositante = FSqlNumeric(2, ",", True)
                            wCrfDepositante = FSqlNumeric(lDsTransbordoContrato(iDsTransbordoPrefixoMotorista), ",", True)
                        End If
                    Else
                        ' A sigla ending with the configured suffix names a conveniada in TB_CLD.
                        ' An unknown one is reported and the row is skipped. A known one gets a
                        ' "." and a third-party prefix appended, chosen by whether its CldObs
                        ' contains "[prefixo=" plus PrefixoDeTerceirosForaDaRegiao.
                        If wCrfPrefixoQruSufixo <> "" And dsSiglaMoto.EndsWith(wCrfPrefixoQruSufixo) Then
                            cCLD = New CLD(dsSiglaMoto, 0)
                            If cCLD.StatusLeitura = 0 Then
                                FMsg($"QRU {wNrChamado} atendida por {dsSiglaMoto} (inexistente)", MessageBoxIcon.Warning)
                                Continue For
                            End If
                            dsSiglaMoto = $"{dsSiglaMoto}.{If(cCLD.Obs.ToLower.Contains($"[prefixo={PrefixoDeTerceirosForaDaRegiao}]"), PrefixoDeTerceirosForaDaRegiao, PrefixoDeTerceirosNaRegiao)}"
                            iDsTransbordoPrefixoMotorista = lDsTransbordoPrefixo.IndexOf(cCLD.DsTransbordo)
                            If Not iDsTransbordoPrefixoMotorista < 0 Then
                                wCrfPerfil = FSqlNumeric(1, ",", True)
                                wCrfTpDepositante = FSqlNumeric(2, ",", True)
                                wCrfDepositante = FSqlNumeric(lDsTransbordoContrato(iDsTransbordoPrefixoMotorista), ",", True)
                            End If
                        Else
                            iDsTransbordoPrefixoMotorista = -1
                        End If
                    End If

                    ' A known third-party sigla gives one of the two third-party prefixes, and an
                    ' empty sigla gives 0. Otherwise the numeric part is kept modulo 10000, so
                    ' "12345" gives 2345.
                    If Not iDsTransbordoPrefixoMotorista < 0 Then
                        wPrefixo = If(FBoolean(lDsTransbordoCom(iDsTransbordoPrefixoMotorista)), PrefixoDeTerceirosNaRegiao, PrefixoDeTerceirosForaDaRegiao)
                    ElseIf dsSiglaMoto = "" Then
                        wPrefixo = 0
                    ElseIf PrefixosComLetra And dsSiglaMoto.Substring(dsSiglaMoto.Length - 1, 1) >= "A" And dsSiglaMoto.Substring(dsSiglaMoto.Length - 1, 1) <= "Z" Then
                        ' With PrefixosComLetra on, a sigla ending in a letter is left-padded to
                        ' five characters ("12A" becomes "0012A") and looked up as the
                        ' MtrPrefixoQru of an active TB_MTR row.
                        dsSiglaMoto = dsSiglaMoto.PadLeft(5, "0").Replace("'", "").Replace($"""", "")
                        wSelect = $"select top 1 isnull(MtrPrefixo, MtrExPrefixo) from TB_MTR where MtrPrefixoQru='{dsSiglaMoto}' and MtrSituacao=1"
                        wPrefixo = FInteiro(FSqlExecuteScalar(wSelect))
                    Else
                        wPrefixo = Val(dsSiglaMoto) Mod 10000
                    End If
                    dsStatus = FTexto(DvwQrus("dsStatus", iQru).Value.ToString, 0)
                    ' Only the four finished statuses take the configured situação; every other
                    ' status, including 'Cancelado' from the portal queries, is stored as "1".
                    dsStatus = If({"Local", "Final", "Serviço Finalizado", "Revisão de Voucher"}.Contains(dsStatus), wImportarComSituacaoFinalizadasOuDepositadas, "1")
                    cdFormaPagamento = FTexto(DvwQrus("cdFormaPagamento", iQru).Value, 0)
                    ' A source code that is not in the first list maps to index 0, so it takes the
                    ' first local code.
                    iFormaPagamento = Array.IndexOf(FormaPagamentoEvraVex, cdFormaPagamento)
                    If iFormaPagamento < 0 Then iFormaPagamento = 0
                    wTipoQru = If(iDsTransbordoPrefixo < 0, wTipoQruPadrao, wDsTransbordoTipoQru)
                    ' Only a ride whose prefix is one of the two third-party prefixes gets a
                    ' nonzero wRtDestino: the driver sigla's tipo QRU, or 99 when the sigla is
                    ' unknown. wQruDestino repeats the QRU except when wRtDestino is 0 or 99.
                    wRtDestino = If({PrefixoDeTerceirosNaRegiao, PrefixoDeTerceirosForaDaRegiao}.Contains(wPrefixo), If(iDsTransbordoPrefixoMotorista < 0, 99, lDsTransbordoTipoQru(iDsTransbordoPrefixoMotorista)), 0) 'Se for terceiro, atualizar tipoQru com tipoQru do Motorista
                    wQruDestino = If(wRtDestino = 0, 0, If(wRtDestino = 99, 0, nrChamado))

                    ' Each row overwrites dtUltimaAlteracaoF, so after the loop it holds the last
                    ' row's value. Variant 2 sorts by that column, so its last row has the newest
                    ' value.
                    If wDoPortal Then
                        If ViewPortalPossuiColunaDtUltimaAlteracao Then
                            dtUltimaAlteracaoF = FStringDefault(DvwQrus("dtUltimaAlteracao", iQru).Value.ToString, dtUltimaAlteracaoF)
                        End If
                    Else
                        If ViewPossuiColunaDtUltimaAlteracao Then
                            dtUltimaAlteracaoF = FStringDefault(DvwQrus("dtUltimaAlteracao", iQru).Value.ToString, dtUltimaAlteracaoF)
                        End If
                    End If

                    wObs = ""
                    ' A transbordo ride served by a third-party driver: an earlier undeposited,
                    ' unbilled TB_CRF row for the same origin tipo and QRU is deleted. A deposited
                    ' or billed one keeps its row, gets a note in CrfObs, and the note also goes
                    ' into wErros.
                    If wRtOrigem > 0 And dsSiglaMoto.Contains(".") Then
                        cCRF = New CRF(1, wRtOrigem, nrChamado)
                        If cCRF.StatusLeitura = 1 Then
                            If cCRF.Deposito <= 0 And cCRF.Fatura <= 0 Then
                                aDeleteCrf(1) = String.Format(aDeleteCrf(0), cCRF.Prestador, cCRF.TipoQru, cCRF.Qru)
                                wStatus = FTexto(FSqlExecuteScalar(aDeleteCrf(1)), 0)
                                If FSemErrosAlertas(wStatus, "") Then
                                    If Not wDoPortal Then
                                        wQrusExcluidas += 1
                                    End If
                                End If
                            Else
                                wObs = $"QRU {wRtOrigem} {nrChamado} / " +
                                       If(cCRF.Deposito > 0, $"Pgto indevido: RD {cCRF.Deposito} pref {dsSiglaMoto}{If(cCRF.Fatura = 0, "", " / ")}", "") +
                                       If(cCRF.Fatura > 0, "", "") +
                                       If(cCRF.Fatura > 0, $"Faturada {cCRF.Fatura}", "")

                                aUpdateCrf(1) = String.Format(aUpdateCrf(0), FSqlStr(wObs, True, ""), cCRF.Prestador, cCRF.TipoQru, cCRF.Qru)
                                wStatus = FTexto(FSqlExecuteScalar(aUpdateCrf(1)), 0)
                                If FSemErrosAlertas(wStatus, "") Then
                                    wErros += $"{wObs}{vbCrLf}"
                                End If
                            End If
                        End If
                        ' Outside the portal these rows stop here, so only portal imports upsert
                        ' them.
                        If Not wDoPortal Then
                            Continue For
                        End If
                    End If

                    wPerfilDestaCorrida = 0
                    ' Scans every rule of the contract, and a later matching rule overwrites an
                    ' earlier one. Cities are compared upper-cased in both orders, so a rule "A|B"
                    ' also matches rides from B to A.
                    If lPerfilContratos.Contains(nrContrato) Then
                        For iPerfilDeCorridas As Integer = 0 To lPerfilDeCorridas.Count - 1
                            If nrContrato = lPerfilDeCorridas(iPerfilDeCorridas).Contrato And
                               dtCorrida.Date >= lPerfilDeCorridas(iPerfilDeCorridas).DataDe And
                               dtCorrida.Date <= lPerfilDeCorridas(iPerfilDeCorridas).DataAte And
                               wPrefixo >= lPerfilDeCorridas(iPerfilDeCorridas).PrefixoDe And
                               wPrefixo <= lPerfilDeCorridas(iPerfilDeCorridas).PrefixoAte And
                               vlChamado >= lPerfilDeCorridas(iPerfilDeCorridas).ValorDe And
                               vlChamado <= lPerfilDeCorridas(iPerfilDeCorridas).ValorAte And
                               ($"{dsCidadeOrigem.ToUpper}|{dsCidadeDestino.ToUpper}" = $"{lPerfilDeCorridas(iPerfilDeCorridas).Origem}|{lPerfilDeCorridas(iPerfilDeCorridas).destino}" Or
                                $"{dsCidadeOrigem.ToUpper}|{dsCidadeDestino.ToUpper}" = $"{lPerfilDeCorridas(iPerfilDeCorridas).destino}|{lPerfilDeCorridas(iPerfilDeCorridas).Origem}") Then
                                wPerfilDestaCorrida = lPerfilDeCorridas(iPerfilDeCorridas).Perfil
                            End If
                        Next
                    End If
                    ' Prestador is always 1; every value carries the trailing "," that the
                    ' CrfInsertUpdate declare list needs.
                    wCrfPrestador = FSqlNumeric(1, ",", True)
                    wCrfTipoQru = FSqlNumeric(wTipoQru, ",", True)
                    wCrfQru = FSqlNumeric(nrChamado, ",", True)
                    wCrfIdSolicitacao = FSqlNumeric(wCdChamado, ",", True)
                    wCrfIdOperacao = FSqlNumeric(wCdVoucher, ",", True)
                    wCrfQruId = FSqlNumeric(0, ",", True)
                    ' dtInicio "dd/mm/yyyy hh:mm:ss" splits into the date and the time. The
                    ' appended " " gives index 1 even without a time, and then the time is empty.
                    wCrfData = FSqlDtHr((dtInicio + " ").Split(" ")(0), False, ",")
                    wCrfInicio = FSqlStr((dtInicio + " ").Split(" ")(1), True, ",")
                    wCrfTermino = FSqlStr((dtFinal + " ").Split(" ")(1), True, ",")
                    wCrfVrCorrida = FSqlNumeric(vlChamado, ",", True)
                    wCrfKmTotal = FSqlNumeric(nrKM, ",", True)
                    wCrfPrefixo = FSqlNumeric(wPrefixo, ",", True)
                    wCrfContrato = FSqlNumeric(nrContrato, ",", False)
                    wCrfMatricula = FSqlStr(nrMatricula, True, ",")
                    wCrfCc = FSqlStr(nrCentroCusto, True, ",")
                    wCrfObs = FSqlStr(wObs, True, ",")
                    ' With ImportarSolicitante on, the solicitante takes the Extra1 slot and
                    ' dsInfoExtra1 is not stored.
                    If ImportarSolicitante Then
                        wCrfExtra1 = FSqlStr(dsNomeSolicitante, True, ",")
                        wCrfExtra2 = FSqlStr(dsInfoExtra2, True, ",")
                    Else
                        wCrfExtra1 = FSqlStr(dsInfoExtra1, True, ",")
                        wCrfExtra2 = FSqlStr(dsInfoExtra2, True, ",")
                    End If
                    wCrfUsuario = FSqlStr(dsNomePassageiro, True, ",")
                    wCrfOrigem = FSqlStr(dsOrigem, True, ",")
                    wCrfDestino = FSqlStr(dsDestino, True, ",")
                    wCrfFormaPagto = FSqlNumeric(FormaPagamentoJalviRen(iFormaPagamento), ",", True)
                    wCrfSituacao = FSqlNumeric(dsStatus, ",", False)
                    ' The voucher is the digits of dsBoleto, sent only when ImportarNumeroVoucher
                    ' is on.
                    wCrfVoucher = FSqlNumeric(If(ImportarNumeroVoucher, dsBoleto, ""), ",", True)
                    wCrfPrefixoQru = FSqlStr(dsSiglaMoto, True, ",")
                    wCrfNomeMotorista = FSqlStr(dsNomeMoto, True, ",")
                    wCrfRtOrigem = FSqlNumeric(wRtOrigem, ",", True)
                    wCrfQruOrigem = FSqlNumeric(wQruOrigem, ",", True)
                    wCrfRtDestino = FSqlNumeric(wRtDestino, ",", True)
                    wCrfQruDestino = FSqlNumeric(wQruDestino, ",", True)
                    wCrfVrMotorista = FSqlNumeric(wVrMotorista, ",", True)

                    If wPerfilDestaCorrida > 0 Then
                        wCrfPerfil = FSqlNumeric(wPerfilDestaCorrida, ",", True)
                    End If

                    ' Non-portal transbordo rides reaching here have no "." in the sigla, so they
                    ' are saved only when wRtDestino is 0. Own rides and all portal rows are
                    ' always saved.
                    If wRtOrigem = 0 Or wDoPortal Or (wRtDestino = 0 And Not dsSiglaMoto.Contains(".")) Or (wRtDestino = 0 And dsSiglaMoto.StartsWith($"{dsTransbordoPrefixoMotorista}.")) Then
                        wInsertUpdate = String.Format(CrfInsertUpdate,
                                                       vbCrLf,
                                                       wCrfPrestador, wCrfTipoQru, wCrfQru, wCrfQruId, wCrfData, wCrfInicio, wCrfTermino, wCrfVrCorrida, wCrfKmTotal, wCrfPrefixo, wCrfContrato, wCrfMatricula, wCrfCc,
                                                       wCrfExtra1, wCrfExtra2, wCrfUsuario, wCrfOrigem, wCrfDestino, wCrfFormaPagto, wCrfSituacao, wCrfVoucher, wCrfPrefixoQru, wCrfNomeMotorista, wCrfRtOrigem, wCrfQruOrigem,
                                                       wCrfRtDestino, wCrfQruDestino, wCrfVrMotorista, wCrfObs, wCrfPerfil, wCrfTpDepositante, wCrfDepositante, wCrfIdSolicitacao, wCrfIdOperacao)
                        wStatus = FTexto(FSqlExecuteScalar(wInsertUpdate), 0)
                        ' Any text from the batch is an error. It stops the whole import with
                        ' False, and FImportar then leaves the stored window unchanged.
                        If wStatus <> "" Then
                            FMsg(wStatus, MessageBoxIcon.Warning)
                            FinalizandoImportacao(False)
                            Return False
                        End If
                        wQrusImportadas += 1
                    End If
                    FTxtTextoCor(StatusTxt, $"Processando QRU {nrChamado} / {dtInicio}", Color.Yellow, True)
                Catch ex As Exception
                    FMsg($"ERRO: {Err.Description}", MessageBoxIcon.Warning)
                    If Master Then
                        If FYesNo("Continua importação?", MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                            Continue For
                        End If
                    End If
                    FinalizandoImportacao(False)
                    Return False
                End Try
            Next
            ' Reports how many earlier third-party rows were deleted in this and any earlier run
            ' since ImportarAgora last reset the count.
            If wQrusExcluidas > 0 Then
                wErros += $"Foram excluídas corridas de terceiros{vbCrLf}" +
                          $"atendidas por terceiros: {wQrusExcluidas}"
            End If
            FSemErrosAlertas(wErros, "")
            If SqlTxt.Text <> "" Then
                FMsg($"QRUs importadas: {wQrusImportadas}", MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
        ' Also reached after an error caught by the outer handler, which still counts as a success
        ' here.
        FinalizandoImportacao(True)
        Return True
    End Function

    ''' <summary>
    ''' Runs after every import, successful or not. It stores today as the last repescagem that
    ''' FImportar reads back. After a clean run with DepositarVoucherComoEletronico on, the update
    ''' moves every CrfPrestador 1 row with a contract, CrfFormaPagto 2, 3 or 8 and situação 2 to
    ''' situação 3, with its own QRU as boleto. This affects all such rows, not just the ones
    ''' imported now.
    ''' </summary>
    Private Sub FinalizandoImportacao(ByVal SemErros As Boolean)
        Try

            ' Atualiza a última repescagem com a data de hoje
            FOcrUpdate("EvraVex/última repescagem", Now.Date.ToShortDateString)

            If SemErros And DepositarVoucherComoEletronico Then
                wUpdate = $"update TB_CRF set CrfEmitente=1, CrfTipoBol=CrfTipoQru, CrfBoleto=CrfQru, CrfFormaPagto=8, CrfSituacao=3{vbCrLf}" +
                          $"       where CrfPrestador=1 and CrfContrato>0 and CrfFormaPagto in (2,3,8) and CrfSituacao=2"
                FSqlExecuteScalar(wUpdate)
            End If

            Pgb.Visible = False
            ' DvwQrus stays visible only for a Master; other sessions run unattended.
            DvwQrus.Visible = Master 'Se não Master é automático

            FFrmDefault(Me, False)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub SqlTxt_DoubleClick(sender As Object, e As EventArgs) Handles SqlTxt.DoubleClick
        ' Reloads the last custom query that FImportar saved to wArquivoSql.
        If IO.File.Exists(wArquivoSql) Then
            SqlTxt.Text = IO.File.ReadAllText(wArquivoSql)
        End If
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        ' While the browse filters are locked by PesquisarBtn_Click, the first press only hides
        ' the grids and unlocks the filters; the next press closes the form.
        If PeriodoDeLbl.Enabled Then
            Me.Close()
        Else
            DvwContratos.Visible = False
            DvwUnidades.Visible = False
            DvwCorridas.Visible = False
            PeriodoDeLbl.Enabled = True
            PeriodoDePkr.Enabled = True
            PeriodoAteLbl.Enabled = True
            PeriodoAtePkr.Enabled = True
            FormaPagamentoLbl.Enabled = True
            FormaPagamentoCbx.Enabled = True
            PesquisarBtn.Enabled = True
            PeriodoDePkr.Focus()
        End If
    End Sub
#End Region

    Private Sub FRMCRFI2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Counterpart of the FFrmLoadWLS call in Load, run on every close.
        FFrmSaveWLS(Me, "")
    End Sub

End Class
