''' <summary>
''' One ride (QRU) of TB_CRF, keyed by Prestador, TipoQru and Qru. Deposito holds the RD, or -1
''' (electronic payment blocked), -2 (released) or 999999999 (pending).
''' </summary>
Public Class CRF
    ''' <summary>
    ''' Prestador, TipoQru and Qru together form the row key. The loading constructor selects by
    ''' them, InsertUpdate checks them to choose between update and insert and binds them apart from
    ''' the other columns, and LiberarDeposito both filters by them and builds its TB_OCR key from
    ''' them.
    ''' </summary>
    Public Property Prestador As Integer
    Public Property TipoQru As Integer
    Public Property Qru As Long
    Public Property Id As Long
    Public Property Empresa As Integer
    Public Property Emitente As Integer
    Public Property TipoBol As Integer
    Public Property Boleto As Long
    Public Property Data As Date
    Public Property Inicio As String = ""
    Public Property Termino As String = ""
    Public Property KmTotal As Integer
    Public Property Contrato As Integer
    Public Property Prefixo As Integer
    Public Property PrefixoQru As String = ""
    Public Property Unidade As Integer
    Public Property Voucher As Long
    Public Property Matricula As String = ""
    Public Property Cc As String = ""
    Public Property Usuario As String = ""
    Public Property Origem As String = ""
    Public Property Destino As String = ""
    Public Property Extra1 As String = ""
    Public Property Extra2 As String = ""
    Public Property RtDestino As Integer
    Public Property FormaPagto As Integer
    Public Property Situacao As Integer
    Public Property Perfil As Integer
    Public Property TpDepositante As Integer
    Public Property Depositante As Integer
    ''' <summary>
    ''' Besides an RD number, Deposito carries the markers listed on the class. DepositoLiberado
    ''' tests only -2, so a blocked (-1) or pending (999999999) ride reads False, just like one that
    ''' already has a real RD.
    ''' </summary>
    Public Property Deposito As Integer
    Public Property UsuarioDep As String = ""
    Public Property Fatura As Integer
    Public Property EmpresaFtr As Integer
    Public Property VrCorrida As Decimal
    Public Property VrQruOrigem As Decimal
    Public Property VrDepositado As Decimal
    Public Property VrDesconto As Decimal
    Public Property VrDescontoCli As Decimal
    Public Property VrDescontoMot As Decimal
    Public Property PcTaxa As Decimal
    Public Property VrTaxa As Decimal
    ''' <summary>1 when the ride was read, 0 otherwise.</summary>
    Public Property StatusLeitura As Integer

    ''' <summary>True when the ride's electronic payment was released (CrfDeposito -2).</summary>
    Public ReadOnly Property DepositoLiberado As Boolean
        Get
            ' A plain comparison on the in-memory value. After LiberarDeposito succeeds this reads
            ' True without a new read of the row, because that method sets Deposito itself.
            Return Deposito = -2
        End Get
    End Property

    ''' <summary>
    ''' Every property keeps its default: numbers 0, strings "" from their initialisers and Data at
    ''' Date's default. StatusLeitura 0 marks the object as not read from TB_CRF.
    ''' </summary>
    Public Sub New()
        StatusLeitura = 0
    End Sub

    ''' <summary>
    ''' Reads at most one row by the full key. When none matches, only StatusLeitura is set (to 0)
    ''' and every other property keeps its default, so callers must test StatusLeitura and not
    ''' Prestador or Qru.
    ''' </summary>
    Public Sub New(wPrestador As Integer, wTipoQru As Integer, wQru As Long)
        Using cmd As New SqlClient.SqlCommand("select * from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru", JalviRenSql.Connection)
            cmd.Parameters.AddWithValue("@Prestador", wPrestador)
            cmd.Parameters.AddWithValue("@TipoQru", wTipoQru)
            cmd.Parameters.AddWithValue("@Qru", wQru)
            ' The reader is disposed by its Using block before the constructor returns, which
            ' frees the shared JalviRenSql.Connection for the next command.
            Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                If dr.Read Then
                    Prestador = FInteiro(dr("CrfPrestador"))
                    TipoQru = FInteiro(dr("CrfTipoQru"))
                    Qru = FInteiro(dr("CrfQru"))
                    Id = FInteiro(dr("CrfId"))
                    Empresa = FInteiro(dr("CrfEmpresa"))
                    Emitente = FInteiro(dr("CrfEmitente"))
                    TipoBol = FInteiro(dr("CrfTipoBol"))
                    Boleto = FInteiro(dr("CrfBoleto"))
                    Data = FData(dr("CrfData"), True)
                    Inicio = FTexto(dr("CrfInicio"), 0)
                    Termino = FTexto(dr("CrfTermino"), 0)
                    KmTotal = FInteiro(dr("CrfKmTotal"))
                    Contrato = FInteiro(dr("CrfContrato"))
                    Prefixo = FInteiro(dr("CrfPrefixo"))
                    PrefixoQru = FTexto(dr("CrfPrefixoQru"), 0)
                    Unidade = FInteiro(dr("CrfUnidade"))
                    Voucher = FInteiro(dr("CrfVoucher"))
                    Matricula = FTexto(dr("CrfMatricula"), 0)
                    Cc = FTexto(dr("CrfCc"), 0)
                    Usuario = FTexto(dr("CrfUsuario"), 0)
                    Origem = FTexto(dr("CrfOrigem"), 0)
                    Destino = FTexto(dr("CrfDestino"), 0)
                    Extra1 = FTexto(dr("CrfExtra1"), 0)
                    Extra2 = FTexto(dr("CrfExtra2"), 0)
                    RtDestino = FInteiro(dr("CrfRtDestino"))
                    FormaPagto = FInteiro(dr("CrfFormaPagto"))
                    Situacao = FInteiro(dr("CrfSituacao"))
                    Perfil = FInteiro(dr("CrfPerfil"))
                    TpDepositante = FInteiro(dr("CrfTpDepositante"))
                    Depositante = FInteiro(dr("CrfDepositante"))
                    Deposito = FInteiro(dr("CrfDeposito"))
                    UsuarioDep = FTexto(dr("CrfUsuarioDep"), 0)
                    Fatura = FInteiro(dr("CrfFatura"))
                    EmpresaFtr = FInteiro(dr("CrfEmpresaFtr"))
                    VrCorrida = Fdecimal(dr("CrfVrCorrida"))
                    VrQruOrigem = Fdecimal(dr("CrfVrQruOrigem"))
                    VrDepositado = Fdecimal(dr("CrfVrDepositado"))
                    VrDesconto = Fdecimal(dr("CrfVrDesconto"))
                    VrDescontoCli = Fdecimal(dr("CrfVrDescontoCli"))
                    VrDescontoMot = Fdecimal(dr("CrfVrDescontoMot"))
                    PcTaxa = Fdecimal(dr("CrfPcTaxa"))
                    VrTaxa = Fdecimal(dr("CrfVrTaxa"))
                    StatusLeitura = 1
                Else
                    StatusLeitura = 0
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes the ride: updates the row with its key, or inserts it. Returns "" when saved, or the
    ''' reason it was not.
    ''' </summary>
    Public Shared Function InsertUpdate(cCRF As CRF) As String
        ' Flat name/value pairs: even indexes hold the column name without its Crf prefix, and odd
        ' ones hold its value, e.g. index 0 "Id" and index 1 cCRF.Id. The SQL text and the
        ' parameters are both built from this one array, so a new column needs only one more pair.
        ' The three key columns are left out because they are bound separately.
        Dim aCampos As Object() = {"Id", cCRF.Id, "Empresa", cCRF.Empresa, "Emitente", cCRF.Emitente, "TipoBol", cCRF.TipoBol, "Boleto", cCRF.Boleto,
                                   "Data", cCRF.Data, "Inicio", cCRF.Inicio, "Termino", cCRF.Termino, "KmTotal", cCRF.KmTotal, "Contrato", cCRF.Contrato,
                                   "Prefixo", cCRF.Prefixo, "PrefixoQru", cCRF.PrefixoQru, "Unidade", cCRF.Unidade, "Voucher", cCRF.Voucher,
                                   "Matricula", cCRF.Matricula, "Cc", cCRF.Cc, "Usuario", cCRF.Usuario, "Origem", cCRF.Origem, "Destino", cCRF.Destino,
                                   "Extra1", cCRF.Extra1, "Extra2", cCRF.Extra2, "RtDestino", cCRF.RtDestino, "FormaPagto", cCRF.FormaPagto,
                                   "Situacao", cCRF.Situacao, "Perfil", cCRF.Perfil, "TpDepositante", cCRF.TpDepositante, "Depositante", cCRF.Depositante,
                                   "Deposito", cCRF.Deposito, "UsuarioDep", cCRF.UsuarioDep, "Fatura", cCRF.Fatura, "EmpresaFtr", cCRF.EmpresaFtr,
                                   "VrCorrida", cCRF.VrCorrida, "VrQruOrigem", cCRF.VrQruOrigem, "VrDepositado", cCRF.VrDepositado, "VrDesconto", cCRF.VrDesconto,
                                   "VrDescontoCli", cCRF.VrDescontoCli, "VrDescontoMot", cCRF.VrDescontoMot, "PcTaxa", cCRF.PcTaxa, "VrTaxa", cCRF.VrTaxa}
        Dim aColunas As New List(Of String)
        ' Steps over the even indexes (0, 2, 4, …) to collect the names alone, giving Id, Empresa,
        ' Emitente, … in array order.
        For i As Integer = 0 To aCampos.Length - 1 Step 2 : aColunas.Add(CStr(aCampos(i))) : Next
        ' Placeholders: {0} is a line break, {1} the update's set list, {2} the insert column list
        ' and {3} its value list. The existence check, the write and the commit run in one
        ' transaction inside a try block. The batch therefore ends with a single [status] column,
        ' which is empty after a commit or holds the fixed message after a rollback.
        Dim wSql As String = "begin try{0}" &
                             "    begin tran{0}" &
                             "        if exists (select 1 from TB_CRF where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru){0}" &
                             "            update TB_CRF set {1} where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru{0}" &
                             "        else{0}" &
                             "            insert TB_CRF (CrfPrestador, CrfTipoQru, CrfQru, {2}) values (@Prestador, @TipoQru, @Qru, {3}){0}" &
                             "    commit tran{0}" &
                             "    select ''[status]{0}" &
                             "end try{0}" &
                             "begin catch{0}" &
                             "    rollback tran{0}" &
                             "    select 'Não foi possível gravar a corrida'[status]{0}" &
                             "end catch"
        ' For the pair "Id" the set list gets CrfId=@Id. Joining with ", Crf" and ", @" and
        ' prefixing the first item turns the names into "CrfId, CrfEmpresa, …" and "@Id, @Empresa,
        ' …", and both lists stay aligned with the order of aCampos.
        wSql = String.Format(wSql, vbCrLf, String.Join(", ", aColunas.Select(Function(c) $"Crf{c}=@{c}")),
                             "Crf" & String.Join(", Crf", aColunas), "@" & String.Join(", @", aColunas))
        Using cmd As New SqlClient.SqlCommand(wSql, JalviRenSql.Connection)
            cmd.Parameters.AddWithValue("@Prestador", cCRF.Prestador)
            cmd.Parameters.AddWithValue("@TipoQru", cCRF.TipoQru)
            cmd.Parameters.AddWithValue("@Qru", cCRF.Qru)
            For i As Integer = 0 To aCampos.Length - 1 Step 2
                ' Each parameter name matches the placeholder built from the same even index, and
                ' its value is the following odd element passed through LDP.FSqlParametro.
                ' SqlCommand binds parameters by name, so their order does not matter.
                cmd.Parameters.AddWithValue($"@{aCampos(i)}", LDP.FSqlParametro(aCampos(i + 1)))
            Next
            ' ExecuteScalar returns the [status] value of the batch, which is "" when the row was
            ' written or the catch message otherwise.
            Return FTexto(cmd.ExecuteScalar, 0)
        End Using
    End Function

    ''' <summary>
    ''' Releases a blocked electronic payment (CrfDeposito -1 to -2), as FRMCRFL1 does. True when the
    ''' ride was still blocked and is now released.
    ''' </summary>
    Public Shared Function LiberarDeposito(cCRF As CRF) As Boolean
        ' Only a row still at -1 is touched, so a second call, or a call on a ride at -2,
        ' 999999999 or a real RD, changes nothing. @@RowCount is copied into @Qt right away
        ' because the next statement would reset it. The TB_OCR entry is written only when a row
        ' changed, and the count is returned to the client.
        Dim wSql As String = "declare @Qt int{0}" &
                             "update TB_CRF set CrfDeposito=-2 where CrfPrestador=@Prestador and CrfTipoQru=@TipoQru and CrfQru=@Qru and CrfDeposito=-1{0}" &
                             "set @Qt=@@RowCount{0}" &
                             "if @Qt>0 insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values ('TB_CRF', @Chave, SysDateTime(), @Usuario, 'Depósito liberado'){0}" &
                             "select @Qt"
        ' Only {0} appears in the template, and it is replaced by vbCrLf to separate the
        ' statements.
        wSql = String.Format(wSql, vbCrLf)
        Using cmd As New SqlClient.SqlCommand(wSql, JalviRenSql.Connection)
            cmd.Parameters.AddWithValue("@Prestador", cCRF.Prestador)
            cmd.Parameters.AddWithValue("@TipoQru", cCRF.TipoQru)
            cmd.Parameters.AddWithValue("@Qru", cCRF.Qru)
            ' The log key joins the three key parts with "|". For example, prestador 12, type 1
            ' and QRU 345 give "12|1|345".
            cmd.Parameters.AddWithValue("@Chave", $"{cCRF.Prestador}|{cCRF.TipoQru}|{cCRF.Qru}")
            cmd.Parameters.AddWithValue("@Usuario", wpLogin)
            ' Returns early with the object untouched when no row was still blocked, so
            ' cCRF.Deposito keeps whatever the caller had.
            If FInteiro(cmd.ExecuteScalar) = 0 Then Return False
        End Using
        ' The in-memory copy is brought in line with the row only after the update changed it, so
        ' DepositoLiberado on this object turns True without another read.
        cCRF.Deposito = -2
        Return True
    End Function
End Class
