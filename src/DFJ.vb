''' <summary>
''' Represents one TB_DFJ row, a document with a URL, due date, value and QR code data, looked up by
''' cadastro, tipo and documento. The parameterless constructor builds an empty object, while the
''' keyed constructor queries the database and copies the columns into the properties. StatusLeitura
''' reports the outcome: 0 means not loaded, 1 means a row was read. Imagem is not filled by either
''' constructor.
''' </summary>
Public Class DFJ
    Public Property Id As Integer
    Public Property Cadastro As Integer
    Public Property Tipo As Byte
    Public Property Documento As Integer
    Public Property Host As Byte
    Public Property Url As String
    Public Property TipoImagem As Byte
    Public Property Vencimento() As Date
    Public Property Valor As Decimal
    Public Property UrlQrCode As String
    Public Property TxIdQrCode As String
    Public Property UpLoadPor As String
    Public Property UpLoadEm() As Date
    Public Property StatusLeitura As Integer
    Public Property Imagem() As Image
    Public Sub New()
        ' Zero marks an object that did not come from the database.
        StatusLeitura = 0
    End Sub
    Public Sub New(wCadastro As Integer, wTipo As Byte, wDocumento As Integer)
        ' If several rows match the three keys, only the first one the reader returns is used.
        Dim strsql As String = String.Format("select * from TB_DFJ where DfjCadastro={0} and DfjTipo={1} and DfjDocumento={2}", wCadastro, wTipo, wDocumento)
        StatusLeitura = 0
        ' ExecuteReader needs the shared connection to be open already.
        Using cmd As New SqlClient.SqlCommand(strsql, Publico.JalviRenSql.Connection)
            Using reader As SqlClient.SqlDataReader = cmd.ExecuteReader
                If reader.Read Then
                    Id = Funções.FInteiro(reader("DfjId"))
                    Cadastro = Funções.FInteiro(reader("DfjCadastro"))
                    Tipo = Funções.FInteiro(reader("DfjTipo"))
                    Documento = Funções.FInteiro(reader("DfjDocumento"))
                    Host = Funções.FInteiro(reader("DfjHost"))
                    Url = Funções.FTexto(reader("DfjUrl"), 0)
                    TipoImagem = Funções.FInteiro(reader("DfjTipoImagem"))
                    Vencimento = Funções.FData(reader("DfjVencimento"), True)
                    Valor = Funções.Fdecimal(reader("DfjValor"))
                    UrlQrCode = Funções.FTexto(reader("DfjUrlQrCode"), 0)
                    TxIdQrCode = Funções.FTexto(reader("DfjTxIdQrCode"), 0)
                    UpLoadPor = Funções.FTexto(reader("DfjUpLoadPor"), 0)
                    UpLoadEm = Funções.FDataHora(reader("DfjUpLoadEm"), True)
                    ' This is set only after every column has been copied. When no row matches, it
                    ' stays 0 and all properties keep their default values.
                    StatusLeitura = 1
                End If
            End Using
        End Using
    End Sub
End Class
