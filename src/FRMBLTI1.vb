' Lets an operator look up a contract, list the voucher sequences already issued for it, create a
' new numbered sequence, and print it or produce a protocol letter and an envelope as HTML. Each
' voucher number is the contract times 1,000,000 plus a sequence from 1 to 999999, so one contract
' owns one million-number block. FContratoValido loads the contract, its billing contract and its
' company into cCLD, cCobranca and cEPR. Pesquisar then fills the grid. Selecting a grid row runs
' ExibirBoletos, which loads cBLT and the range bounds that the print, protocol and envelope
' buttons depend on. Inicializar returns the form to the contract-entry state.
Imports System.IO

Public Class FRMBLTI1
    '==============================================================================================================
    ' Impressao devouchers para empresas
    '==============================================================================================================
    Dim wSelect As String
    Dim wBltSelect As String
    Dim wInsert As String
    Dim wBltInsert As String
    ''' <summary>
    ''' Voucher type used both to filter the grid query and as the type of every inserted sequence.
    ''' </summary>
    Dim wBltTipoBol As Integer = 1 'ETipoBol.Unico
    Enum ETipoBol
        Unico = 1
    End Enum
    ''' <summary>
    ''' Bounds of the sequence selected in the grid. ImprimirBtn_Click re-checks the typed print
    ''' range against them.
    ''' </summary>
    Dim wBltBoletoInicial, wBltBoletoFinal As Long
    ''' <summary>
    ''' Print column widths read from configuration on load. Name, cost centre and obs are padded or
    ''' cut to these lengths on each voucher.
    ''' </summary>
    Dim wTamanhoDoNome, wTamanhoDoCc, wTamanhoDaObs As Byte, wTracos As String
    Dim DvwCell As DataGridViewCell
    Dim wStatus As String
    Dim wBoletoInicial, wBoletoFinal As Long
    Dim wBoleto As Integer
    Dim wBltContrato, wBltObs, wBltCc, wBoletoTeste, wBoletos, wBltBoleto As String
    Dim cBLT As New BLT
    Dim cEPR As New EPR
    ''' <summary>
    ''' cCobranca is the contract whose address is used for the protocol and envelope. It is the
    ''' contract's Cobranca contract, or the contract itself when Cobranca is 0.
    ''' </summary>
    Dim cCLD, cCobranca As New CLD
    Private Sub FRMBLTI1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' A missing configuration value falls back to 50, 20 and 100 characters.
            wTamanhoDoNome = FInteiroDefault(FInteiro(FOcrSelect("FRMBLTI1-tamanho do nome da empresa")), 50)
            wTamanhoDoCc = FInteiroDefault(FInteiro(FOcrSelect("FRMBLTI1-tamanho do CC")), 20)
            wTamanhoDaObs = FInteiroDefault(FInteiro(FOcrSelect("FRMBLTI1-tamanho da obs")), 100)
            ' Each spec string gives a label, a kind and a min/max range. The later checks for
            ' "|OK" in each box's Tag rely on these being set here.
            FTxtGotFocus(CldContratoTxt, "Contrato,I,1,999999")
            AddHandler CldContratoTxt.LostFocus, AddressOf CldContratoTxt_LostFocus
            FTxtGotFocus(BltSolicitanteTxt, "Solicitante,TA,0,100")
            FTxtGotFocus(BltObsTxt, "Obs,TRTRIM,0,100")
            FTxtGotFocus(BltCcTxt, "C.Custo,T,0,25")
            FTxtGotFocus(BltQtBoletosTxt, "Qt.vouchers,I,1,9999")
            FDvwBotaoDireitoMouse(Dvw)
            Inicializar()
            FFrmLoadWLS(Me, True, True)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Resets to the contract-entry state: only the contract box is editable, the grid is hidden,
    ''' and only Search is enabled. Enter triggers Search and Esc triggers Exit.
    ''' </summary>
    Private Sub Inicializar()
        Try
            FTxtReadOnly(CldContratoTxt, False, True, True, True, True)
            FTxtReadOnly(CldNomeTxt, True, True, True, True, True)
            FTxtReadOnly(BltSolicitanteTxt, True, True, True, True, True)
            FTxtReadOnly(BltObsTxt, True, True, True, True, True)
            FTxtReadOnly(BltCcTxt, True, True, True, True, True)
            FTxtReadOnly(BltQtBoletosTxt, True, True, True, True, True)
            FTxtReadOnly(BltBoletoInicialTxt, True, True, True, True, True)
            FTxtReadOnly(BltBoletoFinalTxt, True, True, True, True, True)
            FTxtReadOnly(BltDtHrUsuarioAltTxt, True, True, True, True, True)
            Dvw.Visible = False
            PesquisarBtn.Enabled = True
            NovaSequenciaBtn.Enabled = False
            ImprimirBtn.Enabled = False
            ProtocoloBtn.Enabled = False
            EnvelopeBtn.Enabled = False
            AcceptButton = PesquisarBtn
            CancelButton = SairBtn
            CldContratoTxt.Focus()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub CldContratoTxt_LostFocus(sender As Object, e As EventArgs) Handles CldContratoTxt.LostFocus
        FContratoValido()
    End Sub
    ''' <summary>
    ''' Returns an empty string when the contract can be used, otherwise a message. As side effects
    ''' it reloads cCLD, cCobranca and cEPR and fills the name, requester and obs boxes.
    ''' </summary>
    Private Function FContratoValido() As String
        STxtLostFocus(CldContratoTxt)
        EmpresaPbx.ImageLocation = Nothing
        FContratoValido = ""
        Try
            CldNomeTxt.Text = ""
            ' The Tag gets "|OK" only when STxtLostFocus accepted the text under the
            ' "Contrato,I,1,999999" spec.
            If Not CldContratoTxt.Tag.ToString.Contains("|OK") Then
                FContratoValido = "Contrato incorreto"
                Exit Function
            End If
            cCLD = New CLD(CInt(FInteiro(CldContratoTxt.Text)))
            cCobranca = New CLD(If(cCLD.Cobranca = 0, cCLD.Contrato, cCLD.Cobranca))
            cEPR = New EPR(cCLD.Empresa)
            If cCLD.StatusLeitura = EStatusLeitura.Ok Then
                CldNomeTxt.Text = cCLD.Nome
                BltSolicitanteTxt.Text = cCLD.Contato
                BltObsTxt.Text = cCLD.ObsBoleto
                ' The grid is sorted newest first, so row 0 holds the most recent requester and
                ' obs. When present and of this contract, they replace the contract defaults.
                If Dvw.Rows.Count > 0 AndAlso FInteiro(Dvw.Item("núm.inicial", 0).Value) \ 1000000 = cCLD.Contrato Then BltSolicitanteTxt.Text = Dvw.Item("solicitante", 0).Value.ToString
                If Dvw.Rows.Count > 0 AndAlso FInteiro(Dvw.Item("núm.inicial", 0).Value) \ 1000000 = cCLD.Contrato Then BltObsTxt.Text = Dvw.Item("obs", 0).Value.ToString
                ' For a non-normal situation, the message uses the text after the first "-" of the
                ' aCldSituacao entry.
                FContratoValido = If(cCLD.Situacao = ECldSituacao.Normal, "", "Contrato " & aCldSituacao(cCLD.Situacao).Split("-")(1))
            Else
                FContratoValido = "Contrato inexistente"
            End If
            ' Logo load failures are swallowed so that a bad or missing image never blocks
            ' contract validation.
            Try
                If cCLD.Situacao >= ECldSituacao.Normal And cCLD.Empresa > 0 Then
                    EmpresaPbx.Load(lEmpresaDados(cCLD.Empresa).UrlLogo)
                    EmpresaPbx.Visible = True
                End If
            Catch exy As Exception
            End Try
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Function
    Private Sub PesquisarBtn_Click(sender As Object, e As EventArgs) Handles PesquisarBtn.Click
        Pesquisar()
    End Sub
    ''' <summary>
    ''' Runs only when FContratoValido returns no message. It then locks the contract, lists its
    ''' sequences and unlocks the fields used to create a new sequence.
    ''' </summary>
    Private Sub Pesquisar()
        Try
            If Not FSemErrosAlertas(FContratoValido, "") Then Exit Sub
            FTxtReadOnly(CldContratoTxt, True, False, True, True, True)
            ' ULong is used because the contract times 1,000,000 can exceed the Integer range. For
            ' example, contract 999999 gives 999999000001 to 999999999999.
            Dim Cld1, Cld9 As ULong
            Cld1 = cCLD.Contrato
            Cld1 *= 1000000
            Cld1 += 1
            Cld9 = cCLD.Contrato
            Cld9 *= 1000000
            Cld9 += 999999
            ' Filtering on the contract's million-number block shows every sequence of that
            ' contract. Sorting descending puts the newest in row 0, which FContratoValido reads.
            wBltSelect = "select BltTipoBol[tipo], BltBoletoInicial[núm.inicial], BltBoletoFinal[núm.final], BltQtBoletos[qt.vouchers]," &
                         "{0}       BltCc[c.custo], BltSolicitante[solicitante], BltObs[obs], BltDtHrAlt[impresso em], BltUsuarioAlt[impresso por]" &
                         "{0}       from TB_BLT where BltTipoBol={1} and BltBoletoInicial between {2} and {3} order by BltBoletoInicial desc"
            wSelect = String.Format(wBltSelect, vbNewLine, wBltTipoBol, Cld1, Cld9)
            FDvwFill(Dvw, JalviRenSql.Connection, wSelect, "", True, False, True, "")
            FTxtReadOnly(BltSolicitanteTxt, False, False, True, True, True)
            FTxtReadOnly(BltObsTxt, False, False, True, True, True)
            FTxtReadOnly(BltCcTxt, False, False, True, True, True)
            FTxtReadOnly(BltQtBoletosTxt, False, False, True, True, True)
            PesquisarBtn.Enabled = False
            NovaSequenciaBtn.Enabled = True
            AcceptButton = NovaSequenciaBtn
            BltSolicitanteTxt.Focus()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the detail boxes and button states in step with the selected grid row.
    ''' </summary>
    Private Sub Dvw_CurrentCellChanged(sender As Object, e As EventArgs) Handles Dvw.CurrentCellChanged
        If Dvw.CurrentCell Is Nothing Then Exit Sub
        With Dvw.CurrentCell
            If .RowIndex < 0 Then Exit Sub
            ExibirBoletos(.RowIndex)
        End With
    End Sub
    Private Sub Dvw_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dvw.CellDoubleClick
        Try
            ' Only users with the Gestor flag who double-click the "impresso em" column get a
            ' response. Sequences printed more than 7 days ago are refused with their own message.
            If Gestor AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso Dvw.Columns(e.ColumnIndex).HeaderText = "impresso em" Then
                Dim wBoleto As Long = FInteiro(Dvw.Item("núm.inicial", e.RowIndex).Value)
                Dim wValor As DateTime = FDataHora(Dvw.Item("impresso em", e.RowIndex).Value, True)
                If DateDiff(DateInterval.Day, wValor, Now.Date) > 7 Then FMsg("Sequencia gerada há mais de 7 dias", MessageBoxIcon.Exclamation) : Exit Sub
                FMsg("Opção não disponível", MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Loads the sequence for the given grid row by type and start number into cBLT and shows it.
    ''' It also narrows the start and end boxes to that sequence's range, so a partial reprint
    ''' cannot go outside it.
    ''' </summary>
    Private Sub ExibirBoletos(ByVal RowIndex As Integer)
        Try
            cBLT = New BLT(CByte(FInteiro(Dvw.Item("tipo", RowIndex).Value)), FInteiro(Dvw.Item("núm.inicial", RowIndex).Value))
            BltSolicitanteTxt.Text = cBLT.Solicitante
            BltObsTxt.Text = cBLT.Obs
            BltCcTxt.Text = cBLT.Cc
            BltQtBoletosTxt.Text = cBLT.QtBoletos
            BltBoletoInicialTxt.Text = cBLT.BoletoInicial
            BltBoletoFinalTxt.Text = cBLT.BoletoFinal
            BltDtHrUsuarioAltTxt.Text = String.Format("impresso em {0} por {1}", cBLT.DtHrAlt.ToShortDateString, cBLT.UsuarioAlt)
            ' And binds tighter than Or here. Master users can always print. Anyone else can print
            ' only if they printed the sequence themselves and today is no later than the working
            ' day FProximoDiaUtil returns for the day after the print date.
            ImprimirBtn.Enabled = Master Or cBLT.UsuarioAlt = wpLogin And FProximoDiaUtil(cBLT.DtHrAlt.Date.AddDays(1), aFeriadosFixos) >= Today.Date
            ProtocoloBtn.Enabled = ImprimirBtn.Enabled
            EnvelopeBtn.Enabled = ImprimirBtn.Enabled
            FTxtReadOnly(BltBoletoInicialTxt, False, False, True, True, True)
            FTxtReadOnly(BltBoletoFinalTxt, False, False, True, True, True)
            ' The allowed range is the sequence's own first and last number, for example 123000051
            ' to 123000100.
            FTxtGotFocus(BltBoletoInicialTxt, String.Format("Boleto inicial,I,{0},{1}", cBLT.BoletoInicial, cBLT.BoletoFinal))
            FTxtGotFocus(BltBoletoFinalTxt, String.Format("Boleto final,I,{0},{1}", cBLT.BoletoInicial, cBLT.BoletoFinal))
            wBltBoletoInicial = cBLT.BoletoInicial
            wBltBoletoFinal = cBLT.BoletoFinal
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Validates the inputs, asks for confirmation, and lets the SQL batch choose the next free
    ''' range and insert it. On success the grid is reloaded.
    ''' </summary>
    Private Sub NovaSequenciaBtn_Click(sender As Object, e As EventArgs) Handles NovaSequenciaBtn.Click
        Try
            STxtLostFocus(BltSolicitanteTxt)
            STxtLostFocus(BltObsTxt)
            STxtLostFocus(BltCcTxt)
            STxtLostFocus(BltQtBoletosTxt)
            If Not BltQtBoletosTxt.Tag.ToString.Contains("|OK") Then Exit Sub
            If BltSolicitanteTxt.Text = "" Then FSemErrosAlertas("Informe nome/departamento de quem solicitou os boletos", "") : Exit Sub

            ' Quantity must be from 10 to 2000 and a multiple of 10. For example, 25 is rejected
            ' and 30 is accepted.
            If BltQtBoletosTxt.Text < 10 Or BltQtBoletosTxt.Text > 2000 Then FSemErrosAlertas("Qt.mínima: 10{0}Qt.máxima: 2000", "") : Exit Sub
            If BltQtBoletosTxt.Text Mod 10 <> 0 Then FSemErrosAlertas("A quantidade deve ser múltipla de 10", "") : Exit Sub
            If MessageBox.Show("Confirma as informações?", wpProjeto, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
            ' The batch finds the highest end number already issued in this contract's block and
            ' starts one after it, or at contract*1000000+1 if none exists. For contract 123 with
            ' 50 vouchers: 123000001 to 123000050, then 123000051 to 123000100. The final check
            ' keeps the range inside the block: ending at 124000009 gives 124000000, which is not
            ' 123000000, so nothing is inserted and a status message is returned.
            wBltInsert = "declare @TipoBol       tinyint={1}{0}" &
                         "        @QtBoletos     smallint={2}{0}" &
                         "        @Contrato      bigint={3}{0}" &
                         "        @Cc            varchar(25)={4}{0}" &
                         "        @Solicitante   varchar(100)={5}{0}" &
                         "        @Obs           varchar(100)={6}{0}" &
                         "        @UsuarioAlt    varchar(50)={7}{0}" &
                         "        @DtHrAlt       datetime=SysDateTime(),{0}" &
                         "        @BoletoInicial bigint,{0}" &
                         "        @BoletoFinal   bigint,{0}" &
                         "        @UltimoBoleto  bigint{0}{0}" &
                         "set     @BoletoFinal=@Contrato*1000000+999999{0}" &
                         "select  top 1 @UltimoBoleto=BltBoletoFinal from TB_BLT{0}" &
                         "        where BltBoletoFinal<=@BoletoFinal and BltContrato=@Contrato order by BltBoletoFinal desc{0}{0}" &
                         "if @UltimoBoleto is null{0}" &
                         "   set @BoletoInicial=@Contrato*1000000+1{0}" &
                         "else{0}" &
                         "   set @BoletoInicial=@UltimoBoleto+1{0}{0}" &
                         "set @BoletoFinal=@BoletoInicial+@QtBoletos-1{0}{0}" &
                         "if @BoletoFinal-(@BoletoFinal%1000000)=@Contrato*1000000{0}" &
                         "   begin{0}" &
                         "     insert TB_BLT (BltTipoBol, BltBoletoInicial, BltBoletoFinal, BltQtBoletos, BltContrato, BltCc, BltSolicitante, BltObs, BltDtHrAlt, BltUsuarioAlt){0}" &
                         "            values (@TipoBol,   @BoletoInicial,   @BoletoFinal,   @QtBoletos,   @Contrato,   @Cc,   @Solicitante,   @Obs,   @DtHrAlt,   @UsuarioAlt){0}" &
                         "     select ''[status], @BoletoInicial[inicial], @BoletoFinal[final]{0}" &
                         "   end{0}" &
                         "else{0}" &
                         "   select 'Numeração exede 999.999'[status], @BoletoInicial[inicial], @BoletoFinal[final]{0}"
            ' The "," argument supplies the separator the declare list needs after each value. The
            ' template itself has commas only on the lines without placeholders.
            wInsert = String.Format(wBltInsert, vbNewLine,
                                    FSqlNumeric(wBltTipoBol, ",", True),
                                    FSqlNumeric(BltQtBoletosTxt.Text, ",", True),
                                    FSqlNumeric(CldContratoTxt.Text, ",", True),
                                    FSqlStr(BltCcTxt.Text, True, ","),
                                    FSqlStr(BltSolicitanteTxt.Text, True, ","),
                                    FSqlStr(BltObsTxt.Text, True, ","),
                                    FSqlStr(wpLogin, True, ","))
            ' The batch's first column is the status. It is empty on success, and on that path
            ' Pesquisar reloads the grid, which shows the new row.
            wStatus = FTexto(FSqlExecuteScalar(wInsert), 0)
            If FSemErrosAlertas(wStatus, "") Then
                Pesquisar()
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the text for every voucher number in the typed range and writes it to a file. A batch
    ''' file then copies that file in binary to lpt2, and Shell starts it without waiting.
    ''' </summary>
    Private Sub ImprimirBtn_Click(sender As System.Object, e As System.EventArgs) Handles ImprimirBtn.Click
        Try
            Dim wImpressora As String = $"{wpPastaDocumentos}\Arquivo.bat"
            Dim wArquivoImpressao As String = $"{wpPastaDocumentos}\Arquivo.txt"
            ' Configuration holds one voucher template per company, separated by "|".
            Dim adTextosImpressao As String() = FOcrSelect("Voucher empresa padrão EPSON").Split("|")
            Dim ok As Boolean = False
            DvwCell = Dvw.CurrentCell
            If cBLT.StatusLeitura = EStatusLeitura.Nok Then Exit Sub
            If adTextosImpressao(0) = "" Then FMsg("Não encontrada a configuração do modelo do voucher", MessageBoxIcon.Exclamation) : Exit Sub

            If DvwCell IsNot Nothing Then
                If DvwCell.RowIndex >= 0 Then
                    If Dvw.SelectedRows.Count = 1 Then ok = True
                End If
            End If
            If Not ok Then FSemErrosAlertas("Selecione a sequência a ser impressa", "") : Exit Sub

            STxtLostFocus(BltBoletoInicialTxt)
            STxtLostFocus(BltBoletoFinalTxt)
            If Not BltBoletoInicialTxt.Tag.ToString.Contains("|OK") Or Not BltBoletoFinalTxt.Tag.ToString.Contains("|OK") Then Exit Sub
            ' Typed values outside the selected sequence's bounds end the method silently.
            If Val(BltBoletoInicialTxt.Text) < wBltBoletoInicial Or Val(BltBoletoFinalTxt.Text) > wBltBoletoFinal Then Exit Sub
            If Val(BltBoletoFinalTxt.Text) < Val(BltBoletoInicialTxt.Text) Then
                FSemErrosAlertas("O número final não pode ser menor que o número inicial", "")
                Exit Sub
            End If
            If FYesNo("A impressora está com status OK para prosseguir?", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
            wBoletoInicial = BltBoletoInicialTxt.Text
            wBoletoFinal = BltBoletoFinalTxt.Text
            wBoleto = 0
            ' The contract is shown with at least 3 digits, for example 7 becomes "007".
            wBltContrato = CldContratoTxt.Text.PadLeft(3, "0")
            Dim wBltNome As String = FSemAcentos(CldNomeTxt.Text.PadRight(wTamanhoDoNome).Substring(0, wTamanhoDoNome).Trim, 0, False)
            ' Unlike the name and cost centre, the obs is not trimmed, so it always prints at
            ' exactly wTamanhoDaObs characters.
            wBltObs = FSemAcentos(Dvw.Item("obs", DvwCell.RowIndex).Value.ToString.PadRight(wTamanhoDaObs).Substring(0, wTamanhoDaObs), 0, False)
            wBltCc = FSemAcentos(Dvw.Item("c.custo", DvwCell.RowIndex).Value.ToString.PadRight(wTamanhoDoCc).Substring(0, wTamanhoDoCc).Trim, 0, False)
            wBoletoTeste = ""
            wBoletos = ""
            wBltBoleto = ""
            ' Uses the template at the company's index. It falls back to entry 0 when there is
            ' only one entry or the index is past the end. With 3 entries, company 2 uses entry 2
            ' and company 5 uses entry 0.
            Dim wTextoImpressao As String = adTextosImpressao((If(adTextosImpressao.Length = 1 Or cCLD.Empresa > adTextosImpressao.Length - 1, 0, cCLD.Empresa)))
            For wNumero As Long = wBoletoInicial To wBoletoFinal
                ' Only the sequence part of the number is printed. For example, 123000051 prints
                ' as 51.
                wBoleto = CInt(wNumero Mod 1000000)
                ' Sequences up to 99 are zero-padded to 3 digits ("051"). Larger ones use the
                ' group-separator format ("1,234"). The suffix after "-" comes from FDcModulo11
                ' over the full number padded to 12 digits.
                wBltBoleto = If(wBoleto <= 99, wBoleto.ToString.PadLeft(3, "0"), Format(wBoleto, "###,##0")) & "-" & FDcModulo11(wNumero.ToString.PadLeft(12, "0"))
                wBoletos += FTextoImpressao(wTextoImpressao, "Boleto,Contrato,Nome,Cc,Obs", {wBltBoleto, wBltContrato, wBltNome, wBltCc, wBltObs})
            Next
            File.WriteAllText(wArquivoImpressao, FSemAcentos(wBoletos, 0, False))
            File.WriteAllText(wImpressora, $"@echo off{vbNewLine}copy /b ""{wArquivoImpressao}"" lpt2{vbNewLine}exit{vbNewLine}")
            Shell("""" & wImpressora & """", AppWinStyle.NormalNoFocus, False, -1)
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills an HTML letter template whose [L] markers become line breaks. It uses company data,
    ''' the contract's name with its billing address, and the selected sequence, then opens the page
    ''' through FExibirHtml.
    ''' </summary>
    Private Sub ProtocoloBtn_Click(sender As Object, e As EventArgs) Handles ProtocoloBtn.Click
        ' Entry 1 is only a placeholder and is overwritten with the filled template.
        Dim aTextos As String() = {"<!doctype html>[L]<html lang='pt-BR'>[L]  <head>[L]    <meta charset='utf-8' />[L]    <title>Protocolo</title>[L]    <style>[L]      * {font-size: 12pt; font-family: calibri; text-align: left;}[L]    </style>[L]  </head>[L]  <body>[L]    <p><img src='[EprUrlLogo]' width=200 /></p>[L]    <p>[EprCidade], [dia] de [mês] de [ano]</p>[L]    <p><b>[CldNome]</b><br />[L]       [CldEnderecoNumeroCompl]<br />[L]       [CldBairro] - [CldCidade] - [CldEstado]<br />[L]       [CldCep]</p>[L]    <p><b>A/C [BltSolicitante]</b></p>[L]    <p>Prezado(a) Senhor(a)</p>[L]    <p>Segue anexo [BltQtBoletos] ([Extenso]) boletos numerados de [BltBoletoInicial] a [BltBoletoFinal].</p>[L]    <p>Sem mais,</p><br /><br />[L]    <p>Atenciosamente</p><br /><br />[L]    <p>[Tracos]<br />[L]       <b>[EprNome]</b><br />[L]       [EprEnderecoNumeroCompl]<br />[L]       [EprBairro] - [EprCidade] - [EprEstado]<br />[L]       [EprCep]</p>[L]  </body>[L]</html>", "---"}
        Try
            aTextos(1) = aTextos(0).Replace("[L]", vbNewLine) _
                               .Replace("[EprUrlLogo]", cEPR.UrlLogo) _
                               .Replace("[EprCidade]", cEPR.Cidade) _
                               .Replace("[dia]", Format(cBLT.DtHrAlt.Date.Day, "00")) _
                               .Replace("[mês]", FMonth(cBLT.DtHrAlt.Date)) _
                               .Replace("[ano]", cBLT.DtHrAlt.Date.Year) _
                               .Replace("[CldNome]", cCLD.Nome) _
                               .Replace("[CldEnderecoNumeroCompl]", cCobranca.EnderecoNumeroCompl) _
                               .Replace("[CldBairro]", cCobranca.Bairro) _
                               .Replace("[CldCidade]", cCobranca.Cidade) _
                               .Replace("[CldEstado]", cCobranca.Estado) _
                               .Replace("[CldCep]", cCobranca.Cep) _
                               .Replace("[BltSolicitante]", cBLT.Solicitante) _
                               .Replace("[BltQtBoletos]", cBLT.QtBoletos) _
                               .Replace("[Extenso]", FExtenso(cBLT.QtBoletos, "", "")) _
                               .Replace("[BltBoletoInicial]", Format(cBLT.BoletoInicial Mod 1000000, "#000")) _
                               .Replace("[BltBoletoFinal]", Format(cBLT.BoletoFinal Mod 1000000, "#000")) _
                               .Replace("[Tracos]", "".PadRight(cEPR.Nome.Length, "_")) _
                               .Replace("[EprNome]", cEPR.Nome) _
                               .Replace("[EprEnderecoNumeroCompl]", cEPR.EnderecoNumeroCompl) _
                               .Replace("[EprBairro]", cEPR.Bairro) _
                               .Replace("[EprCidade]", cEPR.Cidade) _
                               .Replace("[EprEstado]", cEPR.Estado) _
                               .Replace("[EprCep]", cEPR.Cep)
            FExibirHtml($"{wpPastaDocumentos}\protocolo.html", aTextos(1))
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds an envelope page addressed to the contract at its billing address, attention of the
    ''' requester. The company's sender block is included only when RemetenteChk is checked.
    ''' </summary>
    Private Sub EnvelopeBtn_Click(sender As Object, e As EventArgs) Handles EnvelopeBtn.Click
        Dim aTextos As String() = {"    <p><b>Remetente:</b></p>[L]    <p>[EprNome]<br />[L]       [EprEnderecoNumeroCompl]<br />[L]       [EprBairro] - [EprCidade] - [EprEstado]<br />[L]       [EprCep]</p>[L]", "---"}
        Dim aTextos2 As String() = {"<!doctype html>[L]<html lang='pt-BR'>[L]  <head>[L]    <meta charset='utf-8' />[L]    <title>Envelope</title>[L]    <style>[L]      * {font-size: 12pt; font-family: calibri; text-align: left;}[L]    </style>[L]  </head>[L]  <body>[L]    <p><b>Destinatário(a):</b></p>[L]    <p>[CldNome]</b><br />[L]       A/C [BltSolicitante]<br />[L]       [CldEnderecoNumeroCompl]<br />[L]       [CldBairro] - [CldCidade] - [CldEstado]<br />[L]       [CldCep]</p><br /><br /><br /><br /><br />[L][Remetente]  </body>[L]</html>", "---"}
        Try
            aTextos(1) = aTextos(0).Replace("[L]", vbNewLine) _
                                   .Replace("[EprNome]", cEPR.Nome) _
                                   .Replace("[EprEnderecoNumeroCompl]", cEPR.EnderecoNumeroCompl) _
                                   .Replace("[EprBairro]", cEPR.Bairro) _
                                   .Replace("[EprCidade]", cEPR.Cidade) _
                                   .Replace("[EprEstado]", cEPR.Estado) _
                                   .Replace("[EprCep]", cEPR.Cep)
            aTextos2(1) = aTextos2(0).Replace("[L]", vbNewLine) _
                                     .Replace("[CldNome]", cCLD.Nome) _
                                     .Replace("[BltSolicitante]", cBLT.Solicitante) _
                                     .Replace("[CldEnderecoNumeroCompl]", cCobranca.EnderecoNumeroCompl) _
                                     .Replace("[CldBairro]", cCobranca.Bairro) _
                                     .Replace("[CldCidade]", cCobranca.Cidade) _
                                     .Replace("[CldEstado]", cCobranca.Estado) _
                                     .Replace("[CldCep]", cCobranca.Cep) _
                                     .Replace("[Remetente]", If(RemetenteChk.Checked, aTextos(1), ""))
            FExibirHtml($"{wpPastaDocumentos}\envelope.html", aTextos2(1))
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' Esc is mapped here as well. Before a search it closes the form; after a search it only
    ''' returns to contract entry.
    ''' </summary>
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        If PesquisarBtn.Enabled Then
            Close()
        Else
            Inicializar()
        End If
    End Sub
    Private Sub FRMBLTI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub

End Class
