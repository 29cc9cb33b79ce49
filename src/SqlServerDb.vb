Imports System.Data.SqlClient

''' <summary>
''' Conexão com o SQL Server: JalviRenSql (banco da empresa) e as bases de outros sistemas
''' (EvraVex, FRMSQLI1). Settings: "Server1·DataBase·UserId·Password[·Server2]···OutroDataBase",
''' o último campo, quando preenchido, troca o banco de dados.
''' </summary>
Public Class SqlServerDb
    Public Property Server1 As String = ""
    Public Property Server2 As String = ""
    Public Property DataBase As String = ""
    Public Property UserId As String = ""
    Public Property Password As String = ""
    Public Property Connection As SqlConnection

    Public Sub New(wSettings As String)
        Dim aSettings As String() = wSettings.Split("·"c)
        Dim aCampos As String() = (wSettings & "····").Split("·"c)
        Server1 = aCampos(0).Trim
        DataBase = aCampos(1).Trim
        UserId = aCampos(2).Trim
        Password = aCampos(3)
        ' Os três últimos campos são os que MdiPrincipal_Load acrescenta ("···" & wOutroDataBase).
        If aSettings.Length >= 7 Then
            If aSettings.Length > 7 Then Server2 = aSettings(4).Trim
            If aSettings.Last.Trim <> "" Then DataBase = aSettings.Last.Trim
        End If
    End Sub

    Public Sub New(wServer1 As String, wDataBase As String, wUserId As String, wPassword As String, wServer2 As String)
        Server1 = wServer1
        DataBase = wDataBase
        UserId = wUserId
        Password = wPassword
        Server2 = wServer2
    End Sub

    ''' <summary>
    ''' Abre Connection (sem MARS e sem criptografia). MsgErro exibe a falha; Servidor2 tenta o
    ''' Server2 quando o Server1 falha; OutroServidor usa o servidor escolhido no início
    ''' (MDIPrincipal.wOutroServidor); PersistSecurityInfo mantém a senha para reabrir a conexão.
    ''' </summary>
    Public Function Open(Optional MsgErro As Boolean = True, Optional Servidor2 As Boolean = False, Optional OutroServidor As Boolean = False, Optional PersistSecurityInfo As Boolean = False) As Boolean
        Dim lServidores As New List(Of String) From {If(OutroServidor And MDIPrincipal.wOutroServidor <> "", MDIPrincipal.wOutroServidor, Server1)}
        If Servidor2 And Server2 <> "" Then lServidores.Add(Server2)
        Dim wErro As String = ""
        For Each wServidor In lServidores
            Dim wConexao As New SqlConnectionStringBuilder With {
                .DataSource = wServidor, .InitialCatalog = DataBase, .UserID = UserId, .Password = Password,
                .PersistSecurityInfo = PersistSecurityInfo, .MultipleActiveResultSets = False, .Encrypt = False}
            Connection = New SqlConnection(wConexao.ConnectionString)
            Try
                Connection.Open()
                Return True
            Catch ex As Exception
                wErro &= $"{wServidor}: {ex.Message}{vbCrLf}"
            End Try
        Next
        If MsgErro Then FMsg($"Não foi possível conectar ao banco de dados {DataBase}{vbCrLf}{vbCrLf}{wErro}", MessageBoxIcon.Error)
        Return False
    End Function
End Class
