''' <summary>
''' Lets a user look up a driver by prefix, list the voucher number sequences already issued to that
''' driver's registration, reserve a new sequence, and reprint part of an existing one to a printer
''' port. The prefix is checked first: FPrefixoValido fills the driver fields and sets the allowed
''' quantity range. Pesquisar then loads the grid, newest sequence first, and decides whether a new
''' sequence may be generated. Selecting a grid row passes through ExibirBoletos, which sets the
''' reprint bounds and whether printing is allowed. After a new sequence is inserted, Pesquisar runs
''' again, and Sair returns the form to its start state through Inicializar.
''' </summary>
Public Class FRMBLTI2

    Enum ETipoBol
        Unico = 1
    End Enum

    Private wPrefixo As Integer
    Private wSelect As String
    Private wBltSelect As String

    Private wInsert As String
    Private wBltInsert As String

    ''' <summary>
    ''' Only ETipoBol.Unico is ever used, both as the grid filter and as the type of each inserted
    ''' sequence.
    ''' </summary>
    Private wBltTipoBol As Integer = ETipoBol.Unico
    ''' <summary>
    ''' Bounds of the grid row last shown by ExibirBoletos; ImprimirBtn_Click stops without a
    ''' message if the edited range goes outside them.
    ''' </summary>
    Private wBltBoletoInicial As Long
    Private wBltBoletoFinal As Long
    Private wBltDtHrAlt As String

    Private aQtMinimaMaximaExtraPrefixos As String()
    Private wQtMinima As Integer
    Private wQtMaxima As Integer
    Private wQtExtra As Integer
    Private aQtExtraPrefixos As String()

    ''' <summary>
    ''' Driver record loaded by FPrefixoValido; Pesquisar reads its Matricula, and printing reads
    ''' its Nome and Empresa.
    ''' </summary>
    Private cMTR As MTR

    Private Sub FRMBLTI2_Load(sender As Object, e As EventArgs) Handles Me.Load

        Try

            ' The defaults appended after the configured text fill positions the setting leaves
            ' empty, and index 0 is never read. With an empty setting the text is "|10|40|0|",
            ' giving minimum 10, maximum 40, extra 0 and an empty prefix list.
            aQtMinimaMaximaExtraPrefixos = (FOcrSelect("DIVERSOS", "Voucher motorista quantidade", JalviRenSql.Connection, False, "") & "|10|40|0|").Split("|")
            wQtMinima = FInteiro(aQtMinimaMaximaExtraPrefixos(1))
            wQtMaxima = FInteiro(aQtMinimaMaximaExtraPrefixos(2))
            wQtExtra = FInteiro(aQtMinimaMaximaExtraPrefixos(3))
            aQtExtraPrefixos = aQtMinimaMaximaExtraPrefixos(4).Split(",")

            MdiParent = MDIPrincipal

            FTxtGotFocus(MtrPrefixoTxt, "Prefixo,I,1,9999")
            AddHandler MtrPrefixoTxt.LostFocus, AddressOf MtrPrefixoTxt_LostFocus

            FTxtGotFocus(MtrMatriculaTxt, "Numeral da placa,I,0,9999,####")
            ' This starting range is replaced by FPrefixoValido once a valid prefix is known.
            FTxtGotFocus(BltQtBoletosTxt, $"Qt.boletos,I,{wQtMinima},{wQtMaxima}")

            FDvwBotaoDireitoMouse(Dvw)

            ' Inicializar runs before Show, so the form appears already in its start state, and
            ' FFrmLoadWLS runs after it.
            Inicializar()
            Show()

            FFrmLoadWLS(Me, True, True)

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

    End Sub

    Private Sub Inicializar()

        Try

            ' Only the prefix is left editable; every other field stays read-only until a search
            ' succeeds.
            FTxtReadOnly(MtrPrefixoTxt, False, True, True, True, True)
            FTxtReadOnly(MtrMatriculaTxt, True, True, True, True, True)
            FTxtReadOnly(MtrNomeTxt, True, True, True, True, True)
            FTxtReadOnly(MtrPlacaTxt, True, True, True, True, True)
            FTxtReadOnly(BltQtBoletosTxt, True, True, True, True, True)
            FTxtReadOnly(BltBoletoInicialTxt, True, True, True, True, True)
            FTxtReadOnly(BltBoletoFinalTxt, True, True, True, True, True)
            FTxtReadOnly(BltDtHrUsuarioAltTxt, True, True, True, True, True)

            Dvw.Visible = False

            PesquisarBtn.Enabled = True
            NovaSequenciaBtn.Enabled = False
            ImprimirBtn.Enabled = False
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn

            MtrPrefixoTxt.Focus()

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

    End Sub

    Private Sub MtrPrefixoTxt_LostFocus(sender As Object, e As EventArgs) Handles MtrPrefixoTxt.LostFocus
        FPrefixoValido()
    End Sub

    ''' <summary>
    ''' Returns "" when the prefix is usable and an error text otherwise. On LostFocus the result is
    ''' thrown away and only the filled fields matter, while Pesquisar passes it to
    ''' FSemErrosAlertas.
    ''' </summary>
    Private Function FPrefixoValido() As String

        STxtLostFocus(MtrPrefixoTxt)

        FPrefixoValido = ""

        Try

            ' The driver fields are cleared first, so a failed lookup never leaves data from an
            ' earlier prefix on screen.
            MtrMatriculaTxt.Text = ""
            MtrNomeTxt.Text = ""
            MtrPlacaTxt.Text = ""

            ' A failed TryParse also leaves wPrefixo at 0, so text that is not a number and a
            ' prefix of 0 give the same message.
            If Not Integer.TryParse(MtrPrefixoTxt.Text, wPrefixo) Or wPrefixo = 0 Then FPrefixoValido = "Prefixo incorreto" : Exit Function

            cMTR = New MTR(wPrefixo.ToString)
            If cMTR.StatusLeitura = MTR.EStatusLeitura.ErroLinhaNaoExiste Then FPrefixoValido = "Prefixo inexistente" : Exit Function
            MtrMatriculaTxt.Text = CStr(cMTR.Matricula)
            MtrNomeTxt.Text = cMTR.Nome
            MtrPlacaTxt.Text = cMTR.Placa
            ' For a driver who is not active, the message uses the part after the first hyphen of
            ' that status entry in aMtrSituacao.
            FPrefixoValido = If(cMTR.Situacao <> MTR.ESituacao.Ativo, "Prefixo " & aMtrSituacao(cMTR.Situacao).Split("-")(1), "")

            If FPrefixoValido = "" Then
                ' The extra ceiling replaces the normal maximum only when it is positive and the
                ' prefix appears in the configured comma list. With extra 60 and list "12,30",
                ' prefix 12 allows minimum to 60, while prefix 13 keeps minimum to maximum.
                If wQtExtra > 0 And aQtExtraPrefixos.Contains(wPrefixo.ToString) Then
                    FTxtGotFocus(BltQtBoletosTxt, $"Qt.boletos,I,{wQtMinima},{wQtExtra}")
                Else
                    FTxtGotFocus(BltQtBoletosTxt, $"Qt.boletos,I,{wQtMinima},{wQtMaxima}")
                End If
            End If

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

    End Function

    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Pesquisar()
    End Sub

    Private Sub Pesquisar()

        Try

            If Not FSemErrosAlertas(FPrefixoValido(), "") Then Exit Sub

            Dim wUltimoPrefixo As Integer

            ' The prefix is locked once a search starts, because cMTR and the sequence rules below
            ' depend on it.
            FTxtReadOnly(MtrPrefixoTxt, True, False, True, True, True)

            Dim wBltVinculoNca As ULong = 1
            Dim wBltVinculoNcaFinal As ULong = 999999
            ' {0} is a line break. The query filters by registration rather than prefix and sorts
            ' by starting number in descending order, so row 0 holds the most recent sequence.
            wBltSelect = "select BltTipoBol[tipo], BltBoletoInicial[núm.inicial], BltBoletoFinal[núm.final], BltQtBoletos[qt.boletos],{0}" &
                                       "       BltPrefixo[prefixo], BltDtHrAlt[impresso em], BltUsuarioAlt[impresso por] from TB_BLT{0}" &
                                       "       where BltTipoBol={1} and BltBoletoInicial between {2} and {3} and BltMatricula={4} order by BltBoletoInicial desc"
            wSelect = String.Format(wBltSelect, vbCrLf, wBltTipoBol, wBltVinculoNca, wBltVinculoNcaFinal, cMTR.Matricula)

            If FDvwFill(Dvw, JalviRenSql.Connection, wSelect, "", True, False, True, "") Then ' Capturando a dt/hr do último boleto impresso
                ExibirBoletos(0)
            End If
            ' With no rows, the date falls back to 30 days ago, which is past the 7-day limit
            ' below, so a new sequence is allowed.
            wBltDtHrAlt = If(Dvw.RowCount <> 0, Dvw("impresso em", 0).Value.ToString, Today.Date.AddDays(-30).ToString)
            wUltimoPrefixo = If(Dvw.RowCount = 0, 0, FInteiro(Dvw("prefixo", 0).Value))
            FTxtReadOnly(BltQtBoletosTxt, False, False, True, True, True)
            PesquisarBtn.Enabled = False
            ' A new sequence is allowed if the newest one belongs to another prefix or was printed
            ' at least 7 days ago. For example, the same prefix printed 3 days ago disables the
            ' button, and a new driver with no rows gets prefix 0, which always differs.
            NovaSequenciaBtn.Enabled = wPrefixo <> wUltimoPrefixo Or Today.Date.Subtract(CDate(wBltDtHrAlt)).Days >= 7

            BltQtBoletosTxt.Focus()

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

    End Sub

    ''' <summary>
    ''' Clicking a row reloads its values into the detail fields; a missing cell or a header row is
    ''' ignored.
    ''' </summary>
    Private Sub Dvw_CurrentCellChanged(sender As Object, e As EventArgs) Handles Dvw.CurrentCellChanged

        If Dvw.CurrentCell Is Nothing Then Exit Sub
        Dim wDvwcell = Dvw.CurrentCell
        If wDvwcell.RowIndex < 0 Then Exit Sub
        ExibirBoletos(wDvwcell.RowIndex)

    End Sub

    Private Sub ExibirBoletos(RowIndex As Integer)

        Try

            BltQtBoletosTxt.Text = Dvw("qt.boletos", RowIndex).Value.ToString
            BltBoletoInicialTxt.Text = Dvw("núm.inicial", RowIndex).Value.ToString
            BltBoletoFinalTxt.Text = Dvw("núm.final", RowIndex).Value.ToString
            BltDtHrUsuarioAltTxt.Text = Dvw("impresso em", RowIndex).Value.ToString & " " & Dvw("impresso por", RowIndex).Value.ToString

            ' Reprint is allowed only to the user who printed the sequence. The day after the
            ' print date is passed through FProximoDiaUtil with the fixed holidays, and the result
            ' must not be earlier than today.
            ImprimirBtn.Enabled = Dvw("impresso por", RowIndex).Value.ToString = wpLogin And
                                  FProximoDiaUtil(CDate(FData(Dvw("impresso em", RowIndex).Value, False)).AddDays(1), aFeriadosFixos) >= Today.Date

            FTxtReadOnly(BltBoletoInicialTxt, False, False, True, True, True)
            FTxtReadOnly(BltBoletoFinalTxt, False, False, True, True, True)
            ' Both boxes may only take values inside the selected sequence, so a reprint cannot
            ' reach numbers outside it.
            FTxtGotFocus(BltBoletoInicialTxt, $"Boleto inicial,I,{BltBoletoInicialTxt.Text},{BltBoletoFinalTxt.Text}")
            FTxtGotFocus(BltBoletoFinalTxt, $"Boleto final,I,{BltBoletoInicialTxt.Text},{BltBoletoFinalTxt.Text}")
            wBltBoletoInicial = CLng(BltBoletoInicialTxt.Text)
            wBltBoletoFinal = CLng(BltBoletoFinalTxt.Text)

            ' Enter prints when a reprint is allowed, and otherwise triggers the new sequence
            ' button.
            AcceptButton = If(ImprimirBtn.Enabled, ImprimirBtn, NovaSequenciaBtn)

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

    End Sub

    Private Sub NovaSequenciaBtn_Click(sender As Object, e As EventArgs) Handles NovaSequenciaBtn.Click

        Try

            STxtLostFocus(MtrMatriculaTxt)
            STxtLostFocus(BltQtBoletosTxt)
            ' Continues only when the quantity box tag holds the "|OK" mark after STxtLostFocus
            ' has run on it.
            If Not BltQtBoletosTxt.Tag.ToString.Contains("|OK") Then Exit Sub

            If MtrMatriculaTxt.Text = "" Then FSemErrosAlertas("Informe nome/departamento de quem solicitou os boletos", "") : Exit Sub
            ' The quantity must be a multiple of ten, so 30 passes and 25 is refused.
            If BltQtBoletosTxt.Text Mod 10 <> 0 Then FSemErrosAlertas("A quantidade deve ser múltipla de 10", "") : Exit Sub
            If MessageBox.Show("Gera nova seqüencia de boletos?", wpProjeto, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub

            ' The next number follows the highest final number up to 999999 in the whole table,
            ' with no filter by type or registration. If the last final is 1200 and the quantity
            ' is 30, the new sequence is 1201 to 1230. A range past 999999 is not inserted; a
            ' status text is returned instead.
            wBltInsert = "declare @TipoBol tinyint={1}{0}" &
                         "declare @BoletoInicial bigint{0}" &
                         "declare @BoletoFinal bigint{0}" &
                         "declare @QtBoletos smallint={2}{0}" &
                         "declare @Matricula int={3}{0}" &
                         "declare @Prefixo smallint={4}{0}" &
                         "declare @DtHrAlt datetime=SysDateTime(){0}" &
                         "declare @UsuarioAlt varchar(50)={5}{0}" &
                         "declare @UltimoBoleto bigint{0}" &
                         "{0}" &
                         "set @BoletoFinal=999999{0}" &
                         "select top 1 @UltimoBoleto=BltBoletoFinal from TB_BLT where BltBoletoFinal<=@BoletoFinal order by BltBoletoFinal desc{0}" &
                         "{0}" &
                         "if @UltimoBoleto is null{0}" &
                         "    set @BoletoInicial=1{0}" &
                         "else{0}" &
                         "    set @BoletoInicial=@UltimoBoleto+1{0}" &
                         "{0}" &
                         "set @BoletoFinal=@BoletoInicial+@QtBoletos-1{0}" &
                         "{0}" &
                         "if @BoletoFinal<=999999{0}" &
                         "    begin{0}" &
                         "        insert TB_BLT (BltTipoBol, BltBoletoInicial, BltBoletoFinal, BltQtBoletos, BltMatricula, BltPrefixo, BltDtHrAlt, BltUsuarioAlt){0}" &
                         "                      values (@TipoBol, @BoletoInicial, @BoletoFinal, @QtBoletos, @Matricula, @Prefixo, @DtHrAlt, @UsuarioAlt){0}" &
                         "        select ''[status], @BoletoInicial[inicial], @BoletoFinal[final]{0}" &
                         "    end{0}" &
                        "else{0}" &
                        "    select 'Numeração exede 999.999'[status], @BoletoInicial[inicial], @BoletoFinal[final]{0}"
            wInsert = String.Format(wBltInsert, vbCrLf, wBltTipoBol, CLng(BltQtBoletosTxt.Text), CLng(MtrMatriculaTxt.Text), CLng(MtrPrefixoTxt.Text), FSqlStr(wpLogin, True, ""))
            ' The scalar is the status column: empty after an insert, or the overflow text
            ' otherwise. Pesquisar then reloads the grid and the button states.
            Dim wStatus = CStr(FSqlExecuteScalar(wInsert))
            FSemErrosAlertas(wStatus, "")
            Pesquisar()

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

    End Sub

    Private Sub ImprimirBtn_Click(sender As Object, e As EventArgs) Handles ImprimirBtn.Click

        Try

            Dim wPasta As String = $"{wpPastaDocumentos}\Arquivo.bat"
            Dim wArquivo As String = $"{wpPastaDocumentos}\Arquivo.txt"
            ' The printer template setting is split on "|", one entry per company index.
            Dim aBltModfImpr As String() = FTexto(FOcrSelect("Voucher motorista padrão EPSON"), 0).Split("|")
            Dim wEmpresa As String
            Dim wDvwCell = Dvw.CurrentCell
            Dim wSelecionadoOk = True
            If aBltModfImpr(0) = "" Then FMsg("Não encontrada a configuração do modelo do voucher", MessageBoxIcon.Exclamation) : Exit Sub
            If wDvwCell Is Nothing Then wSelecionadoOk = False
            ' The checks are nested so that RowIndex is never read from a missing cell; selecting
            ' more than one row also counts as no valid selection.
            If wSelecionadoOk Then If wDvwCell.RowIndex < 0 Then wSelecionadoOk = False
            If wSelecionadoOk Then If Dvw.SelectedRows.Count > 1 Then wSelecionadoOk = False
            If Not wSelecionadoOk Then FSemErrosAlertas("Selecione a seqüencia a ser impressa", "") : Exit Sub

            Dim wTextoImpr As String = ""
            Dim wBoleto1 As Long
            Dim wBoleto2 As Long
            Dim wNúmero As String
            Dim wPrefixo As String
            Dim wNome As String
            Dim wPlaca As String
            Dim wOBS As String

            STxtLostFocus(BltBoletoInicialTxt)
            STxtLostFocus(BltBoletoFinalTxt)
            If Not BltBoletoInicialTxt.Tag.ToString.Contains("|OK") Or Not BltBoletoFinalTxt.Tag.ToString.Contains("|OK") Then Exit Sub
            ' Edited bounds outside the sequence saved by ExibirBoletos stop the print with no
            ' message.
            If Val(BltBoletoInicialTxt.Text) < wBltBoletoInicial Or Val(BltBoletoFinalTxt.Text) > wBltBoletoFinal Then Exit Sub
            If Val(BltBoletoFinalTxt.Text) < Val(BltBoletoInicialTxt.Text) Then FSemErrosAlertas("O número final não pode ser menor que o número inicial", "") : Exit Sub
            If FYesNo("A impressora está com status OK para prosseguir?", MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
            wBoleto1 = BltBoletoInicialTxt.Text
            wBoleto2 = BltBoletoFinalTxt.Text
            ' The prefix is padded to three digits, so 7 becomes "007", and the name is cut to at
            ' most 65 characters before accents are removed.
            wPrefixo = MtrPrefixoTxt.Text.PadLeft(3, "0")
            wNome = FSemAcentos(cMTR.Nome.PadRight(65).Substring(0, 65).Trim, 0, False)
            wPlaca = MtrPlacaTxt.Text
            wOBS = FSemAcentos(FTexto(FOcrSelect("Voucher motorista obs fixa"), 0), 0, False)
            ' Entry 0 is used when there is only one template or the driver's company index is
            ' past the last entry. With three entries, company 2 uses entry 2 and company 5 uses
            ' entry 0.
            wEmpresa = aBltModfImpr(If(aBltModfImpr.Length = 1 Or cMTR.Empresa > aBltModfImpr.Length - 1, 0, cMTR.Empresa))
            For wNúmeroá = wBoleto1 To wBoleto2
                ' Each number is padded to five digits and followed by its FDcModulo11 digit, so
                ' 42 becomes "00042-" plus that digit.
                wNúmero = $"{wNúmeroá.ToString.PadLeft(5, "0")}-{FDcModulo11(CStr(wNúmeroá))}"
                wTextoImpr &= FTextoImpressao(wEmpresa, "Boleto,Prefixo,Placa,Nome,Obs", New String() {wNúmero, wPrefixo, wPlaca, wNome, wOBS})
            Next
            ' The text is written to a file, and a batch file copies it in binary mode to lpt2.
            ' Shell starts the batch file without waiting, so the form does not wait for printing.
            IO.File.WriteAllText(wArquivo, FSemAcentos(wTextoImpr, 0, False))
            IO.File.WriteAllText(wPasta, $"@echo off{vbCrLf}copy /b ""{wArquivo}"" lpt2{vbCrLf}exit{vbCrLf}")
            Shell("""" & wPasta & """", AppWinStyle.NormalNoFocus, False, -1)

        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        ' In the start state Sair closes the form; after a search it only resets the form through
        ' Inicializar.
        If PesquisarBtn.Enabled Then
            Close()
        Else
            Inicializar()
        End If
    End Sub

    Private Sub FRMBLTI2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the window state with FFrmSaveWLS; FFrmLoadWLS is called in the Load handler.
        FFrmSaveWLS(Me, "")
    End Sub

End Class
