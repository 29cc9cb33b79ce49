' Maps rows of TB_RFJ to an object and builds T-SQL batches that insert or update them. The keyed
' constructors build a select and hand it, together with Me, to FRfjRead, which fills every
' property from the first row returned and sets StatusLeitura to 1; when no row comes back only
' the key properties set by the constructor hold values. FInsertUpdate produces a shared batch
' prefix that opens a try block and a transaction and declares one variable per column. FInsert
' and FUpdate splice that prefix into their own templates, close the transaction, and return a
' one-column status where an empty string means success. FUpdate needs both the edited object and
' the object as first read, because the earlier AlteradoEm is the concurrency check and the field
' differences become the TB_OCR log text.
Imports System.Data.SqlClient

Public Class RFJ
    ''' <summary>
    ''' Members take 0 to 3 in declaration order, which are the same positions as the entries of
    ''' aSituacao, so a stored Situacao byte can index that array directly.
    ''' </summary>
    Public Enum ESituacao As Byte
        Selecione = 0       '__ Padrão
        Ativo
        Suspenso
        Inativo
    End Enum
    ''' <summary>
    ''' Indexed by ESituacao, for example Suspenso (2) gives "2-Suspenso"; index 0 is the unselected
    ''' entry.
    ''' </summary>
    Public Shared aSituacao As String() = {"Selecione", "1-Ativo", "2-Suspenso", "3-Inativo"}

    ''' <summary>
    ''' aRfjCampos and aDvwCampos are parallel arrays of 13 entries, where the same index pairs a
    ''' column with its display heading; DvwColunas holds the same pairs in the form
    ''' Column[heading].
    ''' </summary>
    Public aRfjCampos As String() = {"RfjRelacionamento", "RfjCadastro", "RfjTipo", "RfjCodigo", "RfjInicio", "RfjTermino", "RfjSituacao", "RfjTelefone", "RfjEmail", "RfjContato", "RfjObs", "RfjAlteradoPor", "RfjAlteradoEm"}
    Public aDvwCampos As String() = {"relacionamento", "cadastro", "tipo", "código", "início", "término", "situação", "telefone", "e-mail", "contato", "obs", "alterado por", "alterado em"}

    ''' <summary>
    ''' The {0} after RfjSituacao is left unformatted here, so it becomes a placeholder of SelectRfj
    ''' and receives the same value as SelectRfj's own {0}.
    ''' </summary>
    Public DvwColunas As String = "RfjRelacionamento[relacionamento], RfjCadastro[cadastro], RfjTipo[tipo], RfjCodigo[código], RfjInicio[início], RfjTermino[término], RfjSituacao[situação],{0}" &
                                  "       RfjTelefone[telefone], RfjEmail[e-mail], RfjContato[contato], RfjObs[obs], RfjAlteradoPor[alterado por], RfjAlteradoEm[alterado em]"

    ''' <summary>
    ''' Once formatted, {1} lands between select and the first column, while {2} through {5} follow
    ''' the table name, each preceded by {0}.
    ''' </summary>
    Public SelectRfj As String = "select {1}" & DvwColunas & " from TB_Rfj{0}{2}{0}{3}{0}{4}{0}{5}"
    Public TopRfj As String = ""
    Public JoinRfj As String = ""
    Public WhereRfj As String = ""
    Public GroupByRfj As String = ""
    Public OrderByRfj As String = ""

#Region " Atributes "
    Public Property Relacionamento As Integer
    Public Property Cadastro As Integer

    Public Property Tipo As Byte
    Public Property Codigo As String
    Public Property Inicio As Date
    Public Property Termino As Date
    Public Property Situacao As Byte
    Public Property Telefone As String
    Public Property Email As String
    Public Property Contato As String
    Public Property Obs As String
    Public Property AlteradoPor As String
    Public Property AlteradoEm As Date
    ''' <summary>
    ''' Stays 0 until FRfjRead finds a row and then becomes 1, so callers can tell a successful load
    ''' from a missing record.
    ''' </summary>
    Public Property StatusLeitura As Byte
#End Region

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Relacionamento is assigned before the read, so it still holds the requested key when no row
    ''' matches.
    ''' </summary>
    Public Sub New(ByVal wRelacionamento As Integer)
        Dim wRfjSelect As String = String.Format("select * from TB_RFJ where RfJRelacionamento={0}", wRelacionamento)

        Relacionamento = wRelacionamento
        FRfjRead(wRfjSelect, Me)
    End Sub

    ''' <summary>
    ''' top 1 keeps at most one row if several share the pair; Tipo and Codigo stay set even when
    ''' nothing is found.
    ''' </summary>
    Public Sub New(ByVal wTipo As Byte, ByVal wCodigo As String)
        Dim wRfjSelect As String = String.Format("select top 1 * from TB_RFJ where RfjTipo={0} and RfjCodigo={1}", FSqlNumeric(wTipo, "", True), FSqlStr(wCodigo, True, ""))

        Tipo = wTipo
        Codigo = wCodigo
        FRfjRead(wRfjSelect, Me)
    End Sub

    ''' <summary>
    ''' Runs on the shared Publico.JalviRenSql.Connection, which SqlCommand.ExecuteReader requires
    ''' to be open. Only the first row is consumed, and no property is touched when the reader is
    ''' empty.
    ''' </summary>
    Private Sub FRfjRead(ByRef wRfjSelect As String, ByRef cRFJ As RFJ)
        Using cSqlCmd As New SqlCommand(wRfjSelect, Publico.JalviRenSql.Connection)
            Using cSqlDtr As SqlDataReader = cSqlCmd.ExecuteReader
                If cSqlDtr.Read Then
                    cRFJ.Relacionamento = FInteiro(cSqlDtr("RfjRelacionamento"))
                    cRFJ.Cadastro = FInteiro(cSqlDtr("RfjCadastro"))
                    ' Tipo and Situacao are Byte, so the integer read from the column must fit 0
                    ' to 255 when it is converted on assignment.
                    cRFJ.Tipo = FInteiro(cSqlDtr("RfjTipo"))
                    cRFJ.Codigo = FTexto(cSqlDtr("RfjCodigo"), 0)
                    cRFJ.Inicio = FData(cSqlDtr("RfjInicio"), True)
                    cRFJ.Termino = FData(cSqlDtr("RfjTermino"), True)
                    cRFJ.Situacao = FInteiro(cSqlDtr("RfjSituacao"))
                    cRFJ.Telefone = FTexto(cSqlDtr("RfjTelefone"), 0)
                    cRFJ.Email = FTexto(cSqlDtr("RfjEmail"), 0)
                    cRFJ.Contato = FTexto(cSqlDtr("RfjContato"), 0)
                    cRFJ.Obs = FTexto(cSqlDtr("RfjObs"), 0)
                    cRFJ.AlteradoPor = FTexto(cSqlDtr("RfjAlteradoPor"), 0)
                    cRFJ.AlteradoEm = FDataHora(cSqlDtr("RfjAlteradoEm"), True)
                    cRFJ.StatusLeitura = 1
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The where clause filters on TB_PFJ columns, so relationships with no matching TB_PFJ row
    ''' fail the equality on nulls and are dropped despite the left join. The result is an empty
    ''' list when nothing matches, and its order is whatever the server returns.
    ''' </summary>
    Public Shared Function ListaDeRelacionamentos(ByVal wTipo As Byte, ByVal wPessoa As Byte, ByVal wCpfCnpj As Long) As List(Of Integer)
        Dim wSql As String = String.Format("select RfjRelacionamento from TB_RFJ left join TB_PFJ on PfjCadastro=RfjCadastro where RfjTipo={0} and PfjPessoa={1} and PfjCpfCnpj={2}", wTipo, wPessoa, wCpfCnpj)
        Dim wLista As New List(Of Integer)

        Using cSqlCmd As New SqlCommand(wSql, Publico.JalviRenSql.Connection)
            Using cSqlDtr As SqlDataReader = cSqlCmd.ExecuteReader
                Do While cSqlDtr.Read
                    wLista.Add(FInteiro(cSqlDtr("RfjRelacionamento")))
                Loop
            End Using
        End Using
        Return wLista
    End Function


    ''' <summary>
    ''' Uses the same filter as ListaDeRelacionamentos but collects RfjCodigo, read through FTexto,
    ''' instead of the key.
    ''' </summary>
    Public Shared Function ListaDeCodigos(ByVal wTipo As Byte, ByVal wPessoa As Byte, ByVal wCpfCnpj As Long) As List(Of String)
        Dim wSql As String = String.Format("select RfjCodigo from TB_RFJ left join TB_PFJ on PfjCadastro=RfjCadastro where RfjTipo={0} and PfjPessoa={1} and PfjCpfCnpj={2}", wTipo, wPessoa, wCpfCnpj)
        Dim wLista As New List(Of String)

        Using cSqlCmd As New SqlCommand(wSql, Publico.JalviRenSql.Connection)
            Using cSqlDtr As SqlDataReader = cSqlCmd.ExecuteReader
                Do While cSqlDtr.Read
                    wLista.Add(FTexto(cSqlDtr("RfjCodigo"), 0))
                Loop
            End Using
        End Using
        Return wLista
    End Function


    Public Shared Function FInsertUpdate(ByRef cRFJ As RFJ) As String
        Dim wInsertUpdate As String = "begin try{0}" & _
                                      "    begin tran{0}" & _
                                      "        declare @Relacionamento int            = {1}{0}" & _
                                      "                @Cadastro       int            = {2}{0}" & _
                                      "                @Tipo           tinyint        = {3}{0}" & _
                                      "                @Codigo         varchar(32)    = {4}{0}" & _
                                      "                @Inicio         date           = {5}{0}" & _
                                      "                @Termino        date           = {6}{0}" & _
                                      "                @Situacao       tinyint        = {7}{0}" & _
                                      "                @Telefone       varchar(100)   = {8}{0}" & _
                                      "                @Email          varchar(100)   = {9}{0}" & _
                                      "                @Contato        varchar(100)   = {10}{0}" & _
                                      "                @Obs            varchar(max)   = {11}{0}" & _
                                      "                @AlteradoPor    varchar(50)    = {12}{0}" & _
                                      "                @AlteradoEm     datetime       = SysDateTime(){0}{0}"

        Return String.Format(wInsertUpdate,
                             vbCrLf,
                             FSqlNumeric(cRFJ.Relacionamento, ",", True),
                             FSqlNumeric(cRFJ.Cadastro, ",", True),
                             FSqlNumeric(cRFJ.Tipo, ",", True),
                             FSqlStr(cRFJ.Codigo, True, ","),
                             FSqlData(cRFJ.Inicio, ","),
                             FSqlData(cRFJ.Termino, ","),
                             FSqlNumeric(cRFJ.Situacao, ",", True),
                             FSqlStr(cRFJ.Telefone, True, ","),
                             FSqlStr(cRFJ.Email, True, ","),
                             FSqlStr(cRFJ.Contato, True, ","),
                             FSqlStr(cRFJ.Obs, True, ","),
                             FSqlStr(cRFJ.AlteradoPor, True, ","))
    End Function


    Public Shared Function FInsert(ByRef cRFJ As RFJ) As String
        Dim wInsert As String
        Dim wSql As String

        ' {0} is the line break and {1} is the prefix from FInsertUpdate. The duplicate check and
        ' the insert run inside the same transaction, and a duplicate Tipo plus Codigo rolls back
        ' and returns a non-empty status.
        wInsert = "{1}        if exists (select 1 from TB_RFJ where RfjTipo=@Tipo and RfjCodigo=@Codigo){0}" &
                  "            begin rollback tran select 'Código já cadastrado'[status] end{0}" &
                  "        else{0}" &
                  "            begin{0}" &
                  "                insert TB_RFJ (RfjCadastro, RfjTipo, RfjCodigo, RfjInicio, RfjTermino, RfjSituacao, RfjTelefone, RfjEmail, RfjContato, RfjObs, RfjAlteradoPor, RfjAlteradoEm){0}" &
                  "                       values (@Cadastro, @Tipo, @Codigo, @Inicio, @Termino, @Situacao, @Telefone, @Email, @Contato, @Obs, @AlteradoPor, @AlteradoEm){0}" &
                  "                commit tran{0}" &
                  "                select ''[status]{0}" &
                  "            end{0}" &
                  "end try{0}" &
                  "begin catch{0}" &
                  "    rollback tran{0}" &
                  "    select 'Não foi possível incluir as informações'[status]{0}" &
                  "end catch{0}"

        wSql = String.Format(wInsert,
                             vbCrLf,
                             FInsertUpdate(cRFJ))
        ' The scalar is the status column of whichever branch ran: empty after commit, or a
        ' message after a duplicate or a caught error.
        FInsert = FTexto(FSqlExecuteScalar(wSql), 0)
    End Function


    ''' <summary>
    ''' Nine fields are compared; Relacionamento, Cadastro and AlteradoPor are not. VB string
    ''' equality treats Nothing and "" as equal, so a text field changing between those two values
    ''' produces no entry. For example, Telefone "1111" edited to "2222" appends one line quoting
    ''' both values.
    ''' </summary>
    Public Shared Function FUpdate(ByRef RfjAtual As RFJ, ByRef RfjAnterior As RFJ) As String
        Dim wUpdate As String
        Dim wOcorrencia As String = ""
        Dim wSql As String

        wOcorrencia &= If(RfjAnterior.Tipo = RfjAtual.Tipo, "", String.Format("Tipo alterado de ""{1}"" para ""{2}""{0}", "{0}", RfjAnterior.Tipo, RfjAtual.Tipo))
        wOcorrencia &= If(RfjAnterior.Codigo = RfjAtual.Codigo, "", String.Format("Código alterado de ""{1}"" para ""{2}""{0}", "{0}", RfjAnterior.Codigo, RfjAtual.Codigo))
        wOcorrencia &= If(RfjAnterior.Inicio = RfjAtual.Inicio, "", String.Format("Início alterado de ""{1}"" para ""{2}""{0}", "{0}", RfjAnterior.Inicio, RfjAtual.Inicio))
        wOcorrencia &= If(RfjAnterior.Termino = RfjAtual.Termino, "", String.Format("Término alterado de ""{1}"" para ""{2}""{0}", "{0}", RfjAnterior.Termino, RfjAtual.Termino))
        wOcorrencia &= If(RfjAnterior.Situacao = RfjAtual.Situacao, "", String.Format("Situação alterado de ""{1}"" para ""{2}""{0}", "{0}", RfjAnterior.Situacao, RfjAtual.Situacao))
        wOcorrencia &= If(RfjAnterior.Telefone = RfjAtual.Telefone, "", String.Format("Telefone alterado de ""{1}"" para ""{2}""{0}", "{0}", RfjAnterior.Telefone, RfjAtual.Telefone))
        wOcorrencia &= If(RfjAnterior.Email = RfjAtual.Email, "", String.Format("E-mail alterado de ""{1}"" para ""{2}""{0}", "{0}", RfjAnterior.Email, RfjAtual.Email))
        wOcorrencia &= If(RfjAnterior.Contato = RfjAtual.Contato, "", String.Format("Contato alterado de ""{1}"" para ""{2}""{0}", "{0}", RfjAnterior.Contato, RfjAtual.Contato))
        wOcorrencia &= If(RfjAnterior.Obs = RfjAtual.Obs, "", String.Format("Obs alterado de ""{1}"" para ""{2}""{0}", "{0}", RfjAnterior.Obs, RfjAtual.Obs))

        ' When nothing differs the database is not touched, and the same empty string that signals
        ' success is returned.
        If wOcorrencia = "" Then
            Return ""
        Else
            ' {2} is the previous AlteradoEm, {3} is the key rendered as text for OcrChave, and
            ' {4} is the change log. The update runs only if the row still carries that earlier
            ' RfjAlteradoEm; otherwise a status message is returned and the transaction commits
            ' with no change.
            wUpdate = "{1}declare @AlteradoEmAnterior datetime     = {2}{0}" &
                      "        @OcrTabela          varchar(64)  = 'TB_RFJ',{0}" &
                      "        @OcrChave           varchar(256) = {3}{0}" &
                      "        @OcrOcorrencia      varchar(max) = {4}{0}{0}" &
                      "        if exists (select 1 from TB_RFJ where RfjRelacionamento=@Relacionamento and RfjAlteradoEm=@AlteradoEmAnterior){0}" &
                      "            begin{0}" &
                      "                update TB_RFJ set RfjTipo=@Tipo, RfjCodigo=@Codigo, RfjInicio=@Inicio, RfjTermino=@Termino, RfjSituacao=@Situacao, RfjTelefone=@Telefone, RfjEmail=@Email," &
                                                  "{0}                                  RfjContato=@Contato, RfjObs=@Obs, RfjAlteradoPor=@AlteradoPor, RfjAlteradoEm=@AlteradoEm where RfjRelacionamento=@Relacionamento{0}{0}" &
                      "                insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values (@OcrTabela, @OcrChave, @AlteradoEm, @AlteradoPor, @OcrOcorrencia){0}{0}" &
                      "                select ''[status]{0}" &
                      "            end{0}" &
                      "        else{0}" &
                      "            select 'Este relacionamento foi alterado por outro usuário'[status]{0}" &
                      "        commit tran{0}" &
                      "end try{0}" &
                      "begin catch{0}" &
                      "    rollback tran{0}" &
                      "    select 'Não foi possível alterar as informações'[status]{0}" &
                      "end catch{0}"

            wSql = String.Format(wUpdate,
                                 vbCrLf,
                                 FInsertUpdate(RfjAtual),
                                 FSqlDataHora(RfjAnterior.AlteradoEm, ",", True),
                                 FSqlStr(RfjAtual.Relacionamento, True, ","),
                                 FSqlStr(wOcorrencia, True, ""))

            ' The status comes back as text: empty after a successful update, otherwise the
            ' concurrency message or the caught-error message.
            FUpdate = FTexto(FSqlExecuteScalar(wSql, Publico.JalviRenSql.Connection), 0)
        End If
    End Function

End Class
