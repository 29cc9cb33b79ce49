' Loads one TB_TFJ row, identified by Tipo, into properties and sets StatusLeitura to 1 when the
' row exists. When no row matches, only Tipo is set and every other property keeps its default
' value. The two enums give names to the byte codes held in CpfCnpj and TipoCodigo.
Imports System.Data.SqlClient

Public Class TFJ
    ''' <summary>
    ''' Values 0 to 2 in declaration order, stored in the CpfCnpj byte property.
    ''' </summary>
    Public Enum ECpfCnpj As Byte
        Opcional = 0        '__ Padrão
        Obrigatorio
        NaoSolicitar
    End Enum
    ''' <summary>
    ''' Values 0 to 2 in declaration order, stored in the TipoCodigo byte property.
    ''' </summary>
    Public Enum ETipoCodigo As Byte
        Numerico = 0        '__ Padrão
        Automatico
        Texto
    End Enum

#Region " Atributes "
    Public Property Tipo As Byte
    Public Property Nome As String
    Public Property Tabela As String
    Public Property Chave As String
    Public Property Campo As String
    Public Property Titulo As String
    Public Property Formato As String
    Public Property TipoCodigo As Byte
    Public Property Pagar As Boolean
    Public Property Receber As Boolean
    Public Property Fisica As Boolean
    Public Property Juridica As Boolean
    Public Property CpfCnpj As Byte     'ECpfCnpj
    Public Property Multiplos As Boolean
    Public Property Internacional As Boolean
    Public Property StatusLeitura As Byte
#End Region

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Uses the shared Publico.JalviRenSql.Connection, which must already be open, and reads only
    ''' the first matching row.
    ''' </summary>
    Public Sub New(ByVal wTipo As Byte)
        Dim wSql As String = String.Format("select * from TB_TFJ where TfjTipo={0}", wTipo)

        Tipo = wTipo
        Using cSqlCmd As New SqlCommand(wSql, Publico.JalviRenSql.Connection)
            Using cSqlDtr As SqlDataReader = cSqlCmd.ExecuteReader
                If cSqlDtr.Read Then
                    Nome = FTexto(cSqlDtr("TfjNome"), 0)
                    Tabela = FTexto(cSqlDtr("TfjTabela"), 0)
                    Chave = FTexto(cSqlDtr("TfjChave"), 0)
                    Campo = FTexto(cSqlDtr("TfjCampo"), 0)
                    Titulo = FTexto(cSqlDtr("TfjTitulo"), 0)
                    Formato = FTexto(cSqlDtr("TfjFormato"), 0)
                    TipoCodigo = FBit(cSqlDtr("TfjTipoCodigo"))
                    Pagar = FBoolean(cSqlDtr("TfjPagar"))
                    Receber = FBoolean(cSqlDtr("TfjReceber"))
                    Fisica = FBoolean(cSqlDtr("TfjFisica"))
                    Juridica = FBoolean(cSqlDtr("TfjJuridica"))
                    CpfCnpj = FBit(cSqlDtr("TfjCpfCnpj"))
                    Multiplos = FBoolean(cSqlDtr("TfjMultiplos"))
                    Internacional = FBoolean(cSqlDtr("TfjInternacional"))
                    StatusLeitura = 1
                End If
            End Using
        End Using
    End Sub

End Class
