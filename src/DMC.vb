Imports System.Data.SqlClient
Imports SolnoLor.Funções
Public Class DMC

    ''' <summary>
    ''' Backing fields for the public properties below; each property only reads or writes its
    ''' field, with no checks.
    ''' </summary>
    Private vPrestador As Integer
    Private vContrato As Integer
    Private vInicio As Date
    Private vDescVoucher As Decimal
    Private vDescEletronico As Decimal
    Private vCliVoucher As Decimal
    Private vCliEletronico As Decimal
    Private vAlteradoPor As String
    Private vAlteradoEm As Date
    Private vTxCorridaMot As Decimal
    Private vTxCorridaCli As Decimal
    Private vContratoFaturar As Integer
    ''' <summary>
    ''' 0 means no row was read, which is both the default and the state after a lookup that found
    ''' nothing; 1 means the constructor found a matching row.
    ''' </summary>
    Private vStatusLeitura As Integer

    Public Property Prestador As Integer
        Get
            Return vPrestador
        End Get
        Set(value As Integer)
            vPrestador = value
        End Set
    End Property

    Public Property Contrato As Integer
        Get
            Return vContrato
        End Get
        Set(value As Integer)
            vContrato = value
        End Set
    End Property

    Public Property Inicio As Date
        Get
            Return vInicio
        End Get
        Set(value As Date)
            vInicio = value
        End Set
    End Property

    Public Property DescVoucher As Decimal
        Get
            Return vDescVoucher
        End Get
        Set(value As Decimal)
            vDescVoucher = value
        End Set
    End Property

    Public Property DescEletronico As Decimal
        Get
            Return vDescEletronico
        End Get
        Set(value As Decimal)
            vDescEletronico = value
        End Set
    End Property

    Public Property CliVoucher As Decimal
        Get
            Return vCliVoucher
        End Get
        Set(value As Decimal)
            vCliVoucher = value
        End Set
    End Property

    Public Property CliEletronico As Decimal
        Get
            Return vCliEletronico
        End Get
        Set(value As Decimal)
            vCliEletronico = value
        End Set
    End Property

    Public Property AlteradoPor As String
        Get
            Return vAlteradoPor
        End Get
        Set(value As String)
            vAlteradoPor = value
        End Set
    End Property

    Public Property AlteradoEm As Date
        Get
            Return vAlteradoEm
        End Get
        Set(value As Date)
            vAlteradoEm = value
        End Set
    End Property

    Public Property TxCorridaMot As Decimal
        Get
            Return vTxCorridaMot
        End Get
        Set(value As Decimal)
            vTxCorridaMot = value
        End Set
    End Property

    Public Property TxCorridaCli As Decimal
        Get
            Return vTxCorridaCli
        End Get
        Set(value As Decimal)
            vTxCorridaCli = value
        End Set
    End Property

    Public Property ContratoFaturar As Integer
        Get
            Return vContratoFaturar
        End Get
        Set(value As Integer)
            vContratoFaturar = value
        End Set
    End Property

    Public Property StatusLeitura As Integer
        Get
            Return vStatusLeitura
        End Get
        Set(value As Integer)
            vStatusLeitura = value
        End Set
    End Property

    ''' <summary>
    ''' Builds an empty instance without touching the database; StatusLeitura stays 0, so the object
    ''' reads as not loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(wPrestador As Integer,
                   wContrato As Integer)
        '
        Dim cSql As String
        ' The key values are formatted straight into the SQL text as integers; for example, 12 and
        ' 3 give "DmcPrestador=12 and DmcContrato=3".
        cSql = String.Format("select * from TB_DMC where DmcPrestador={0} and DmcContrato={1}",
                             wPrestador,
                             wContrato)
        ' Reset before querying so that a missing row leaves the object marked as not loaded
        ' instead of raising an error.
        Me.StatusLeitura = 0
        ' The shared connection is used as given, so it must already be open and have no other
        ' reader open on it.
        Using cmdSql As New SqlCommand(cSql, Publico.JalviRenSql.Connection)
            Using drdSql As SqlDataReader = cmdSql.ExecuteReader
                ' Only the first matching row is read; any further rows with the same key are
                ' ignored.
                If drdSql.Read Then
                    Me.Prestador = FInteiro(drdSql.Item("DmcPrestador"))
                    Me.Contrato = FInteiro(drdSql.Item("DmcContrato"))
                    ' Dates and text go through FData and FTexto with the extra arguments shown,
                    ' so how null columns turn into values depends on those helpers.
                    Me.Inicio = FData(drdSql.Item("DmcInicio"), False)
                    Me.DescVoucher = Fdecimal(drdSql.Item("DmcDescVoucher"))
                    Me.DescEletronico = Fdecimal(drdSql.Item("DmcDescEletronico"))
                    Me.CliVoucher = Fdecimal(drdSql.Item("DmcCliVoucher"))
                    Me.CliEletronico = Fdecimal(drdSql.Item("DmcCliEletronico"))
                    Me.AlteradoPor = FTexto(drdSql.Item("DmcAlteradoPor"), 0)
                    Me.AlteradoEm = FData(drdSql.Item("DmcAlteradoEm"), False)
                    Me.TxCorridaMot = Fdecimal(drdSql.Item("DmcTxCorridaMot"))
                    Me.TxCorridaCli = Fdecimal(drdSql.Item("DmcTxCorridaCli"))
                    Me.ContratoFaturar = FInteiro(drdSql.Item("DmcContratoFaturar"))
                    ' Set last, so it becomes 1 only after every column has been copied without an
                    ' exception.
                    Me.StatusLeitura = 1
                End If
            End Using
        End Using
    End Sub

End Class
