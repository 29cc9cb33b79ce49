' Loads one company record from the TB_EPR table into a flat set of properties and derives display
' values from it. The constructor that takes a company code runs a parameterized query on the
' shared JalviRenSql connection and maps each column through conversion helpers. It sets
' StatusLeitura to show whether a row was found, and fills the combined address and the HTML
' banner only in that case. FEmpresaTodas builds one EPR per company code by calling that
' constructor once per code.
Imports System.Data.SqlClient
Public Class EPR
    Public Property Empresa As Integer
    Public Property Nome As String
    Public Property NomeFantasia As String
    Public Property Endereco As String
    Public Property Numero As Integer
    Public Property Compl As String
    Public Property EnderecoNumeroCompl As String
    Public Property Bairro As String
    Public Property Cidade As String
    Public Property Estado As String
    Public Property Cep As String
    Public Property Contato As String
    Public Property Telefone As String
    Public Property Email As String
    Public Property Pessoa As Short
    Public Property CpfCnpj As Long
    Public Property CpfCnpjMask As String
    Public Property RgInscr As String
    Public Property Ccm As Integer
    Public Property Site As String
    Public Property Contatos As String
    Public Property UrlLogo As String
    Public Property ImgWidth As Integer
    Public Property ImgHeight As Integer
    Public Property Contrato As Integer
    Public Property Prefixo As Integer
    Public Property TipoQru As Short
    Public Property Situacao As Short
    Public Property AlteradoPor As String
    Public Property AlteradoEm As Date
    Public Property ImgSrc As String
    Public Property EmailNome As String
    Public Property EmailEndereco As String
    Public Property EmailPassword As String
    Public Property EmailPopServidor As String
    Public Property EmailPopPorta As Integer
    Public Property EmailPopSsl As Boolean
    Public Property EmailSmtpServidor As String
    Public Property EmailSmtpPorta As Integer
    Public Property EmailSmtpSsl As Boolean
    Public Property EmailReplyNome As String
    Public Property EmailReplyEndereco As String
    Public Property CtaMensalidade As Integer
    Public Property CtaFaturamento As Integer
    Public Property CtaRepasses As Integer
    Public Property FtpUrl As String
    Public Property FtpUsuario As String
    Public Property FtpSenha As String
    Public Property FtpTipo As Short
    Public Property EmailUsuario As String
    Public Property Banner As String
    ''' <summary>
    ''' Set to 0 at the start of the loading constructor and to 1 only once a row has been mapped,
    ''' so callers can tell a loaded company from one whose code matched nothing; a missing row
    ''' raises no error and leaves the other properties at their defaults.
    ''' </summary>
    Public Property StatusLeitura As Integer

    ''' <summary>
    ''' Leaves every property at its default, with StatusLeitura 0 and Banner Nothing.
    ''' </summary>
    Sub New()
    End Sub
    ''' <summary>
    ''' Reads the row whose EprEmpresa equals wEmpresa. JalviRenSql.Connection is shared and must
    ''' already be open, because ExecuteReader needs an open connection.
    ''' </summary>
    Sub New(wEmpresa As Integer)
        StatusLeitura = 0
        Using wCmd = New SqlCommand("select * from TB_EPR where EprEmpresa=@EprEmpresa", JalviRenSql.Connection)
            wCmd.Parameters.AddWithValue("@EprEmpresa", wEmpresa)
            Using wDR As SqlDataReader = wCmd.ExecuteReader
                ' Only the first matching row is read; when none matches, every assignment below
                ' is skipped.
                If wDR.Read = True Then
                    Empresa = FInteiro(wDR("EprEmpresa"))
                    Nome = FTexto(wDR("EprNome"), 0)
                    NomeFantasia = FTexto(wDR("EprNomeFantasia"), 0)
                    Endereco = FTexto(wDR("EprEndereco"), 0)
                    Numero = FInteiro(wDR("EprNumero"))
                    Compl = FTexto(wDR("EprCompl"), 0)

                    Bairro = FTexto(wDR("EprBairro"), 0)
                    Cidade = FTexto(wDR("EprCidade"), 0)
                    Estado = FTexto(wDR("EprEstado"), 0)
                    Cep = FTexto(wDR("EprCep"), 0)
                    Contato = FTexto(wDR("EprContato"), 0)
                    Telefone = FTexto(wDR("EprTelefone"), 0)
                    Email = FTexto(wDR("EprEmail"), 0)
                    Pessoa = FInteiro(wDR("EprPessoa"))
                    CpfCnpj = FInteiro(wDR("EprCpfCnpj"))
                    ' Depends on Pessoa and CpfCnpj being assigned on the lines above, so the
                    ' order of these statements matters.
                    CpfCnpjMask = FCpfCnpj(CStr(Pessoa), CStr(CpfCnpj), False)
                    RgInscr = FTexto(wDR("EprRgInscr"), 0)
                    ' The column is stored as text; Val turns the filtered text into a number and
                    ' gives 0 when the text has no leading digits.
                    Ccm = Val(FSoAlgarismos(FTexto(wDR("EprCcm"), 0)))
                    Site = FTexto(wDR("EprSite"), 0)
                    Contatos = FTexto(wDR("EprContatos"), 0)
                    UrlLogo = FTexto(wDR("EprUrlLogo"), 0)
                    ImgWidth = FInteiro(wDR("EprImgWidth"))
                    ImgHeight = FInteiro(wDR("EprImgHeight"))
                    Contrato = FInteiro(wDR("EprContrato"))
                    Prefixo = FInteiro(wDR("EprPrefixo"))
                    TipoQru = FInteiro(wDR("EprTipoQru"))
                    Situacao = FInteiro(wDR("EprSituacao"))
                    AlteradoPor = FTexto(wDR("EprAlteradoPor"), 0)
                    AlteradoEm = FDataHora(wDR("EprAlteradoEm"), True)
                    ImgSrc = FTexto(wDR("EprImgSrc"), 0)
                    EmailNome = FTexto(wDR("EprEmailNome"), 0)
                    EmailEndereco = FTexto(wDR("EprEmailEndereco"), 0)
                    EmailPassword = FTexto(wDR("EprEmailPassword"), 0)
                    EmailPopServidor = FTexto(wDR("EprEmailPopServidor"), 0)
                    EmailPopPorta = FInteiro(wDR("EprEmailPopPorta"))
                    EmailPopSsl = FBoolean(wDR("EprEmailPopSsl"))
                    EmailSmtpServidor = FTexto(wDR("EprEmailSmtpServidor"), 0)
                    EmailSmtpPorta = FInteiro(wDR("EprEmailSmtpPorta"))
                    EmailSmtpSsl = FBoolean(wDR("EprEmailSmtpSsl"))
                    EmailReplyNome = FTexto(wDR("EprEmailReplyNome"), 0)
                    EmailReplyEndereco = FTexto(wDR("EprEmailReplyEndereco"), 0)
                    CtaMensalidade = FInteiro(wDR("EprCtaMensalidade"))
                    CtaFaturamento = FInteiro(wDR("EprCtaFaturamento"))
                    CtaRepasses = FInteiro(wDR("EprCtaRepasses"))
                    FtpUrl = FTexto(wDR("EprFtpUrl"), 0) & If(MDIPrincipal.AmbienteTeste, "teste/", "")
                    FtpUsuario = FTexto(wDR("EprFtpUsuario"), 0)
                    FtpSenha = FTexto(wDR("EprFtpSenha"), 0)
                    FtpTipo = FInteiro(wDR("EprFtpTipo"))
                    EmailUsuario = FTexto(wDR("EprEmailUsuario"), 0)
                    StatusLeitura = 1
                    ' Parts are only added when present. For example, Endereco "Rua A", Numero
                    ' 1234 and Compl "Sala 2" give "Rua A, 1,234 - Sala 2", with the group
                    ' separator following the current culture. Numero 0 and an empty Compl give
                    ' just "Rua A".
                    EnderecoNumeroCompl = Endereco & If(Numero = 0, "", ", " & Format(Numero, "###,###,##0")) & If(Compl = "", "", " - " & Compl)
                End If
            End Using
        End Using
        ' The banner is built only for a loaded company; otherwise Banner stays Nothing.
        If StatusLeitura = 1 Then
            ' Fills the BannerHtml template by plain text replacement of each bracketed
            ' placeholder. The width and height integers convert implicitly to text, and a
            ' placeholder absent from the template is simply left untouched.
            Banner = BannerHtml.Replace("[L]", L).Replace("[ImgWidth]", ImgWidth).Replace("[ImgHeight]", ImgHeight).Replace("[UrlLogo]", UrlLogo).Replace("[Nome]", Nome).Replace("[Cnpj]", CpfCnpjMask).Replace("[Contatos]", Contatos).Replace("[Site]", Site).Replace("[Endereço]", FEnderecoNumeroCompl(Endereco, Numero, Compl)).Replace("[Bairro]", Bairro).Replace("[Cidade]", Cidade).Replace("[Estado]", Estado).Replace("[Cep]", Cep)
        End If
    End Sub
    ''' <summary>
    ''' Returns the companies in ascending code order, each loaded by its own query through the
    ''' constructor.
    ''' </summary>
    Shared Function FEmpresaTodas() As List(Of EPR)
        Dim wLista As New List(Of EPR)
        ' "0," is prepended to the comma-separated code list, so the first entry is always EPR(0).
        ' If the query returns an empty list, the string "0," splits into "0" and "", and both
        ' become code 0.
        Dim wStr() As String = ("0," & FSqlIntegerList("select EprEmpresa from TB_EPR order by EprEmpresa", JalviRenSql.Connection, "EprEmpresa")).Split(","c)
        For I As Integer = 0 To wStr.Count - 1
            ' Val turns each token into a number, and an empty token yields 0.
            Dim J As Integer = Val(wStr(I))
            wLista.Add(New EPR(J))
        Next
        FEmpresaTodas = wLista
    End Function
End Class
