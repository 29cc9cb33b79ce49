''' <summary>
''' Maps one row of TB_FTM to properties: it reads a row by number, inserts the current values as a
''' new row, and lists rows tied to unpaid TB_DBT entries. The numeric constructor runs a select and
''' copies each column through conversion helpers, setting StatusLeitura to 1 when a row was found
''' and 0 when none was. Incluir builds an insert from the property values and lets the server stamp
''' FtmDtHrAlt with SysDateTime(). DebitosPorMatricula resolves the matriculas through MTR, gathers
''' matching TB_FTM numbers in due-date order, then builds one FTM per number, so each result costs
''' its own query.
''' </summary>
Public Class FTM
    ''' <summary>FtmSituacao.</summary>
    Public Enum ESituacao
        Gerado = 1
    End Enum

    Public Property Numero As Integer
    Public Property Matricula As Integer
    Public Property Empresa As Integer
    Public Property Prefixo As Integer
    Public Property TipoUnidade As Integer
    Public Property Admissao As Date
    Public Property Desligamento As Date
    Public Property BarraMatricula As Integer
    Public Property VenctoMensalidade As Decimal
    Public Property DescMensalidade As Decimal
    Public Property DescPagtoEmDia As Decimal
    Public Property VrDebito As Decimal
    Public Property VrPagamento As Decimal
    Public Property VrReceber As Decimal
    Public Property VrMultaMora As Decimal
    Public Property Situacao As Integer
    Public Property DtHrAlt As Date
    Public Property UsuarioAlt As String
    Public Property NumeroOrigem As Integer
    Public Property PeriodoMensalidade As Byte

    ''' <summary>
    ''' Only the numeric constructor sets this, so an object from the parameterless constructor
    ''' keeps the Integer default of 0.
    ''' </summary>
    Public Property StatusLeitura As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Only the first row read is used; when no row matches, every other property keeps its default
    ''' value.
    ''' </summary>
    Public Sub New(Numero As Integer)

        Using vCommand As New SqlClient.SqlCommand($"select * from TB_FTM where FtmNumero={Numero}", JalviRenSql.Connection())

            Using dr As SqlClient.SqlDataReader = vCommand.ExecuteReader()

                If (dr.Read()) Then

                    Me.Numero = FInteiro(dr("FtmNumero"))
                    Me.Matricula = FInteiro(dr("FtmMatricula"))
                    Me.Empresa = FInteiro(dr("FtmEmpresa"))
                    Me.Prefixo = FInteiro(dr("FtmPrefixo"))
                    Me.TipoUnidade = FInteiro(dr("FtmTipoUnidade"))
                    Me.Admissao = FData(dr("FtmAdmissao"), True)
                    Me.Desligamento = FData(dr("FtmDesligamento"), True)
                    Me.BarraMatricula = FInteiro(dr("FtmBarraMatricula"))
                    ' VenctoMensalidade is Decimal, but it is filled from FInteiro's result.
                    Me.VenctoMensalidade = FInteiro(dr("FtmVenctoMensalidade"))
                    Me.DescMensalidade = Fdecimal(dr("FtmDescMensalidade"))
                    Me.DescPagtoEmDia = Fdecimal(dr("FtmDescPagtoEmDia"))
                    Me.VrDebito = Fdecimal(dr("FtmVrDebito"))
                    Me.VrPagamento = Fdecimal(dr("FtmVrPagamento"))
                    Me.VrReceber = Fdecimal(dr("FtmVrReceber"))
                    Me.VrMultaMora = Fdecimal(dr("FtmVrMultaMora"))
                    Me.Situacao = FInteiro(dr("FtmSituacao"))
                    Me.DtHrAlt = FDataHora(dr("FtmDtHrAlt"), True)
                    Me.UsuarioAlt = FTexto(dr("FtmUsuarioAlt"), 0)
                    Me.NumeroOrigem = FInteiro(dr("FtmNumeroOrigem"))
                    ' FInteiro's result is narrowed into a Byte here, so a stored value outside 0
                    ' to 255 makes the conversion throw an OverflowException.
                    Me.PeriodoMensalidade = FInteiro(dr("FtmPeriodoMensalidade"))
                    StatusLeitura = 1

                Else
                    StatusLeitura = 0

                End If

            End Using

        End Using

    End Sub

    Public Sub Incluir()

        ' Each placeholder value already ends in the comma passed to its helper, so the template
        ' puts no commas between them; {0} is a line break. The argument order must follow the
        ' column list, where PeriodoMensalidade comes before UsuarioAlt.
        Dim vSql As String = ("insert TB_FTM (FtmNumero, FtmMatricula, FtmEmpresa, FtmPrefixo, FtmTipoUnidade, FtmAdmissao, FtmDesligamento, FtmBarraMatricula,{0}      " &
                           " FtmVenctoMensalidade, FtmDescMensalidade, FtmDescPagtoEmDia, FtmVrDebito, FtmVrPagamento, FtmVrReceber, FtmVrMultaMora,{0}      " &
                           " FtmSituacao, FtmPeriodoMensalidade, FtmUsuarioAlt, FtmNumeroOrigem, FtmDtHrAlt) values ({1} {2} {3} {4} {5} {6} {7} {8}{0}" &
                           "       {9} {10} {11} {12} {13} {14} {15} {16} {17} {18} {19} SysDateTime()){0}")

        Dim vComando As String = String.Format(vSql, vbCrLf, FSqlNumeric(Numero, ",", True), FSqlNumeric(Matricula, ",", True), FSqlNumeric(Empresa, ",", True), FSqlNumeric(Prefixo, ",", True), FSqlNumeric(TipoUnidade, ",", True), FSqlDtHr(Admissao, False, ","), FSqlDtHr(Desligamento, False, ","), FSqlNumeric(BarraMatricula, ",", True), FSqlNumeric(VenctoMensalidade, ",", True), FSqlNumeric(DescMensalidade, ",", True), FSqlNumeric(DescPagtoEmDia, ",", False), FSqlNumeric(VrDebito, ",", False), FSqlNumeric(VrPagamento, ",", False), FSqlNumeric(VrReceber, ",", False), FSqlNumeric(VrMultaMora, ",", False), FSqlNumeric(Situacao, ",", True), FSqlNumeric(PeriodoMensalidade, ",", True), JalviRenFuncoes.FSqlStr(UsuarioAlt, True, ","), FSqlNumeric(NumeroOrigem, ",", True))

        Using vCommand As New SqlClient.SqlCommand(vComando, JalviRenSql.Connection)

            vCommand.ExecuteNonQuery()

        End Using

    End Sub

    ''' <summary>
    ''' Uses only its parameters, not the instance's properties, and returns an empty list when the
    ''' matricula cannot be read.
    ''' </summary>
    Public Function DebitosPorMatricula(wMatricula As Integer, Optional DoOutro As Boolean = False) As List(Of FTM)

        Dim Retorno As New List(Of FTM)
        Dim Tabela As New List(Of Integer)
        Dim Matriculas = ""

        Dim vSql As String

        With New MTR(wMatricula)

            If .StatusLeitura = 0 Then
                Return Retorno
            End If

            ' Example: Matricula 10 with MatriculaOutro 20 and DoOutro True gives "10, 20". Either
            ' DoOutro False or MatriculaOutro 0 gives just "10".
            For Each wMat In If(.MatriculaOutro = 0 Or Not DoOutro, {.Matricula}, {.Matricula, .MatriculaOutro})
                Matriculas = Matriculas & If(Matriculas = "", "", ", ") & wMat
            Next

        End With

        ' Keeps only TB_FTM rows whose matching TB_DBT entry, with DbtTipo 2, has a null or zero
        ' payment. They are ordered by DbtVencimento and then by document.
        vSql = ("select FtmNumero from TB_FTM inner join TB_DBT on DbtEmpresa=FtmEmpresa and DbtTipo=2 and DbtDocumento=FtmNumero{0}" &
                        "       where FtmMatricula in ({1}) and IsNull(DbtVrPagamento,0)=0 order by DbtVencimento, DbtDocumento")

        Using vCommand As New SqlClient.SqlCommand(String.Format(vSql, vbCrLf, Matriculas), JalviRenSql.Connection)

            Using dr As SqlClient.SqlDataReader = vCommand.ExecuteReader()

                While dr.Read()

                    Tabela.Add(FInteiro(dr("FtmNumero")))

                End While

            End Using

        End Using

        ' The numbers are collected first, so the reader is closed before each new FTM runs its
        ' own select through JalviRenSql.
        For Each wNumero As Integer In Tabela

            Retorno.Add(New FTM(wNumero))

        Next

        Return Retorno

    End Function

End Class
