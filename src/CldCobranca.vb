' Loads the billing name, address and identity data for one contract from TB_CLD into plain
' properties. The constructor that takes a contract number runs a single query on the shared
' connection and fills every property from the first row. It also builds display values: labels, a
' masked document number and a one-line address. StatusLeitura ends as 1 only when a row was read,
' so 0 means nothing was loaded.
Imports System.Data.SqlClient
Public Class CldCobranca
    Public Property Contrato As Integer
    Public Property Nome As String
    Public Property Endereco As String
    Public Property Numero As Integer
    Public Property Compl As String
    Public Property EnderecoNumeroCompl As String
    Public Property Bairro As String
    Public Property Cidade As String
    Public Property Estado As String
    Public Property Cep As String
    Public Property Pessoa As Integer
    Public Property CpfCnpj As Long
    Public Property CpfCnpjLbl As String
    Public Property CpfCnpjMask As String
    Public Property RgInscr As String
    Public Property RgInscrLbl As String
    Public Property Ccm As String
    Public Property DtHrAlt As Date
    Public Property UsuarioAlt As String
    Public Property StatusLeitura As Integer

    Public Sub New()
        'pode definir detalhes da classe aqui
    End Sub

    ' -- constructor com codigo do contrato como parâmetro
    Public Sub New(ByVal wContrato As Integer)
        ' P is the requested contract and C is the contract named in P.CldCobranca, or P itself
        ' when that column is null. A contract without its own billing contract therefore reads
        ' its own data. The number is concatenated into the SQL text.
        Dim wSql As String = "select C.CldContrato, C.CldNome, C.CldEndereco, C.CldNumero, C.CldCompl, C.CldBairro, C.CldCidade, C.CldEstado, C.CldCep, C.CldPessoa, C.CldCpfCnpj," + vbNewLine +
            "       C.CldRgInscr, C.CldCcm, C.CldDtHrAlt, C.CldUsuarioAlt from TB_CLD[P] left join TB_CLD[C] on C.CldContrato=IsNull(P.CldCobranca, P.CldContrato)" + vbNewLine +
            "       where P.CldContrato=" & wContrato
        ' Set before the query so that a missing contract leaves the status at 0 and the other
        ' properties at their defaults.
        StatusLeitura = 0
        Using wCmd As New SqlCommand(wSql, Publico.JalviRenSql.Connection)
            Using rdr As SqlDataReader = wCmd.ExecuteReader()
                If rdr.Read Then
                    Contrato            = CInt(FInteiro(rdr.Item("CldContrato")))
                    Nome                = FTexto(rdr.Item("CldNome"), 0)
                    Endereco            = FTexto(rdr.Item("CldEndereco"), 0)
                    Numero              = CInt(FInteiro(rdr.Item("CldNumero")))
                    Compl               = FTexto(rdr.Item("CldCompl"), 0)
                    Bairro              = FTexto(rdr.Item("CldBairro"), 0)
                    Cidade              = FTexto(rdr.Item("CldCidade"), 0)
                    Estado              = FTexto(rdr.Item("CldEstado"), 0)
                    Cep                 = FTexto(rdr.Item("CldCep"), 0)
                    Pessoa              = CInt(FInteiro(rdr.Item("CldPessoa")))
                    CpfCnpj             = FInteiro(rdr.Item("CldCpfCnpj"))
                    ' Pessoa 1 gets the CPF and RG labels, and any other value gets CNPJ and IE.
                    CpfCnpjLbl          = If(Pessoa = 1, "CPF:", "CNPJ:")
                    ' The mask is chosen by using Pessoa as the array index: 0 gives an empty
                    ' mask, 1 the CPF mask and 2 the CNPJ mask. Any other value is outside the
                    ' array.
                    CpfCnpjMask         = FFormat(CStr(CpfCnpj), {"", "###.###.###-##", "##.###.###/####-##"}(Pessoa), True, False)
                    RgInscr             = FTexto(rdr.Item("CldRgInscr"), 0)
                    RgInscrLbl          = If(Pessoa = 1, "RG:", "IE:")
                    Ccm                 = FTexto(rdr.Item("CldCcm"), 0)
                    DtHrAlt             = CDate(FDataHora(rdr.Item("CldDtHrAlt"), True))
                    UsuarioAlt          = FTexto(rdr.Item("CldUsuarioAlt"), 0)
                    StatusLeitura       = 1
                    ' For example, Endereco "Rua A", Numero 12 and Compl "Apto 5" give "Rua A, 12
                    ' - Apto 5". A zero number or an empty complement drops that part.
                    EnderecoNumeroCompl = $"{Endereco}{If(Numero = 0, "", ", " & Format(Numero, "###,###,##0"))}{If(Compl = "", "", " - " & Compl)}"
                End If
            End Using
        End Using
    End Sub

End Class
