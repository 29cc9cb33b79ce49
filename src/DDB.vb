' Loads and changes rows of TB_DDB, keyed by matrícula, number and histórico, and keeps the
' related totals in TB_FTM, TB_DBT and TB_CDB in step. The keyed constructor reads one row and
' sets StatusLeitura to 1 when it finds one. DdbList collects histórico codes for a number and
' loads each code through that constructor. Incluir inserts the current values and adjusts the
' totals in a single batch. Excluir removes a row inside a transaction and returns the script's
' status text. Every statement is built by formatting values into SQL text and run on
' JalviRenSql.Connection.
Imports SolnoLor.JalviRenFuncoes

Public Class DDB
    Public Property Matricula As Integer
    Public Property Numero As Integer
    Public Property Historico As Integer
    Public Property Dias As Integer
    Public Property Parcela As Integer
    Public Property Parcelas As Integer
    Public Property Valor As Decimal
    Public Property Descricao As String
    Public Property MesCompetencia As Integer
    Public Property AnoCompetencia As Integer
    Public Property DtHrAlt As Date
    Public Property UsuarioAlt As String
    Public Property DescPagtoEmDia As Boolean
    ''' <summary>
    ''' Stays 0 both for the parameterless constructor and when the keyed lookup finds no row.
    ''' </summary>
    Public Property StatusLeitura As Integer = 0

    Sub New()
    End Sub

    Public Sub New(ByVal wMatricula As Integer, ByVal wNumero As Integer, ByVal wHistorico As Integer)
        Dim wSql As String = "select * from TB_DDB where DdbMatricula={0} and DdbNumero={1} and DdbHistorico={2}"
        Using wCmd As New SqlClient.SqlCommand(String.Format(wSql, wMatricula, wNumero, wHistorico), JalviRenSql.Connection)
            Using wReader As SqlClient.SqlDataReader = wCmd.ExecuteReader
                ' Only the first returned row is used; when there is none, every property keeps
                ' its default.
                If wReader.Read Then
                    Me.Matricula = Funções.FInteiro(wReader("DdbMatricula"))
                    Me.Numero = Funções.FInteiro(wReader("DdbNumero"))
                    Me.Historico = Funções.FInteiro(wReader("DdbHistorico"))
                    Me.Dias = Funções.FInteiro(wReader("DdbDias"))
                    Me.Parcela = Funções.FInteiro(wReader("DdbParcela"))
                    Me.Parcelas = Funções.FInteiro(wReader("DdbParcelas"))
                    Me.Valor = Funções.Fdecimal(wReader("DdbValor"))
                    Me.Descricao = Funções.FTexto(wReader("DdbDescricao"), 0)
                    Me.MesCompetencia = Funções.FInteiro(wReader("DdbMesCompetencia"))
                    Me.AnoCompetencia = Funções.FInteiro(wReader("DdbAnoCOmpetencia"))
                    Me.UsuarioAlt = Funções.FTexto(wReader("DdbUsuarioAlt"), 0)
                    ' DescPagtoEmDia is not read from the row and stays False on loaded objects.
                    Me.DtHrAlt = Funções.FDataHora(wReader("DdbDtHrAlt"), True)
                    Me.StatusLeitura = 1
                Else
                    Me.StatusLeitura = 0
                End If
            End Using
        End Using
    End Sub

    Shared Function DdbList(ByVal wMatricula As Integer, ByVal wNumero As Integer) As List(Of DDB)
        Dim wDdbList As New List(Of DDB)
        Dim wHistoricoList As New List(Of Integer)
        ' Filters only by number, so the matrícula is applied later by each constructor. A
        ' histórico belonging to another matrícula gives an object with StatusLeitura 0, and
        ' repeated códigos give repeated objects.
        Dim wSql As String = String.Format("select DdbHistorico from TB_DDB where DdbNumero={0}", wNumero)

        ' Codes are gathered first so this reader closes before each constructor runs its own
        ' command on the same connection.
        Using wCmd As New SqlClient.SqlCommand(wSql, JalviRenSql.Connection)
            Using wReader = wCmd.ExecuteReader
                While wReader.Read
                    wHistoricoList.Add(Funções.FInteiro(wReader("DdbHistorico")))
                End While
            End Using
        End Using

        For Each wHistorico As Integer In wHistoricoList
            wDdbList.Add(New DDB(wMatricula, wNumero, wHistorico))
        Next

        Return wDdbList
    End Function

    Sub Incluir()
        Dim wSql As String

        ' Placeholder {0} is a line break and {1} to {12} are the formatted values. The script
        ' stamps the row with SysDateTime(), adds Valor to FtmVrDebito and FtmVrReceber and the
        ' discount to FtmDescPagtoEmDia for the same number, and adds Valor to DbtVrDebito of the
        ' type 2 document. When Parcela is above 0 it also advances CdbParcela for the matrícula
        ' and histórico.
        wSql = "declare @Matricula      int={1}{0}        @Numero         int={2}{0}        @Historico      smallint={3}{0}        @Dias           tinyint={4}{0}        @Parcela        tinyint={5}{0}        @Parcelas       tinyint={6}{0}        @Valor          decimal(9,2)={7}{0}        @Descricao      varchar(100)={8}{0}        @MesCompetencia tinyint={9}{0}        @AnoCompetencia smallint={10}{0}        @UsuarioAlt     varchar(50)={11}{0}        @DescPagtoEmDia decimal(9,2)={12}{0}        @DtHrAlt        datetime=SysDateTime(){0}{0}insert TB_DDB (DdbMatricula, DdbNumero, DdbHistorico, DdbDias, DdbParcela, DdbParcelas, DdbValor,{0}       DdbDescricao, DdbMesCompetencia, DdbAnoCompetencia, DdbUsuarioAlt, DdbDtHrAlt) values{0}      (@Matricula, @Numero, @Historico, @Dias, @Parcela, @Parcelas, @Valor,{0}       @Descricao, @MesCompetencia, @AnoCompetencia, @UsuarioAlt, @DtHrAlt){0}{0}update TB_FTM set FtmDescPagtoEmDia+=@DescPagtoEmDia, FtmVrDebito+=@Valor, FtmVrReceber+=@Valor where FtmNumero=@Numero{0}update TB_DBT set DbtVrDebito+=@Valor where DbtTipo=2 and DbtDocumento=@Numero{0}{0}if @Parcela>0 update TB_CDB set CdbParcela+=1 where CdbMatricula=@Matricula and CdbHistorico=@Historico"

        ' An on-time discount is recorded as the negated value: Valor 50.00 with DescPagtoEmDia
        ' True adds -50.00 to FtmDescPagtoEmDia, and False adds 0.
        wSql = String.Format(wSql, vbCrLf, Funções.FSqlNumeric(Me.Matricula, ",", True), Funções.FSqlNumeric(Me.Numero, ",", True), Funções.FSqlNumeric(Me.Historico, ",", True), Funções.FSqlNumeric(Me.Dias, ",", True), Funções.FSqlNumeric(Me.Parcela, ",", True), Funções.FSqlNumeric(Me.Parcelas, ",", True), Funções.FSqlNumeric(Me.Valor, ",", True),
                FSqlStr(Me.Descricao, True, ","), Funções.FSqlNumeric(Me.MesCompetencia, ",", True), Funções.FSqlNumeric(Me.AnoCompetencia, ",", True), FSqlStr(Me.UsuarioAlt, True, ","), Funções.FSqlNumeric(If(Me.DescPagtoEmDia, -Me.Valor, 0D), ",", False))

        Using wCmd As New SqlClient.SqlCommand(wSql, JalviRenSql.Connection)
            ' Any SQL error surfaces here as an exception to the caller.
            wCmd.ExecuteNonQuery()
        End Using
    End Sub

    Shared Function Excluir(ByVal wNumero As Integer, ByVal wHistorico As Integer, ByVal wValor As Decimal) As String
        Dim wSql As String

        Dim wMsgErro As String = ""

        ' The script acts only when three rows exist: the TB_DDB row matching number, histórico
        ' and value, an unpaid TB_FTM and an unpaid type 2 TB_DBT. The discount is taken back only
        ' for histórico 421; otherwise it is 0. Each total row is deleted when its debit equals
        ' the removed value and reduced otherwise: FtmVrDebito 150 minus 50 leaves 100, while 50
        ' minus 50 deletes it. Both deletions, of TB_DDB and of any TB_DFJ, are logged in TB_OCR.
        wSql = "begin try{0}    begin tran{0}        declare @Numero            int={1}{0}                @Historico         smallint={2}{0}                @Valor             decimal(9,2)={3}{0}                @Usuario           varchar(50)={4}{0}                @DdbValor          numeric(11,2),{0}                @DdbDescricao      varchar(100),{0}                @FtmVrDebito       numeric(11,2),{0}                @FtmDescPagtoEmDia numeric(11,2),{0}                @DbtVencimento     date,{0}                @DbtVrDebito       decimal(11,2),{0}                @ExisteDdb         char(1)='N',{0}                @ExisteFtm         char(1)='N',{0}                @ExisteDbt         char(1)='N',{0}                @ExisteDfj         char(1)='N',{0}                @DadosDfj          varchar(max){0}{0}        select  @ExisteDdb='S', @DdbValor=DdbValor, @DdbDescricao=DdbDescricao from TB_DDB where DdbNumero=@Numero and DdbHistorico=@Historico and DdbValor=@Valor{0}        select  @ExisteFtm='S', @FtmVrDebito=isnull(FtmVrDebito,0) from TB_FTM where FtmNumero=@Numero and IsNull(FtmVrPagamento,0)=0{0}        set     @FtmDescPagtoEmDia=IsNull((select FtmDescPagtoEmDia from TB_FTM where FtmNumero=@Numero and @Historico=421),0){0}{0}        select  @ExisteDbt='S', @DbtVencimento=DbtVencimento, @DbtVrDebito=IsNull(DbtVrDebito,0) from TB_DBT{0}                where DbtTipo=2 and DbtDocumento=@Numero and IsNull(DbtVrPagamento,0)=0{0}{0}        select  top 1 @ExisteDfj='S', @DadosDfj=isnull(DfjUrl,'')+'|'+isnull(DfjUrlQrCode,'')+'|'+isnull(DfjTxIdQrCode,'') from TB_DFJ{0}                where DfjCadastro=1 and DfjTipo=2 and DfjDocumento=@Numero{0}{0}        if @ExisteDdb='S' and @ExisteFtm='S' and @ExisteDbt='S'{0}            begin{0}                delete from TB_DDB where DdbNumero=@Numero and DdbHistorico=@Historico{0}                insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values{0}                              ('TB_DDB', ltrim(str(@Numero))+','+ltrim(str(@Historico)), SysDateTime(), @Usuario,{0}                               'Exclusão '+convert(varchar(10),@DbtVencimento,103)+' '+ltrim(str(@DdbValor,11,2))+' '+@DdbDescricao){0}                if @FtmVrDebito=@DdbValor{0}                    delete from TB_FTM where FtmNumero=@Numero{0}                else{0}                    update TB_FTM set FtmDescPagtoEmDia-=@FtmDescPagtoEmDia, FtmVrDebito-=@DdbValor, FtmVrReceber-=@Valor where FtmNumero=@Numero{0}                if @DbtVrDebito=@DdbValor{0}                    delete from TB_DBT where DbtTipo=2 and DbtDocumento=@Numero{0}                else{0}                    update TB_DBT set DbtVrDebito-=@DdbValor where DbtTipo=2 and DbtDocumento=@Numero{0}                if @ExisteDfj='S'{0}                   begin{0}                     delete from TB_DFJ where DfjCadastro=1 and DfjTipo=2 and DfjDocumento=@Numero{0}                     insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values{0}                                   ('TB_DFJ', '1|2|'+ltrim(str(@Numero))+ ' excluído', SysDateTime(), @Usuario, @DadosDfj){0}                   end{0}                select 'ok'[status]{0}            end{0}        else{0}            select 'Não foi possível excluir o lançamento (1)'[status]{0}{0}        commit tran{0}end try{0}begin catch{0}    rollback tran{0}    select 'Não foi possível excluir o lançamento (2)'[status]{0}end catch{0}"

        ' The logged user for TB_OCR comes from wpLogin.
        wSql = String.Format(wSql, vbCrLf, Funções.FSqlNumeric(wNumero, ",", True), Funções.FSqlNumeric(wHistorico, ",", True), Funções.FSqlNumeric(wValor, ",", True), FSqlStr(wpLogin, True, ","))
        ' Every path in the script ends by selecting one status: 'ok', message (1) when a required
        ' row is missing, or message (2) after a rollback.
        wMsgErro = FSqlExecuteScalar(wSql)

        Return wMsgErro
    End Function
End Class
