' Maps one row of the SQL Server table TB_GTR to an object of public properties and writes it
' back. The parameterized constructor runs a select on the shared connection held by
' Publico.JalviRenSql, copies the first matching row through the Funções converters, and sets
' StatusLeitura to 1 only when a row was found. The shared InsertUpdate goes the other way: it
' formats every property into one T-SQL batch that picks a new id when needed, updates or inserts
' in one transaction, and writes the saved id back to the caller's object. The parameterless
' constructor leaves every property at its default, so a new slip can be filled and then saved.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.ComponentModel.Com2Interop

Public Class GTR
    ''' <summary>
    ''' Key of the row; when it is zero, InsertUpdate assigns the next free id and writes it back
    ''' here.
    ''' </summary>
    Public Property GuiaId() As Integer
    ''' <summary>
    ''' Second lookup key: the constructor filters on this column instead of GuiaId whenever a
    ''' nonzero value is passed.
    ''' </summary>
    Public Property Lancamento() As Integer
    Public Property CadastroTomador() As Integer
    Public Property ContaId() As Integer
    ''' <summary>
    ''' FormaPagamento, Pessoa and Situacao are Int16 here but tinyint in the save batch, so only 0
    ''' to 255 can be stored; a larger value makes the batch fail and return the fixed message.
    ''' </summary>
    Public Property FormaPagamento() As Int16
    ''' <summary>
    ''' Each text property goes into a varchar variable of fixed size in the save batch (15 here,
    ''' 100 for Nome), and SQL Server cuts longer text to that size without error.
    ''' </summary>
    Public Property TipoDeGuia() As String
    Public Property CodigoReceita() As Int16
    Public Property Historico() As Int16
    Public Property Nome() As String
    Public Property Pessoa() As Int16
    Public Property CpfCnpj() As Int64
    Public Property Endereco() As String
    Public Property Numero() As Int32
    Public Property Complemento() As String
    Public Property Bairro() As String
    Public Property Cidade() As String
    Public Property Estado() As String
    Public Property Cep() As String
    Public Property Telefone() As String
    ''' <summary>
    ''' The save batch declares Apuracao, Competencia and Vencimento as SQL date, so any time part
    ''' is not kept.
    ''' </summary>
    Public Property Apuracao() As Date
    Public Property Competencia() As Date
    Public Property Vencimento() As Date
    Public Property NumeroReferencia() As String

    ''' <summary>
    ''' Saved as numeric(5,2), so at most 999.99, and extra decimals are rounded by SQL Server; the
    ''' Vr amounts below use numeric(12,2).
    ''' </summary>
    Public Property PercentualSimples() As Decimal
    Public Property VrReceita() As Decimal
    Public Property VrResiduo() As Decimal
    Public Property VrPrincipal() As Decimal
    Public Property VrEncargos() As Decimal
    Public Property VrOutros() As Decimal
    Public Property VrMulta() As Decimal
    Public Property VrJuros() As Decimal
    Public Property VrTotal() As Decimal
    ''' <summary>
    ''' Plain number; the EGtrSituacao enum names the values 1 to 3, but nothing in this class
    ''' converts between the two.
    ''' </summary>
    Public Property Situacao() As Int16
    Public Property AlteradoPor() As String
    ''' <summary>
    ''' Not sent when saving, because the batch stamps GtrAlteradoEm with SysDateTime() on the
    ''' server; after InsertUpdate this property keeps its old value.
    ''' </summary>
    Public Property AlteradoEm() As DateTime

    Public Enum EGtrSituacao
        Ativo = 1
        Suspenso = 2
        Inativo = 3
    End Enum

    ''' <summary>
    ''' Stays 0 when no row matches, because a missing row raises no error; callers test it to tell
    ''' a loaded slip from an empty object.
    ''' </summary>
    Public Property StatusLeitura As Int16 = 0

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Loads a slip by GuiaId, or by Lancamento when that argument is given and nonzero.
    ''' </summary>
    Public Sub New(wGuiaId As Integer, Optional wLancamento As Integer = Nothing)
        Dim SqlWhere As String
        ' Nothing for an Integer is 0, so passing 0 counts as no Lancamento. Example: New(5)
        ' filters on GtrGuiaid=5, while New(5, 12) filters on GtrLancamento=12 and ignores the 5.
        SqlWhere = If(wLancamento = Nothing, $"GtrGuiaid={wGuiaId}", $"GtrLancamento={wLancamento}")

        Dim Sql As String = $"select * from TB_GTR where {SqlWhere}"

        ' The shared connection must already be open, since ExecuteReader does not open it; the
        ' Using blocks dispose only the command and the reader and leave the connection open.
        Using command As New SqlCommand(Sql, Publico.JalviRenSql.Connection)
            Using rd = command.ExecuteReader()
                ' Only the first row is read, so if several rows share a Lancamento the rest are
                ' ignored; with no row every property keeps its default.
                If rd.Read() Then
                    ' Columns are read by name, so a renamed column in TB_GTR makes the reader
                    ' indexer throw during the load.
                    Me.GuiaId = Funções.FInteiro(rd("GtrGuiaId"))
                    Me.Lancamento = Funções.FInteiro(rd("GtrLancamento"))
                    Me.CadastroTomador = Funções.FInteiro(rd("GtrCadastroTomador"))
                    Me.ContaId = Funções.FInteiro(rd("GtrContaId"))
                    Me.FormaPagamento = Funções.FInteiro(rd("GtrFormaPagamento"))
                    Me.TipoDeGuia = Funções.FTexto(rd("GtrTipoDeGuia"), 0)
                    Me.CodigoReceita = Funções.FInteiro(rd("GtrCodigoReceita"))
                    Me.Historico = Funções.FInteiro(rd("GtrHistorico"))
                    Me.Nome = Funções.FTexto(rd("GtrNome"), 0)
                    Me.Pessoa = Funções.FInteiro(rd("GtrPessoa"))
                    Me.CpfCnpj = Funções.FInteiro(rd("GtrCpfCnpj"))
                    Me.Endereco = Funções.FTexto(rd("GtrEndereco"), 0)
                    Me.Numero = Funções.FInteiro(rd("GtrNumero"))
                    Me.Complemento = Funções.FTexto(rd("GtrComplemento"), 0)
                    Me.Bairro = Funções.FTexto(rd("GtrBairro"), 0)
                    Me.Cidade = Funções.FTexto(rd("GtrCidade"), 0)
                    Me.Estado = Funções.FTexto(rd("GtrEstado"), 0)
                    Me.Cep = Funções.FTexto(rd("GtrCep"), 0)
                    Me.Telefone = Funções.FTexto(rd("GtrTelefone"), 0)
                    Me.Apuracao = Funções.FData(rd("GtrApuracao"), True)
                    Me.Competencia = Funções.FData(rd("GtrCompetencia"), True)
                    Me.Vencimento = Funções.FData(rd("GtrVencimento"), True)
                    Me.NumeroReferencia = Funções.FTexto(rd("GtrNumeroReferencia"), 0)

                    ' Amounts are read through Fdecimal into Decimal properties, matching the
                    ' numeric columns used when saving.
                    Me.PercentualSimples = Funções.Fdecimal(rd("GtrPercentualSimples"))
                    Me.VrReceita = Funções.Fdecimal(rd("GtrVrReceita"))
                    Me.VrResiduo = Funções.Fdecimal(rd("GtrVrResiduo"))
                    Me.VrPrincipal = Funções.Fdecimal(rd("GtrVrPrincipal"))
                    Me.VrEncargos = Funções.Fdecimal(rd("GtrVrEncargos"))
                    Me.VrOutros = Funções.Fdecimal(rd("GtrVrOutros"))
                    Me.VrMulta = Funções.Fdecimal(rd("GtrVrMulta"))
                    Me.VrJuros = Funções.Fdecimal(rd("GtrVrJuros"))
                    Me.VrTotal = Funções.Fdecimal(rd("GtrVrTotal"))

                    Me.Situacao = Funções.FInteiro(rd("GtrSituacao"))
                    Me.AlteradoPor = Funções.FTexto(rd("GtrAlteradoPor"), 0)
                    ' Unlike the three dates above, this timestamp is read with FDataHora.
                    Me.AlteradoEm = Funções.FDataHora(rd("GtrAlteradoEm"), True)
                    ' Set last, after every field has converted without an exception, so 1 means
                    ' the whole row was copied.
                    Me.StatusLeitura = 1
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns an empty string on success, or a fixed message when the batch fails; the database
    ''' error text is not passed back. On success the id saved in SQL is written back to cGTR.GuiaId,
    ''' so an id generated for a new slip reaches the caller's object.
    ''' </summary>
    Public Shared Function InsertUpdate(ByRef cGTR As GTR) As String
        ' The batch opens its transaction inside begin try. An error at any later step, such as a
        ' number that does not fit its declared SQL type, jumps to begin catch. The catch block
        ' rolls back and selects the fixed message, so no part of the row is saved.
        Dim Sql As String

        ' When @GuiaId is null or 0, it becomes the highest GtrGuiaId plus 1 (a highest of 41
        ' gives 42). It becomes 1 when the table is empty, because the select then assigns nothing
        ' and the second test fires. The exists test then updates a known id and inserts
        ' otherwise, so a caller-supplied id that is not yet in the table is inserted under that
        ' id.
        Const SqlUpdateInsert As String =
                    "begin try{0}  begin tran{0}" &
                    "    declare @GuiaId            int={1}{0}" &
                    "            @Lancamento        int={2}{0}" &
                    "            @CadastroTomador   int={3}{0}" &
                    "            @ContaId           int={4}{0}" &
                    "            @FormaPagamento    tinyint={5}{0}" &
                    "            @TipoDeGuia        varchar(15)={6}{0}" &
                    "            @CodigoReceita     smallint={7}{0}" &
                    "            @Historico         smallint={8}{0}" &
                    "            @Nome              varchar(100)={9}{0}" &
                    "            @Pessoa            tinyint={10}{0}" &
                    "            @CpfCnpj           bigint={11}{0}" &
                    "            @Endereco          varchar(100)={12}{0}" &
                    "            @Numero            int={13}{0}" &
                    "            @Complemento       varchar(50)={14}{0}" &
                    "            @Bairro            varchar(50)={15}{0}" &
                    "            @Cidade            varchar(50)={16}{0}" &
                    "            @Estado            char(2)={17}{0}" &
                    "            @Cep               varchar(15)={18}{0}" &
                    "            @Telefone          varchar(100)={19}{0}" &
                    "            @Apuracao          date={20}{0}" &
                    "            @Competencia       date={21}{0}" &
                    "            @Vencimento        date={22}{0}" &
                    "            @NumeroReferencia  varchar(30)={23}{0}" &
                    "            @PercentualSimples numeric(5,2)={24}{0}" &
                    "            @VrReceita         numeric(12,2)={25}{0}" &
                    "            @VrResiduo         numeric(12,2)={26}{0}" &
                    "            @VrPrincipal       numeric(12,2)={27}{0}" &
                    "            @VrEncargos        numeric(12,2)={28}{0}" &
                    "            @VrOutros          numeric(12,2)={29}{0}" &
                    "            @VrMulta           numeric(12,2)={30}{0}" &
                    "            @VrJuros           numeric(12,2)={31}{0}" &
                    "            @VrTotal           numeric(12,2)={32}{0}" &
                    "            @Situacao          tinyint={33}{0}" &
                    "            @AlteradoPor       varchar(50)={34}{0}" &
                    "            @AlteradoEm        datetime=SysDateTime(){0}" &
                    "{0}" &
                    "    if isnull(@GuiaId, 0)=0 select top 1 @GuiaId=GtrGuiaId+1 from TB_GTR order by GtrGuiaId desc{0}" &
                    "    if isnull(@GuiaId, 0)=0 set @GuiaId=1{0}" &
                    "{0}" &
                    "    if exists (select 'S' from TB_GTR where GtrGuiaId=@GuiaID){0}" &
                    "       update TB_GTR  set GtrGuiaId=@GuiaId, GtrLancamento=@Lancamento, GtrCadastroTomador=@CadastroTomador, GtrContaId=@ContaId, GtrFormaPagamento=@FormaPagamento, GtrTipoDeGuia=@TipoDeGuia,{0}" &
                    "                      GtrCodigoReceita=@CodigoReceita, GtrHistorico=@Historico, GtrNome=@Nome, GtrPessoa=@Pessoa, GtrCpfCnpj=@CpfCnpj, GtrEndereco=@Endereco, GtrNumero=@Numero,{0}" &
                    "                      GtrComplemento=@Complemento, GtrBairro=@Bairro, GtrCidade=@Cidade, GtrEstado=@Estado, GtrCep=@Cep, GtrTelefone=@Telefone, GtrApuracao=@Apuracao, GtrCompetencia=@Competencia,{0}" &
                    "                      GtrVencimento=@Vencimento, GtrNumeroReferencia=@NumeroReferencia, GtrPercentualSimples=@PercentualSimples, GtrVrReceita=@VrReceita, GtrVrResiduo=@VrResiduo,{0}" &
                    "                      GtrVrPrincipal=@VrPrincipal, GtrVrEncargos=@VrEncargos, GtrVrOutros=@VrOutros, GtrVrMulta=@VrMulta, GtrVrJuros=@VrJuros, GtrVrTotal=@VrTotal, GtrSituacao=@Situacao,{0}" &
                    "                      GtrAlteradoPor=@AlteradoPor, GtrAlteradoEm=@AlteradoEm where GtrGuiaId=@GuiaId{0}" &
                    "    else{0}" &
                    "       insert TB_GTR (GtrGuiaId, GtrLancamento, GtrCadastroTomador, GtrContaId, GtrFormaPagamento, GtrTipoDeGuia, GtrCodigoReceita, GtrHistorico, GtrNome, GtrPessoa, GtrCpfCnpj, GtrEndereco,{0}" &
                    "                      GtrNumero, GtrComplemento, GtrBairro, GtrCidade, GtrEstado, GtrCep, GtrTelefone, GtrApuracao, GtrCompetencia, GtrVencimento, GtrNumeroReferencia, GtrPercentualSimples,{0}" &
                    "                      GtrVrReceita, GtrVrResiduo, GtrVrPrincipal, GtrVrEncargos, GtrVrOutros, GtrVrMulta, GtrVrJuros, GtrVrTotal, GtrSituacao, GtrAlteradoPor, GtrAlteradoEm){0}" &
                    "              values (@GuiaId, @Lancamento, @CadastroTomador, @ContaId, @FormaPagamento, @TipoDeGuia, @CodigoReceita, @Historico, @Nome, @Pessoa, @CpfCnpj, @Endereco,{0}" &
                    "                      @Numero, @Complemento, @Bairro, @Cidade, @Estado, @Cep, @Telefone, @Apuracao, @Competencia, @Vencimento, @NumeroReferencia, @PercentualSimples,{0}" &
                    "                      @VrReceita, @VrResiduo, @VrPrincipal, @VrEncargos, @VrOutros, @VrMulta, @VrJuros, @VrTotal, @Situacao, @AlteradoPor, @AlteradoEm){0}" &
                    "{0}" &
                    "    commit tran{0}" &
                    "    select cast(@GuiaId as varchar(12)){0}" &
                    "end try{0}" &
                    "begin catch{0}" &
                    "  rollback tran{0}" &
                    "  select 'Não foi possível gravar as informações'{0}" &
                    "end catch"

        ' Argument order must follow the placeholder numbers. vbCrLf fills {0}, and each property
        ' fills the placeholder of its SQL variable. Adding a column therefore means adding a
        ' declare line, an update and insert entry, and an argument in the same position. The
        ' template has no comma after each value, so the "," passed to every helper supplies the
        ' separator between declarations.
        Sql = String.Format(SqlUpdateInsert,
                        vbCrLf,
                        Funções.FSqlNumeric(cGTR.GuiaId, ",", True),
                        Funções.FSqlNumeric(cGTR.Lancamento, ",", True),
                        Funções.FSqlNumeric(cGTR.CadastroTomador, ",", True),
                        Funções.FSqlNumeric(cGTR.ContaId, ",", True),
                        Funções.FSqlNumeric(cGTR.FormaPagamento, ",", True),
                        JalviRenFuncoes.FSqlStr(cGTR.TipoDeGuia, True, ","),
                        Funções.FSqlNumeric(cGTR.CodigoReceita, ",", True),
                        Funções.FSqlNumeric(cGTR.Historico, ",", True),
                        JalviRenFuncoes.FSqlStr(cGTR.Nome, True, ","),
                        Funções.FSqlNumeric(cGTR.Pessoa, ",", True),
                        Funções.FSqlNumeric(cGTR.CpfCnpj, ",", True),
                        JalviRenFuncoes.FSqlStr(cGTR.Endereco, True, ","),
                        Funções.FSqlNumeric(cGTR.Numero, ",", True),
                        JalviRenFuncoes.FSqlStr(cGTR.Complemento, True, ","),
                        JalviRenFuncoes.FSqlStr(cGTR.Bairro, True, ","),
                        JalviRenFuncoes.FSqlStr(cGTR.Cidade, True, ","),
                        JalviRenFuncoes.FSqlStr(cGTR.Estado, True, ","),
                        JalviRenFuncoes.FSqlStr(cGTR.Cep, True, ","),
                        JalviRenFuncoes.FSqlStr(cGTR.Telefone, True, ","),
                        Funções.FSqlData(cGTR.Apuracao, ","),
                        Funções.FSqlData(cGTR.Competencia, ","),
                        Funções.FSqlData(cGTR.Vencimento, ","),
                        JalviRenFuncoes.FSqlStr(cGTR.NumeroReferencia, True, ","),
                        Funções.FSqlNumeric(cGTR.PercentualSimples, ",", True),
                        Funções.FSqlNumeric(cGTR.VrReceita, ",", True),
                        Funções.FSqlNumeric(cGTR.VrResiduo, ",", True),
                        Funções.FSqlNumeric(cGTR.VrPrincipal, ",", True),
                        Funções.FSqlNumeric(cGTR.VrEncargos, ",", True),
                        Funções.FSqlNumeric(cGTR.VrOutros, ",", True),
                        Funções.FSqlNumeric(cGTR.VrMulta, ",", True),
                        Funções.FSqlNumeric(cGTR.VrJuros, ",", True),
                        Funções.FSqlNumeric(cGTR.VrTotal, ",", True),
                        Funções.FSqlNumeric(cGTR.Situacao, ",", True),
                        JalviRenFuncoes.FSqlStr(cGTR.AlteradoPor, True, ",")
        )

        ' The batch always ends by selecting one text value: the saved id after commit, or the
        ' message after rollback. The id goes back to cGTR and the result becomes ''; the message
        ' becomes the function result.
        Dim NovoId As Integer
        ' The single text value selected at the end of the batch is read here and converted with
        ' FTexto.
        InsertUpdate = Funções.FTexto(JalviRenFuncoes.FSqlExecuteScalar(Sql), 0)

        ' Example: saving a new slip into a table whose highest id is 41 returns "42", which
        ' parses, so cGTR.GuiaId becomes 42. Text that is not an Integer, such as the rollback
        ' message, stays as the result.
        If Integer.TryParse(InsertUpdate, NovoId) Then
            cGTR.GuiaId = NovoId
            InsertUpdate = ""
        End If
    End Function


End Class
