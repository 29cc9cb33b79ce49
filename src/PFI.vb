''' <summary>
''' Loads TB_PFI profile rows into PFI objects and answers questions about them by prefix number.
''' FPfiList builds the working list with a blank entry at index 0, so every list lookup scans from
''' 1 and returns 0 when nothing matches. FPfiArray turns that list into display text aligned by
''' index. Prefixos holds numbers or "low-high" ranges separated by commas, with "|" between groups.
''' TiposUnidade is grouped the same way, and the methods pair its entries with Prefixos by
''' position.
''' </summary>
Public Class PFI

    Public Property Perfil As Integer

    Public Property Investidor As Integer

    Public Property Nome As String

    Public Property Aliquota As Decimal

    Public Property Empresa As Integer

    Public Property TiposUnidade As String

    Public Property Prefixos As String

    Public Property Situacao As Integer

    Public Property Sequencia As Integer

    Public Property AguardarPagamentoDaFatura As Boolean

    Public Property TaxaAntecipacao As Decimal

    ''' <summary>
    ''' Stays 0 unless FPfiLoad ran, so a caller can tell whether the constructor found a row.
    ''' </summary>
    Public Property StatusLeitura As Integer = 0

    Public Sub New()

    End Sub

    Public Sub New(ByVal Perfil As Integer, Optional Investidor As Integer = 0)
        Dim sSQL As String = "select * from TB_PFI where PfiPerfil={0} and PfiInvestidor={1}"

        ' Both integers are written straight into the SQL text; Investidor defaults to 0.
        sSQL = String.Format(sSQL, Perfil, Investidor)
        Me.StatusLeitura = 0
        Using sqlComando As New SqlClient.SqlCommand(sSQL, JalviRenSql.Connection)
            Using sqlDr As SqlClient.SqlDataReader = sqlComando.ExecuteReader
                If sqlDr.Read Then
                    FPfiLoad(sqlDr, Me)
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Situacao and Sequencia are not copied and keep their defaults.
    ''' </summary>
    Public Shared Sub FPfiLoad(ByRef Dr As SqlClient.SqlDataReader, ByRef cPFI As PFI)
        cPFI.Perfil = FInteiro(Dr("PfiPerfil"))
        cPFI.Investidor = FInteiro(Dr("PfiInvestidor"))
        cPFI.Nome = FTexto(Dr("PfiNome"), 0)
        cPFI.Aliquota = Fdecimal(Dr("PfiAliquota"))
        cPFI.Empresa = FInteiro(Dr("PfiEmpresa"))
        cPFI.TiposUnidade = FTexto(Dr("PfiTiposUnidade"), 0)
        cPFI.Prefixos = FTexto(Dr("PfiPrefixos"), 0)
        cPFI.AguardarPagamentoDaFatura = FBoolean(Dr("PfiAguardarPagamentoDaFatura"))
        cPFI.TaxaAntecipacao = Fdecimal(Dr("PfiTaxaAntecipacao"))
        cPFI.StatusLeitura = 1

    End Sub

    Public Shared Function FPfiList() As List(Of PFI)
        Dim lPFI As New List(Of PFI)
        Dim idx As Integer = 0
        Dim cPFI As PFI
        Dim wSql As String = "select * from TB_PFI where PfiInvestidor=0 and PfiSituacao=1 order by PfiSequencia"

        ' Placeholder at index 0 with Perfil 0, which lines up with "Selecione" in FPfiArray.
        lPFI.Add(New PFI)
        Using sqlComando As New SqlClient.SqlCommand(wSql, JalviRenSql.Connection)
            Using sqlReader As SqlClient.SqlDataReader = sqlComando.ExecuteReader
                While sqlReader.Read
                    idx += 1
                    cPFI = New PFI
                    FPfiLoad(sqlReader, cPFI)
                    ' Numbers each name by its 1-based position, so the third row "X" becomes
                    ' "3-X".
                    cPFI.Nome = idx & "-" & cPFI.Nome
                    lPFI.Add(cPFI)
                End While
            End Using
        End Using
        FPfiList = lPFI
    End Function

    ''' <summary>
    ''' Gives an array the same length as the list, with element i showing entry i and element 0
    ''' showing "Selecione".
    ''' </summary>
    Public Shared Function FPfiArray(ByRef lPFI As List(Of PFI)) As String()
        Dim sItem As String = "Selecione"
        For i = 1 To lPFI.Count - 1
            sItem = sItem & "|" & lPFI(i).Nome
        Next
        FPfiArray = sItem.Split("|")
    End Function

    ''' <summary>
    ''' Returns the index of the first profile, in list order, with a prefix range that contains
    ''' wPrefixo. For Prefixos "10-20|35", the entries are "10-20" and "35", so 15 and 35 match and
    ''' 25 does not.
    ''' </summary>
    Public Shared Function FPfiIndex(ByVal lPFI As List(Of PFI), ByVal wPrefixo As Integer) As Integer
        Dim IP, FP As Integer
        Dim Index As Integer = 0

        For i = 1 To lPFI.Count() - 1
            Dim aPrefixos() As String = lPFI(i).Prefixos.Replace("|", ",").Split(",")
            For Each pf As String In aPrefixos
                ' Val reads only the leading number, so a text entry counts as 0.
                IP = If(pf.Contains("-"), Val(pf.Split("-")(0)), Val(pf))
                FP = If(pf.Contains("-"), Val(pf.Split("-")(1)), Val(pf))
                If wPrefixo >= IP And wPrefixo <= FP Then
                    Index = i
                    GoTo Fim
                End If
            Next pf
        Next i
Fim:
        FPfiIndex = Index
    End Function

    ''' <summary>
    ''' Matches on Perfil alone; if no profile matches, it returns 0, the placeholder.
    ''' </summary>
    Public Shared Function FPfiIndex(ByVal lPFI As List(Of PFI), ByVal cPFI As PFI) As Integer
        Dim Index As Integer = 0

        For i = 1 To lPFI.Count() - 1
            If cPFI.Perfil = lPFI(i).Perfil Then
                Index = i
                Exit For
            End If
        Next

        FPfiIndex = Index
    End Function

    ''' <summary>
    ''' Same scan as FPfiIndex, but returns the matching profile's Perfil, or 0.
    ''' </summary>
    Public Shared Function FPfiPerfil(ByVal lPFI As List(Of PFI), ByVal wPrefixo As Integer) As Integer
        Dim IP, FP As Integer
        Dim nPerfil As Integer = 0

        For i = 1 To lPFI.Count() - 1
            Dim aPrefixos() As String = lPFI(i).Prefixos.Replace("|", ",").Split(",")
            For Each pf As String In aPrefixos
                IP = If(pf.Contains("-"), Val(pf.Split("-")(0)), Val(pf))
                FP = If(pf.Contains("-"), Val(pf.Split("-")(1)), Val(pf))
                If wPrefixo >= IP And wPrefixo <= FP Then
                    nPerfil = lPFI(i).Perfil
                    GoTo Fim
                End If
            Next pf
        Next i
Fim:
        FPfiPerfil = nPerfil
    End Function

    ''' <summary>
    ''' Flattens both strings and pairs the i-th prefix entry with the i-th type. For example,
    ''' TiposUnidade "1,2" with Prefixos "10-20,30" gives 2 for prefix 30, and 0 if nothing matches.
    ''' </summary>
    Public Shared Function FPfiTipoUnidade(ByVal cPFI As PFI, ByVal wPrefixo As Integer) As Integer
        Dim nTipoUnidade As Integer = 0
        Dim IP, FP As Integer
        Dim t() As String = cPFI.TiposUnidade.Replace("|", ",").Split(",")
        Dim p() As String = cPFI.Prefixos.Replace("|", ",").Split(",")

        For i As Integer = 0 To p.Count() - 1
            IP = If(p(i).Contains("-"), Val(p(i).Split("-")(0)), Val(p(i)))
            FP = If(p(i).Contains("-"), Val(p(i).Split("-")(1)), Val(p(i)))
            If wPrefixo >= IP And wPrefixo <= FP Then
                nTipoUnidade = Val(t(i))
                Exit For
            End If
        Next

        FPfiTipoUnidade = nTipoUnidade
    End Function

    ''' <summary>
    ''' Returns the Empresa of the first profile whose ranges contain wPrefixo, or 0.
    ''' </summary>
    Public Shared Function FPfiEmpresa(ByVal lPFI As List(Of PFI), ByVal wPrefixo As Integer) As Integer
        Dim IP, FP As Integer
        Dim nEmpresa As Integer = 0

        For i = 1 To lPFI.Count() - 1
            Dim aPrefixos() As String = lPFI(i).Prefixos.Replace("|", ",").Split(",")
            For Each pf As String In aPrefixos
                IP = If(pf.Contains("-"), Val(pf.Split("-")(0)), Val(pf))
                FP = If(pf.Contains("-"), Val(pf.Split("-")(1)), Val(pf))
                If wPrefixo >= IP And wPrefixo <= FP Then
                    nEmpresa = lPFI(i).Empresa
                    GoTo Fim
                End If
            Next pf
        Next i
Fim:
        FPfiEmpresa = nEmpresa
    End Function

    ''' <summary>
    ''' Returns "" when valid, or a message whose {0} is left for the caller to format. The checks
    ''' run in this order: profile chosen, then company, then type and prefix.
    ''' </summary>
    Public Shared Function FPfiPerfilValido(cPFI As PFI, wEmpresa As Integer, wTipoUnidade As Integer, wPrefixo As Integer) As String
        Dim sRet As String = ""
        Dim ip, fp As Integer

        If cPFI.Perfil = 0 Then
            sRet = "Selecione um perfil{0}"
        Else
            If wEmpresa <> cPFI.Empresa Then
                sRet = "Empresa não permitida neste perfil{0}"
            Else
                ' Here "|" separates groups, and group i of types only permits group i of
                ' prefixes. With TiposUnidade "1,2|3" and Prefixos "10-20|30-40", type 3 at prefix
                ' 35 passes, while type 1 at prefix 35 fails.
                Dim g() As String = cPFI.TiposUnidade.Split("|")
                Dim p() As String = cPFI.Prefixos.Split("|")
                For i As Integer = 0 To g.Count() - 1
                    If Array.IndexOf(g(i).Split(","), wTipoUnidade.ToString) >= 0 Then
                        For Each p2 As String In p(i).Split(",")
                            ip = If(p2.Contains("-"), Val(p2.Split("-")(0)), Val(p2))
                            fp = If(p2.Contains("-"), Val(p2.Split("-")(1)), Val(p2))
                            If wPrefixo >= ip And wPrefixo <= fp Then
                                sRet = ""
                                GoTo Fim
                            End If
                        Next
                    End If
                Next
                ' Reached only when no group matched, because a match jumps straight to Fim.
                sRet = "Tipo unidade/Prefixo não permitidos neste perfil{0}"
            End If
        End If
Fim:
        FPfiPerfilValido = sRet
    End Function

End Class
