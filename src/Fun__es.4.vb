' Shared helpers for text padding and slicing, numeric parsing and formatting, validation of hex
' strings, e-mail lists and CNPJ check digits, Portuguese spelled-out currency amounts, simple
' tag-based XML, and WinForms housekeeping. The string helpers build on each other: F_Repl feeds
' F_StrZero, which F_CNPJ and FExtenso use, and FExtenso calls F_Extenso_g once per three-digit
' group. FFrmWait disables a form and FFrmDefault re-enables it. FFrmSaveWLS writes the per-form
' .ini file that FFrmLoadWLS reads back. FDvwCopy first resets its target grid with FDvwClear.
Imports System.Data.OleDb
Imports System.Net.Mail


Partial Module Funções


    ''' <summary>
    ''' Concatenates Wf_string Wf_qt times, so a count below 1 returns "".
    ''' </summary>
    Public Function F_Repl(ByVal Wf_string As String, ByVal Wf_qt As Double) As String
        Dim wf_cont As Double
        F_Repl = ""
        For wf_cont = 1 To Wf_qt
            F_Repl = F_Repl & Wf_string
        Next
    End Function
    Public Function FValorZ(ByVal wValor As Decimal, ByVal wTamanho As Integer, Optional ByVal wDecimais As Integer = 0) As String
        ' Scales the value so the chosen decimals become integer digits, e.g. 12.345 with 2
        ' decimals and size 6 gives Int(1234.5) = 1234, then "001234".
        Dim wValorFator As Integer = 10 ^ wDecimais
        FValorZ = Int(wValor * wValorFator).ToString.PadLeft(wTamanho, "0")
        ' When the digits do not fit in wTamanho, the result is wTamanho asterisks rather than a
        ' truncated number.
        FValorZ = IIf(FValorZ.Length <= wTamanho, FValorZ, "".PadLeft(wTamanho, "*"))
    End Function
    Public Function F_StrZero(ByVal Wf_valor As String, ByVal Wf_tam As Double) As String
        ' Pads on the left and then keeps only the rightmost Wf_tam characters, so longer input
        ' loses its leading characters: F_StrZero("12345", 3) = "345".
        F_StrZero = Right(F_Repl("0", Wf_tam) & Wf_valor, Wf_tam)
    End Function
    Public Function F_Mid(ByVal Wf_string, ByVal Wf_inicio, Optional ByVal Wf_tam = 999999999) As String
        ' Parameters are untyped. A start below 1 becomes 1 and a negative length becomes 0, and
        ' prefixing "" turns Nothing into an empty string.
        Return Mid("" & Wf_string, IIf(Wf_inicio <= 0, 1, Wf_inicio), IIf(Wf_tam <= 0, 0, Wf_tam))
    End Function
    Public Function F_Right(ByVal Wf_string, ByVal Wf_tam) As String
        Return Right("" & Wf_string, IIf(Wf_tam <= 0, 0, Wf_tam))
    End Function
    Public Function FHexaValido(ByVal wHexa As Object, Optional ByVal Obrigatorio As Boolean = True) As Boolean
        ' Nothing, DBNull and "" are treated alike: they pass only when the value is not
        ' Obrigatorio.
        If wHexa Is Nothing Then Return IIf(Obrigatorio, False, True)
        If IsDBNull(wHexa) Then Return IIf(Obrigatorio, False, True)
        If wHexa.ToString = "" Then Return IIf(Obrigatorio, False, True)
        Dim wHexadecimais As String = wHexa.ToString.ToLower
        For wC As Integer = 0 To wHexadecimais.Length - 1
            ' The text is lower-cased first, so hex digits are accepted in either case, and any
            ' other character fails.
            If "0123456789abcdef".Contains(wHexadecimais(wC)) = False Then Return False
        Next
        Return True
    End Function
    Public Function FEmailValido(ByVal wEmail As String, Optional ByVal Obrigatorio As Boolean = False, Optional ByVal AceitarMaisDeUm As Boolean = False) As Boolean
        ' Semicolons are accepted as list separators by turning them into commas.
        wEmail = wEmail.Replace(";", ",")
        ' An empty value that is Obrigatorio carries on, and constructing MailAddress from ""
        ' throws, which the Catch turns into False.
        If wEmail = "" And Not Obrigatorio Then Return True
        If wEmail.Contains(",") And Not AceitarMaisDeUm Then Return False
        Dim wAsEmail As String() = wEmail.Split(",")
        Dim wEmailAddress As System.Net.Mail.MailAddress
        Dim wCaracteresInvalido As String() = {" ", "*", "+", "=", ";", "/", "<", ">", "(", ")", "[", "]", "{", "}", ".."}
        Try
            For wI As Integer = 0 To wAsEmail.Count - 1
                ' MailAddress is used only for its parse check: a malformed address throws and the
                ' function returns False.
                wEmailAddress = New System.Net.Mail.MailAddress(wAsEmail(wI))
                Dim wParteSeparada As String() = wAsEmail(wI).Split("@")
                If wParteSeparada.Count <> 2 Then Return False
                If wParteSeparada(0) = "" Then Return False
                If wParteSeparada(1).Contains(".") = False Then Return False
                For wC As Integer = 0 To wParteSeparada.Count - 1
                    If wParteSeparada(wC).StartsWith(".") Or wParteSeparada(wC).EndsWith(".") Then Return False
                    For wX As Integer = 0 To wCaracteresInvalido.Count - 1
                        If wParteSeparada(wC).Contains(wCaracteresInvalido(wX)) Then Return False
                    Next
                Next
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' E and Lvw are late-bound. Colunaselecionada is module-level, so the last clicked column is
    ''' shared by every list view using this handler.
    ''' </summary>
    Public Sub F_ColumnClick(ByVal E, ByVal Lvw)
        ' A different column starts ascending, and clicking the same column again toggles the
        ' direction.
        If E.Column <> Colunaselecionada Then
            Colunaselecionada = E.Column
            Lvw.Sorting = System.Data.SqlClient.SortOrder.Ascending
        Else
            If Lvw.Sorting = System.Data.SqlClient.SortOrder.Ascending Then
                Lvw.Sorting = System.Data.SqlClient.SortOrder.Descending
            Else
                Lvw.Sorting = System.Data.SqlClient.SortOrder.Ascending
            End If
        End If
        ' Assigning a new sorter makes the list view re-sort with the chosen column and direction.
        Lvw.ListViewItemSorter = New CompararItensListview(E.Column, CType(Lvw.Sorting, System.Data.SqlClient.SortOrder))
    End Sub

    Public Function F_STOI(ByVal Wf_string As String) As Double
        Dim Wf_cont As Integer, Wf_extra As Object
        Wf_extra = ""
        For Wf_cont = 1 To Len(Wf_string)
            ' Keeps digits only, so signs and separators vanish: "R$ -1.234,56" becomes 123456,
            ' and text without digits returns 0.
            If F_At(Mid(Wf_string, Wf_cont, 1), "1234567890") > 0 Then Wf_extra = Wf_extra & Mid(Wf_string, Wf_cont, 1)
        Next
        Return IIf(Wf_extra = "", 0, Val(Wf_extra))
    End Function
    Public Function F_PTOV(ByVal Wf_porc As String) As String
        ' Turns Brazilian-style percent text into dot-decimal text, e.g. "1.234,5 %" becomes
        ' "1234.5".
        Return Replace(Replace(Replace(Replace(Wf_porc, " ", ""), ".", ""), ",", "."), "%", "")
    End Function
    ''' <summary>
    ''' The return type is undeclared: a Decimal, or text when As_string is set.
    ''' </summary>
    Public Function F_CDEC(ByVal Wf_valor As String, ByVal Optional As_string As Boolean = False)
        Dim Wf_extra As String, Wf_posi As Integer, Wf_cont As Integer, Wf_retorno
        ' A minus sign is kept only when it is the first non-blank character.
        Wf_extra = IIf(Left(Trim(Wf_valor), 1) = "-", "-", "")
        For Wf_cont = 1 To Len(Wf_valor)
            Wf_extra = Wf_extra & IIf(Mid(Wf_valor, Wf_cont, 1) = ",", ",", IIf(Mid(Wf_valor, Wf_cont, 1) >= "0" And Mid(Wf_valor, Wf_cont, 1) <= "9", Mid(Wf_valor, Wf_cont, 1), ""))
        Next
        ' Position of the first comma, taken after non-digits other than commas are stripped.
        Wf_posi = F_At(",", Wf_extra)
        ' All commas are removed and F_Stuff puts back one comma (or none) at the first comma's
        ' position. The leading "0" makes empty input convert to 0, and replacing "0-" with "-0"
        ' moves the sign in front of that zero.
        Wf_retorno = CDec(Replace("0" & F_Stuff(Replace(Wf_extra, ",", ""), Wf_posi, 0, IIf(Wf_posi = 0, "", ",")), "0-", "-0"))
        ' The text form swaps the decimal comma for a dot.
        If As_string Then Wf_retorno = Replace("" & Wf_retorno, ",", ".")
        Return Wf_retorno
    End Function
    Public Function F_CNPJ(ByVal Wf_cnpj As String) As Boolean
        Dim Wf_padrao As String, Wf_cont As Integer, Wf_tmp1 As Integer, Wf_res1 As Integer, Wf_dvalido1 As Integer
        Dim Wf_tmp2 As Integer, Wf_res2 As Integer, Wf_dvalido2 As Integer
        ' Strips punctuation and left-pads to 14 digits. The extra "0" lets empty input still
        ' become fourteen zeros.
        Wf_cnpj = F_StrZero("0" & Replace(Replace(Replace(Replace(Wf_cnpj, ".", ""), ",", ""), "/", ""), "-", ""), 14)
        Wf_padrao = "5678923456789" : Wf_tmp1 = 0 : Wf_tmp2 = 0
        For Wf_cont = 1 To 13
            ' The "0" prefix shifts the number right, so the first weight multiplies zero and the
            ' 12 base digits take weights 2 to 13 of Wf_padrao.
            Wf_tmp1 = Wf_tmp1 + (Val(Mid(("0" & Wf_cnpj), Wf_cont, 1)) * Val(Mid(Wf_padrao, Wf_cont, 1)))
            ' Only the final pass keeps a result. Mod 11 Mod 10 turns a remainder of 10 into digit
            ' 0.
            Wf_res1 = IIf(Wf_cont = 13, Wf_tmp1 Mod 11 Mod 10, 0)
            ' The second digit weighs the 12 base digits plus the freshly computed first digit
            ' against all 13 weights.
            Wf_tmp2 = Wf_tmp2 + (Val(Mid(Left(Wf_cnpj, 12) & Wf_res1, Wf_cont, 1)) * Val(Mid(Wf_padrao, Wf_cont, 1)))
            Wf_res2 = IIf(Wf_cont = 13, Wf_tmp2 Mod 11 Mod 10, 0)
        Next
        Wf_dvalido1 = Wf_res1 : Wf_dvalido2 = Wf_res2
        ' Valid when the last two digits match both computed digits and the number is not all
        ' zeros.
        Return Right(Wf_cnpj, 2) = Wf_dvalido1 & Wf_dvalido2 And Val(Wf_cnpj) <> 0
    End Function

    ''' <summary>
    ''' Accepts digits only, so signs and separators fail while an empty string returns True.
    ''' </summary>
    Public Function F_IsNumeric(ByVal wNumero As String) As Boolean
        Dim wRet As Boolean = True
        For wI As Integer = 0 To wNumero.Length - 1
            If "0123456789".Contains(wNumero.Substring(wI, 1)) = False Then
                wRet = False
                Exit For
            End If
        Next
        Return wRet
    End Function
    Public Function F_MskValor(ByVal Wf_val As String, ByVal Optional Wf_int As Integer = 12, Optional Wf_dec As Integer = 2) As String
        Dim wf_posi As Integer
        Dim wf_retorno As String
        ' Position of the last comma, or one past the end when there is none.
        wf_posi = IIf(F_Rat(",", Wf_val) = 0, Len(Wf_val) + 1, F_Rat(",", Wf_val))
        F_MskValor = Replace(Replace(Wf_val, ",", ""), ".", "")
        ' Separators are removed, a comma goes back at the position shifted left by the removed
        ' count, and Wf_dec zeros are appended so the fraction always has enough digits.
        F_MskValor = "0" & F_Stuff(F_MskValor, wf_posi - (Len(Wf_val) - Len(F_MskValor)) + 1, 0, ",") & F_Repl("0", Wf_dec)
        ' The integer part keeps at most its rightmost Wf_int digits.
        wf_retorno = Trim(F_Right("" & Val(F_MskValor.Split(",")(0)), Wf_int))
        ' Groups thousands with the format pattern and cuts the fraction to Wf_dec digits without
        ' rounding.
        F_MskValor = Format(Val(wf_retorno), "###,###,###,###,###,###,##0") + IIf(Wf_dec = 0, "", ",") + F_MskValor.Split(",")(1).Substring(0, Wf_dec)
    End Function

    Public Function F_Imp_Barra(ByVal Wf_cod_barra As String) As String
        Dim Wf_cont As Integer, Wf_codi As Integer, Wf_cara As String
        ' Lookup table of two-character entries, indexed by the numeric value of each digit pair.
        Wf_cara = "B{JjDjLiBxJwDwBnJmDmQvWdSdYcQtWsSsQhWgSgEvMdGdOcEtMsGsEhMgGgUu[bVb\aUr[qVqUf[eVeBvJdDdLcBtJsDsBh" & _
                  "JgDgRuXbTbZaRrXqTqRfXeTeFuNbHbPaFrNqHqFfNeHeA|IlClKkAzIyCyApIoCoQ{WjSjYiQxWwSwQnWmSmE{MjGjOiEx" & _
                  "MwGwEnMmGm"
        F_Imp_Barra = "("
        For Wf_cont = 1 To 44 Step 2
            ' Each two-digit pair n selects the entry starting at 2n+1, e.g. "07" takes characters
            ' 15 and 16. A non-numeric pair counts as 0.
            Wf_codi = (Val(Mid(Wf_cod_barra, Wf_cont, 2)) * 2) + 1
            F_Imp_Barra = F_Imp_Barra + Mid(Wf_cara, Wf_codi, 2)
        Next
        F_Imp_Barra = F_Imp_Barra + ")"
    End Function
    ''' <summary>
    ''' Spells an amount in words, grouping the integer part by thousands and appending the currency
    ''' name and cents.
    ''' </summary>
    Public Function FExtenso(ByVal Wf_valor As Decimal, Optional MoedaSingular As String = "real", Optional MoedaPlural As String = "reais") As String
        Dim xp01 As String
        Dim Wf_cont As Integer, Wf_extr As String = "", Wf_milh As Integer
        ' Cents are padded to 17 digits, and an inserted "0" makes the two cent digits a third
        ' three-digit group, giving six groups over 18 characters.
        xp01 = F_Stuff(F_StrZero(CStr(Int(Wf_valor * 100)), 17), 16, 0, "0")
        For Wf_cont = 1 To 18 Step 3
            Wf_milh = Mid(xp01, Wf_cont, 3)
            Wf_extr = Wf_extr & F_Extenso_g(F_StrZero(Wf_milh, 3))
            ' (Wf_cont+2)/3 is the group number 1 to 6, used as the line number of the singular or
            ' plural scale word.
            Wf_extr = Wf_extr + IIf(Wf_milh = 1, " " & FMemoLine(wpMilhar, (Wf_cont + 2) / 3, 999999), "")
            Wf_extr = Wf_extr + IIf(Wf_milh > 1, " " & FMemoLine(wpMilhares, (Wf_cont + 2) / 3, 999999), "")
            If Wf_cont <= 10 Then
                If Val(Left(xp01, Wf_cont + 2)) > 0 And Val(Mid(xp01, Wf_cont + 3, 3)) > 0 Then
                    ' Joins with " e " when every group after the next one is zero, or at the
                    ' thousands group when the following group holds exactly two zeros; otherwise
                    ' with ", ".
                    Wf_extr = Wf_extr + IIf(Val(Mid(xp01, Wf_cont + 6)) = 0 Or (Wf_cont = 10 And F_Count("0", Mid(xp01, 13, 3)) = 2), " e ", ", ")
                Else
                    Wf_extr = Wf_extr + IIf(Wf_milh > 0, " ", "")
                End If
            End If
            ' Adds "de " when a large group is non-zero and every lower integer group is zero, so
            ' the currency name follows it.
            Wf_extr = Wf_extr + IIf(Wf_cont = 1 And Wf_milh > 0 And Val(Mid(xp01, 4, 12)) = 0, "de ", "")
            Wf_extr = Wf_extr + IIf(Wf_cont = 4 And Wf_milh > 0 And Val(Mid(xp01, 7, 9)) = 0, "de ", "")
            Wf_extr = Wf_extr + IIf(Wf_cont = 7 And Wf_milh > 0 And Val(Mid(xp01, 10, 6)) = 0, "de ", "")
            ' At the last integer group the currency word is singular only for an integer part of
            ' exactly 1, followed by " e " when cents exist.
            If Wf_cont = 13 And Val(Left(xp01, 15)) > 0 Then
                Wf_extr = Wf_extr & IIf(Val(Left(xp01, 15)) = 1, MoedaSingular, MoedaPlural) & IIf(Val(Right(xp01, 2)) > 0, " e ", " ")
            End If
        Next
        ' FTrim tidies the assembled words, and spaces left before commas are removed.
        FExtenso = Replace(FTrim(Wf_extr, 0), " ,", ",")
    End Function
    ''' <summary>
    ''' A group of 100 becomes "cem". Other groups take hundreds from wpCentenas, 1 to 19 straight
    ''' from wpUnidades, or tens plus " e " plus units. "000" returns "".
    ''' </summary>
    Public Function F_Extenso_g(ByVal Wf_cdu As String) As String
        F_Extenso_g = ""
        If Val(Wf_cdu) = 100 Then
            F_Extenso_g = "cem"
        Else
            If Left(Wf_cdu, 1) <> "0" Then F_Extenso_g = FMemoLine(wpCentenas, Val(Left(Wf_cdu, 1)), 999999)
            F_Extenso_g = F_Extenso_g + IIf(Left(Wf_cdu, 1) <> "0" And Right(Wf_cdu, 2) <> "00", " e ", "")
            If Right(Wf_cdu, 2) <> "00" Then
                If Val(Right(Wf_cdu, 2)) <= 19 Then
                    F_Extenso_g = F_Extenso_g + FMemoLine(wpUnidades, Val(Right(Wf_cdu, 2)), 999999)
                Else
                    F_Extenso_g = F_Extenso_g + FMemoLine(wpDezenas, Val(Mid(Wf_cdu, 2, 1)), 999999)
                    F_Extenso_g = F_Extenso_g + IIf(Mid(Wf_cdu, 2, 1) <> "0" And Right(Wf_cdu, 1) <> "0", " e ", "")
                    F_Extenso_g = F_Extenso_g + IIf(Right(Wf_cdu, 1) <> "0", FMemoLine(wpUnidades, Val(Right(Wf_cdu, 1)), 999999), "")
                End If
            End If
        End If
    End Function

    Public Function F_Count(ByVal Wf_pesquisar As String, ByVal Wf_string As String) As Double
        Dim wf_rest As String = ""
        wf_rest = Wf_string : F_Count = 0
        While F_At(Wf_pesquisar, wf_rest) <> 0
            F_Count = F_Count + 1
            ' Searching resumes after each match, so overlaps are not counted: F_Count("aa",
            ' "aaa") = 1.
            wf_rest = Mid(wf_rest, F_At(Wf_pesquisar, wf_rest) + Len(Wf_pesquisar))
        End While
    End Function
    Public Function FDataVazia(ByVal wData As String) As Boolean
        ' A masked date/time holding only spaces, slashes and colons, such as "  /  /    ", counts
        ' as empty.
        Return wData.Replace(" ", "").Replace("/", "").Replace(":", "") = ""
    End Function

    Public Function F_Xml(ByVal WF_campo As String, ByVal WF_conteudo As String) As String
        Return "<" & LCase(WF_campo) & ">" & WF_conteudo & "</" & LCase(WF_campo) & ">"
    End Function
    Public Function F_Get_Xml(ByVal WF_campo As String, ByVal WF_xml As String) As String
        Dim Wf_tag_ini As String, Wf_tag_fim As String, Wf_pos_ini As Integer, Wf_tam As Integer
        Wf_tag_ini = "<" & LCase(WF_campo) & ">"
        Wf_tag_fim = "</" & LCase(WF_campo) & ">"
        ' Tags are matched on a lower-cased copy, so the search ignores case.
        If F_At(Wf_tag_ini, LCase(WF_xml)) = 0 Or F_At(Wf_tag_fim, LCase(WF_xml)) = 0 Then
            Return ""
        Else
            Wf_pos_ini = F_At(Wf_tag_ini, LCase(WF_xml)) + Len(Wf_tag_ini)
            Wf_tam = F_At(Wf_tag_fim, LCase(WF_xml)) - Wf_pos_ini
            ' Lower-casing keeps positions, so the slice is cut from the original text, keeping
            ' the case of the content between the first opening and first closing tag.
            Return Mid(WF_xml, Wf_pos_ini, Wf_tam)
        End If
    End Function

    Public Function FIsBoolean(ByVal wObjeto As Object) As Boolean
        Return TypeOf wObjeto Is Boolean
    End Function

    Public Sub FFrmWait(ByRef FRM As Form)
        ' Refresh happens before disabling so the wait cursor is painted while the work runs.
        FRM.BringToFront()
        FRM.Cursor = Cursors.WaitCursor
        FRM.Refresh()
        FRM.Enabled = False
    End Sub

    Public Sub FFrmDefault(ByRef FRM As Form, Optional ByVal Close As Boolean = False)
        FRM.Cursor = Cursors.Default
        FRM.Enabled = True
        FRM.Refresh()
        FRM.Focus()
        ' Closing comes last, after the cursor and enabled state are restored.
        If Close Then FRM.Close()
    End Sub

    Public Sub FFrmSaveWLS(ByRef FRM As Form, Optional ByVal wString As String = "")
        Try
            ' One file per form name in wpPastaDocumentos.
            Dim wArquivoIni As String = String.Format("{0}\{1}.ini", wpPastaDocumentos, FRM.Name)
            ' Fields are window state (+0 makes it numeric), X, Y, width, height and the Base64 of
            ' wString, ending with a comma. Write errors are ignored.
            Dim wConteudoIni As String = String.Format("{0},{1},{2},{3},{4},{5},", FRM.WindowState + 0, FRM.Location.X, FRM.Location.Y, FRM.Size.Width, FRM.Size.Height, FUTF8ToBase64(wString))
            IO.File.WriteAllText(wArquivoIni, wConteudoIni)
        Catch ex As Exception
        End Try
    End Sub

    Public Function FFrmLoadWLS(ByRef FRM As Form, Optional ShowMe As Boolean = True, Optional SetMdiParent As Boolean = True) As String
        If SetMdiParent Then
            ' Forms become MDI children of MDIPrincipal, except MDIPrincipal itself.
            If FRM.Name.ToLower <> "mdiprincipal" Then FRM.MdiParent = MDIPrincipal
        End If
        FRM.StartPosition = FormStartPosition.CenterParent
        ' The design-time size becomes the minimum size.
        FRM.MinimumSize = FRM.Size
        Dim wRetorno As String = ""
        Dim wArquivoIni As String = String.Format("{0}\{1}.ini", wpPastaDocumentos, FRM.Name)
        If IO.File.Exists(wArquivoIni) Then
            ' Maximizing briefly measures the largest available size, which bounds the restored
            ' location and size.
            FRM.WindowState = FormWindowState.Maximized
            Dim wTamanhoMaximo = FRM.Size
            ' Default fields are appended so a short file still yields values; an empty file gives
            ' normal state, position (0,0) and 900x500.
            Dim wVetor As String() = (IO.File.ReadAllText(wArquivoIni) & "0,0,0,900,500,,").Split(",")
            FRM.WindowState = Val(wVetor(0))
            Dim wLocalizacao As Point = New Point(Val(wVetor(1)), Val(wVetor(2)))
            Dim wTamanho As Size = New Size(Val(wVetor(3)), Val(wVetor(4)))
            ' Negative coordinates reset to the origin, and positions or sizes beyond the maximum
            ' are ignored.
            If wLocalizacao.X < 0 Or wLocalizacao.Y < 0 Then wLocalizacao = New Point(0, 0)
            If wLocalizacao.X <= wTamanhoMaximo.Width And wLocalizacao.Y <= wTamanhoMaximo.Height Then FRM.Location = wLocalizacao
            If wTamanho.Width <= wTamanhoMaximo.Width And wTamanho.Height <= wTamanhoMaximo.Height Then FRM.Size = wTamanho
            Try
                ' A bad Base64 value falls back to "".
                wRetorno = FBase64toUTF8(wVetor(5))
            Catch ex As Exception
                wRetorno = ""
            End Try
        Else
            ' Only when no saved file exists is the form shown here and HorarioEVersaoCorretos
            ' checked. A failed check closes the form.
            If ShowMe Then FRM.Show()
            If ShowMe Then FRM.Refresh()
            If HorarioEVersaoCorretos() = False Then FRM.Close()
        End If
        Return wRetorno
    End Function
    Public Function FArquivoToBase64String(ByVal wArquivo) As System.Text.StringBuilder
        Dim sBase64 As New Text.StringBuilder
        ' A missing file returns an empty builder.
        If IO.File.Exists(wArquivo) Then
            Dim bytes() As Byte = IO.File.ReadAllBytes(wArquivo)
            sBase64.Append(Convert.ToBase64String(bytes))
        End If
        Return sBase64
    End Function

    ''' <summary>
    ''' Hides the grid and removes its data source, rows, columns and Tag.
    ''' </summary>
    Public Sub FDvwClear(ByRef Dvw As DataGridView)
        Dvw.Visible = False
        Dvw.TabStop = False
        Dvw.DataSource = Nothing
        Dvw.Rows.Clear()
        Dvw.Columns.Clear()
        Dvw.Tag = Nothing
    End Sub
    Public Sub FDvwClear(ByRef aDvw() As DataGridView)
        For Each wDvw In aDvw
            FDvwClear(wDvw)
        Next
    End Sub

    Public Sub FDvwCopy(ByRef DvwDe As DataGridView, ByRef DvwPara As DataGridView)
        'Clear and add Columns
        FDvwClear(DvwPara)
        ' An empty source leaves the target cleared and hidden.
        If DvwDe.RowCount <= 0 Then Exit Sub
        For Each wColuna As DataGridViewColumn In DvwDe.Columns
            ' Columns are added as clones, not the source's own column objects.
            DvwPara.Columns.Add(wColuna.Clone)
        Next
        'Add Rows
        For wL = 0 To DvwDe.RowCount - 1
            DvwPara.Rows.Add()
            For wC = 0 To DvwDe.Columns.Count - 1
                DvwPara(wC, wL).Style = DvwDe(wC, wL).Style
                ' DBNull in a DateTime column becomes DateTime.MinValue shown with format "fff",
                ' so the cell displays milliseconds only.
                If (IsDBNull(DvwDe(wC, wL).Value) And DvwDe(wC, wL).ValueType.Name.Contains("DateTime")) Then
                    DvwPara(wC, wL).Value = DateTime.MinValue
                    DvwPara(wC, wL).Style.Format = "fff"
                Else
                    DvwPara(wC, wL).Value = DvwDe(wC, wL).Value
                End If
            Next
        Next
        'HACK
        DvwPara.Size = New System.Drawing.Size(DvwPara.Size.Width, DvwPara.Size.Height + 1)
        ' Height goes up one pixel and back, so the final size is unchanged.
        DvwPara.Size = New System.Drawing.Size(DvwPara.Size.Width, DvwPara.Size.Height - 1)
        ' The copy gets a fixed set of rows that users cannot add to, delete from or resize.
        DvwPara.AllowUserToAddRows = False
        DvwPara.AllowUserToDeleteRows = False
        DvwPara.AllowUserToResizeRows = False
        DvwPara.Visible = True
        DvwPara.TabStop = True
    End Sub
End Module
