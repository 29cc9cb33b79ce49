' Builds the file header and lot header records of a fixed 240-character payment file.
' HeaderArquivo is filled in one of three ways: from CTA account data, from CFJ data, or by
' parsing a received 240-character line. HeaderLote is built only from CTA data plus a lot number
' and the payment type and form chosen by the caller. Bank-specific branches for Itau, Bradesco
' and code 33 change the layout code, layout version, density and where the account check digit
' goes. StatusRegistro is 1 when a record was built, or parsed and checked, and 0 otherwise.
Imports System.ComponentModel.DataAnnotations
Imports System.Xml.Serialization
Imports SolnoLor.JalviRenFuncoes

Partial Public Class Pagamentos

    Partial Public Class Febraban

        Partial Public Class HeaderArquivo

            ''' <summary>
            ''' Held as a Long, so leading zeros of a CPF or CNPJ are not kept; the parser reads it
            ''' from a 14-position field.
            ''' </summary>
            Public Property Inscricao As Long
            Public Property Convenio As String 'Código de pagamentos
            Public Property Agencia As Integer
            Public Property AgenciaDv As String
            Public Property Conta As Long
            Public Property ContaDv As String
            Public Property AgenciaContaDv As String
            Public Property Nome As String
            Public Property NomeBanco As String
            ''' <summary>
            ''' Named for record positions 133 to 142; the parser reads it as the 10 characters that
            ''' follow the first 132.
            ''' </summary>
            Public Property P133a142 As String 'Fixo = ""
            Public Property TipoArquivo As Integer 'Fixo = 1
            Public Property Geracao As DateTime
            Public Property RemessaRetorno As Integer 'Fixo = 0
            Public Property VersaoLayOut As Integer
            Public Property Densidade As Integer
            Public Property UsoBanco As String
            Public Property UsoEmpresa As String
            Public Property P212a230 As String 'Fixo = ""
            Public Property Ocorrencias As String
            ''' <summary>
            ''' Set to 1 by both building constructors; the parsing constructor sets it to 1 only
            ''' after every check passes.
            ''' </summary>
            Public Property StatusRegistro As Integer

            Public Sub New()
            End Sub

            Public Sub New(ByRef cCTA As CTA)

                Banco = cCTA.BcoCodigo
                Lote = 0
                TipoRegistro = 0
                P009a014 = ""
                ' For Itau a layout code is filled; the parser later rejects an Itau header unless
                ' this field reads "080".
                LayoutArquivo = If(cCTA.BcoCodigo = Publico.EBanco.Itau, Funções.FValorZ(80, 3, 0), "")
                TipoInscricao = cCTA.CedentePessoa
                Inscricao = cCTA.CedenteCpfCnpj
                Convenio = If(cCTA.BcoCodigo = Publico.EBanco.Itau, "", Funções.FPadLeft(cCTA.CodigoPagamentos, 20, "0"))
                Agencia = cCTA.Agencia
                AgenciaDv = cCTA.AgenciaDc
                Conta = cCTA.BcoConta
                ContaDv = If(cCTA.BcoCodigo = Publico.EBanco.Itau, "", cCTA.BcoContaDc)
                ' For Itau the whole account digit goes here and ContaDv stays blank. For other
                ' banks the digit is padded to two characters and the second character is taken:
                ' "5" becomes "5 " and yields a space, while "5X" yields "X".
                AgenciaContaDv = If(cCTA.BcoCodigo = Publico.EBanco.Itau, cCTA.BcoContaDc, Funções.FPadRight(cCTA.BcoContaDc, 2, " ")(1))
                Nome = FSemAcentos(cCTA.CedenteNome)
                NomeBanco = FSemAcentos(cCTA.BcoNome)
                P133a142 = ""
                TipoArquivo = 1
                ' Stamps the local time at construction, not the time the file is written.
                Geracao = Now
                RemessaRetorno = 0
                ' Bank 33 gives 60, Itau gives 0, and every other bank gives 87.
                VersaoLayOut = If(Banco = 33, 60, If(Banco = Publico.EBanco.Itau, 0, 87))
                Densidade = 0
                UsoBanco = ""
                UsoEmpresa = ""
                P212a230 = ""
                Ocorrencias = ""
                StatusRegistro = 1

            End Sub

            Public Sub New(ByRef cCFJ As CFJ)

                ' The bank name is later read from lBancoNome at this same position, so
                ' lBancoNumero and lBancoNome must stay in the same order.
                Dim nBancoIdx As Integer = Publico.lBancoNumero.IndexOf(cCFJ.Banco.ToString())

                Banco = cCFJ.Banco
                Lote = 0
                TipoRegistro = 0
                P009a014 = ""
                LayoutArquivo = If(cCFJ.Banco = Publico.EBanco.Itau, "080", "")
                TipoInscricao = cCFJ.Pessoa
                Inscricao = cCFJ.CpfCnpj
                Convenio = If(cCFJ.Banco = Publico.EBanco.Itau, "", cCFJ.Pagamentos)
                Agencia = cCFJ.Agencia
                AgenciaDv = cCFJ.AgenciaDv
                Conta = cCFJ.Conta
                ContaDv = If(cCFJ.Banco = Publico.EBanco.Itau, "", cCFJ.ContaDv)
                AgenciaContaDv = If(cCFJ.Banco = Publico.EBanco.Itau, cCFJ.ContaDv, Funções.FPadRight(cCFJ.ContaDv, 2, " ")(1))
                Nome = FSemAcentos(cCFJ.Nome).ToUpper
                ' Bradesco uses a fixed name; other banks take the name from the list, without
                ' accents and in upper case.
                NomeBanco = If(Banco = Publico.EBanco.Bradesco, "BANCO BRADESCO S.A.", FSemAcentos(Publico.lBancoNome(nBancoIdx)).ToUpper)
                P133a142 = ""
                TipoArquivo = 1
                Geracao = Now
                RemessaRetorno = 0
                ' Starts at 0, so banks other than 33 and Bradesco keep version 0, unlike the CTA
                ' constructor's default of 87; Bradesco also gets density 1600.
                VersaoLayOut = 0
                If Banco = 33 Then VersaoLayOut = 60
                If Banco = Publico.EBanco.Bradesco Then VersaoLayOut = 89
                Densidade = If(Banco = Publico.EBanco.Bradesco, 1600, 0)
                UsoBanco = ""
                UsoEmpresa = ""
                P212a230 = ""
                Ocorrencias = ""
                StatusRegistro = 1

            End Sub

            ''' <summary>
            ''' StatusRegistro starts at 0 and stays there on a wrong length, on a failed check, or
            ''' on any exception, which the Catch silently absorbs.
            ''' </summary>
            Public Sub New(Registro As String)

                StatusRegistro = 0

                Try

                    If Not Registro.Length = 240 Then
                        Exit Sub
                    End If

                    ' Each call takes the next field of the given width; the widths 3, 4, 1 and
                    ' onward to the final 10 add up to exactly 240, matching the length check.
                    Banco = Funções.FExtrairTexto(Registro, 3)
                    Lote = Funções.FExtrairTexto(Registro, 4)
                    TipoRegistro = Funções.FExtrairTexto(Registro, 1)
                    P009a014 = Funções.FExtrairTexto(Registro, 6)
                    LayoutArquivo = Funções.FExtrairTexto(Registro, 3)
                    TipoInscricao = Funções.FExtrairTexto(Registro, 1)
                    Inscricao = Funções.FExtrairTexto(Registro, 14)
                    Convenio = Funções.FExtrairTexto(Registro, 20)
                    Agencia = Funções.FExtrairTexto(Registro, 5)
                    AgenciaDv = Funções.FExtrairTexto(Registro, 1)
                    Conta = Funções.FExtrairTexto(Registro, 12)
                    ContaDv = Funções.FExtrairTexto(Registro, 1)
                    AgenciaContaDv = Funções.FExtrairTexto(Registro, 1)
                    ' When only the agency/account digit position is filled, as in the Itau layout
                    ' built above, it is treated as the account digit.
                    If ContaDv = "" And AgenciaContaDv <> "" Then
                        ContaDv = AgenciaContaDv
                        AgenciaContaDv = ""
                    End If
                    Nome = Funções.FExtrairTexto(Registro, 30)
                    NomeBanco = Funções.FExtrairTexto(Registro, 30)
                    P133a142 = Funções.FExtrairTexto(Registro, 10)
                    TipoArquivo = Funções.FExtrairTexto(Registro, 1)
                    ' The date and time fields are joined into one string, which is then converted
                    ' to DateTime; a failed conversion ends in the Catch and leaves the record
                    ' marked invalid.
                    Geracao = Funções.FExtrairTexto(Registro, 8, "dma") + " " + Funções.FExtrairTexto(Registro, 6, "hms")
                    RemessaRetorno = Funções.FExtrairTexto(Registro, 6)
                    VersaoLayOut = Funções.FExtrairTexto(Registro, 3)
                    Densidade = Funções.FExtrairTexto(Registro, 5)
                    UsoBanco = Funções.FExtrairTexto(Registro, 20)
                    UsoEmpresa = Funções.FExtrairTexto(Registro, 20)
                    P212a230 = Funções.FExtrairTexto(Registro, 19)
                    Ocorrencias = Funções.FExtrairTexto(Registro, 10)

                    If Not Registro = "" Then Exit Sub
                    If Not Banco > 0 Then Exit Sub
                    If Not Lote = 0 Then Exit Sub
                    If Not TipoRegistro = 0 Then Exit Sub
                    If Banco = Publico.EBanco.Itau And Not LayoutArquivo = "080" Then Exit Sub
                    ' Only the four listed inscription types are accepted. Types CPF, CNPJ and
                    ' PIS/PASEP/NIT have their number checked below, while Outros is accepted
                    ' without a check.
                    If Not {Publico.ETipoInscricao.Cpf, Publico.ETipoInscricao.Cnpj, Publico.ETipoInscricao.PisPasepNit, Publico.ETipoInscricao.Outros}.Contains(TipoInscricao) Then Exit Sub
                    If TipoInscricao = Publico.ETipoInscricao.Cpf And Not Funções.FCpfValido(Inscricao) Then Exit Sub
                    If TipoInscricao = Publico.ETipoInscricao.Cnpj And Not Funções.FCnpjValido(Inscricao) Then Exit Sub
                    If TipoInscricao = Publico.ETipoInscricao.PisPasepNit And Not Funções.FInssValido(Inscricao) Then Exit Sub
                    ' A header with a zero agency, a zero account or a blank account digit is
                    ' rejected.
                    If Agencia = 0 Or Conta = 0 Or ContaDv = "" Then Exit Sub
                    If Nome = "" Then Exit Sub
                    If NomeBanco = "" Then Exit Sub
                    ' Accepts file type 1 or 2; the building constructors always set 1.
                    If Not {1, 2}.Contains(TipoArquivo) Then Exit Sub

                    StatusRegistro = 1

                Catch ex As Exception

                End Try

            End Sub

        End Class

        Partial Public Class HeaderLote

            Public Property Banco As Integer
            Public Property Lote As Integer
            Public Property TipoRegistro As Integer
            Public Property Operacao As String
            Public Property TipoPagamento As Integer
            Public Property FormaPagamento As Integer
            Public Property VersaoLayOut As Integer
            ''' <summary>
            ''' A single filler position, 17, kept blank.
            ''' </summary>
            Public Property P017a017 As String 'Fixo = ""
            Public Property Pessoa As Integer
            Public Property CpfCnpj As Long
            Public Property Convenio As String
            Public Property Agencia As Integer
            Public Property AgenciaDv As String
            Public Property Conta As Long
            Public Property ContaDv As String
            Public Property AgenciaContaDv As String
            Public Property Nome As String
            Public Property Informacao1Mensagem As String 'Fixo = ""
            Public Property Endereco As String 'Fixo = ""
            Public Property Numero As Integer 'Fixo = 0
            Public Property Compl As String 'Fixo = ""
            Public Property Cidade As String
            Public Property Cep As Integer
            Public Property Estado As String
            ''' <summary>
            ''' The lot constructor always sets 1 here.
            ''' </summary>
            Public Property FormaPgtoServico As Integer 'Fixo = 01
            Public Property P225a230 As String 'Fixo = ""
            Public Property Ocorrencias As String
            Public Property StatusRegistro As Integer

            Public Sub New()
            End Sub

            ''' <summary>
            ''' Builds a lot header with record type 1 and operation "C". Bank 33 gets layout
            ''' version 31 and all other banks get 45. There is no Itau branch, so the account digit
            ''' is split the same way for every bank.
            ''' </summary>
            Public Sub New(wLote As Integer, wTipoPagamento As Integer, wFormaPagamento As Integer, wCTA As CTA)

                Banco = wCTA.BcoCodigo
                Lote = wLote
                TipoRegistro = 1
                Operacao = "C"
                TipoPagamento = wTipoPagamento
                FormaPagamento = wFormaPagamento
                VersaoLayOut = If(wCTA.BcoCodigo = 33, 31, 45)
                P017a017 = ""
                Pessoa = wCTA.CedentePessoa
                CpfCnpj = wCTA.CedenteCpfCnpj
                Convenio = wCTA.CodigoPagamentos
                Agencia = wCTA.Agencia
                AgenciaDv = wCTA.AgenciaDc
                Conta = wCTA.BcoConta
                ' The first character of the account digit becomes ContaDv, and the second
                ' character, or a space when there is none, becomes AgenciaContaDv: "5X" gives "5"
                ' and "X", while "5" gives "5" and " ".
                ContaDv = wCTA.BcoContaDc.Substring(0, 1)
                AgenciaContaDv = Funções.FPadRight(wCTA.BcoContaDc, 2, " ").Substring(1, 1)
                Nome = FSemAcentos(wCTA.CedenteNome)
                Informacao1Mensagem = ""
                Endereco = ""
                Numero = 0
                Compl = ""
                Cidade = ""
                Cep = 0
                Estado = ""
                FormaPgtoServico = 1
                P225a230 = ""
                Ocorrencias = ""
                StatusRegistro = 1

            End Sub

        End Class

    End Class

End Class
