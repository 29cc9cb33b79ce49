' Validates the driver form and saves it as a TB_MTR row. FGravarDados is the entry point and
' accepts only wOperacao 1 (insert) or 2 (update). It runs FDadosDoMotoristaCorretos,
' FVerificacaoDoCep, FDadosDaContaCorretos and FDadosDiversosCorretos in that order, stops at the
' first failure and switches Tbc to the tab that holds the bad data. It then checks in the
' database that the Wappa and Rappi Pay IDs are not used by another matrícula, builds an insert or
' update statement from column/value entries, runs it and reinitializes the form. Messages are
' collected in wErros and wAlertas, and the Boolean result of FSemErrosAlertas decides whether the
' save goes on.
Option Explicit On

Imports System.IO
Imports System.Data.SqlClient

Partial Public Class FRMMTRI3
    Inherits System.Windows.Forms.Form

    Private wPrefixo As Integer
    Private wSelect As String
    Private wInsertUpdate As String
    ''' <summary>
    ''' 1 builds an insert and 2 builds an update; FGravarDados stops on any other value.
    ''' </summary>
    Private wOperacao As Integer
    Private DadosDoMotoristaCorretos As Boolean
    Private wAlertas As String
    Private wErros As String
    ''' <summary>
    ''' While this still holds Nothing (Date.MinValue), MtrDesligamento is written as NULL.
    ''' </summary>
    Private wMtrDesligamento As Date
    ''' <summary>
    ''' FVerificacaoDoCep takes this field ByRef, so the lowercased, accent-stripped text it
    ''' computes is written back here.
    ''' </summary>
    Private wComplementoParaVerificarCep As String

    ''' <summary>
    ''' Returns "" when the house number fits the CEP's range text, or a message when it does not.
    ''' For example, "de 8 a 330 par" gives a lower bound of 8, an upper bound of 330 and even
    ''' numbers only, so number 15 fails and the result is "CEP válido para números de 8 a 330 par".
    ''' </summary>
    Public Shared Function FVerificacaoDoCep(ByRef NumeroTxt As TextBox, ByRef wComplementoParaVerificarCep As String) As String
        Dim wCepOk As Boolean = True
        Try
            ' An empty range text means no restriction, and leaving the Try falls through to
            ' return "".
            If wComplementoParaVerificarCep = "" Then
                Exit Try
            End If
            wComplementoParaVerificarCep = FSemAcentos(wComplementoParaVerificarCep.ToLower, 0, False)
            Dim wNumeroDe As Integer = 0
            Dim wNumeroAte As Integer = 999999999
            Dim wDeveTerNumeroPar = False
            Dim wDeveTerNumeroImpar = False
            If wComplementoParaVerificarCep.EndsWith(" par") Then
                wDeveTerNumeroPar = True
            End If
            If wComplementoParaVerificarCep.EndsWith(" impar") Then
                wDeveTerNumeroImpar = True
            End If
            If wComplementoParaVerificarCep.StartsWith("de ") Then
                ' Val reads the leading digits and stops at the first letter, so "8 a 330 par"
                ' yields 8.
                wNumeroDe = Val(wComplementoParaVerificarCep.Substring(3))
            End If
            ' Only the segment between the first and second " a " is read: "de 8|330 par" gives
            ' Val("330 par") = 330. This also applies when the text does not start with "de ".
            If wComplementoParaVerificarCep.Contains(" a ") Then
                'de 8 até 330
                wNumeroAte = Val(wComplementoParaVerificarCep.Replace(" a ", "|").Split("|")(1))
            End If
            If wComplementoParaVerificarCep.StartsWith("ate ") And Not wComplementoParaVerificarCep.Contains("/") Then
                'ate 516
                wNumeroAte = Val(wComplementoParaVerificarCep.Substring(4))
            End If
            ' With a slash present, the upper bound is the number after the first slash.
            If wComplementoParaVerificarCep.StartsWith("ate ") And wComplementoParaVerificarCep.Contains("/") Then
                wNumeroAte = Val(wComplementoParaVerificarCep.Split("/")(1))
            End If
            If NumeroTxt.Text = "" And wComplementoParaVerificarCep <> "" Then
                'o cep exige o número mas não foi informado
                wCepOk = False
            End If
            ' CInt throws on non-numeric text, and the Catch turns that into "Não foi possível
            ' verificar o CEP".
            If NumeroTxt.Text <> "" Then
                'o número informado não está dentro do intervalo
                If CInt(NumeroTxt.Text) < wNumeroDe Or CInt(NumeroTxt.Text) > wNumeroAte Then
                    wCepOk = False
                End If
                'não admitido número par
                If CInt(NumeroTxt.Text) Mod 2 = 0 And wDeveTerNumeroImpar Then
                    wCepOk = False
                End If
                If CInt(NumeroTxt.Text) Mod 2 = 1 And wDeveTerNumeroPar Then
                    wCepOk = False
                End If
            End If
            If Not wCepOk Then
                FVerificacaoDoCep = $"CEP válido para números {wComplementoParaVerificarCep}"
                Exit Function
            End If
        Catch ex As Exception
            FVerificacaoDoCep = "Não foi possível verificar o CEP"
            Exit Function
        End Try
        FVerificacaoDoCep = ""
    End Function

    Public Sub FGravarDados()
        Dim wStatus As String
        ' In this template {0} is a line break, {1} is the matrícula and {2} is the ID. No comma
        ' separates the declared variables here, so it comes from the text FSqlNumeric builds with
        ' its "," argument. The query skips the row's own matrícula and returns '' when no other
        ' row holds the ID.
        Dim wSelectIdWappa As String = "declare @Matricula  int={1}{0}        @IdWappa    int={2}{0}        @Status     varchar(max)=''{0}{0}select  top 1 @Status='ID Wappa já atribuído ao prefixo '+ltrim(str(MtrPrefixo)) from TB_MTR where MtrIdWappa=@IdWappa and MtrMatricula<>isnull(@Matricula, MtrMatricula){0}select  @Status"
        Dim wSelectIdRappiPay As String = "declare @Matricula  int={1}{0}        @IdRappiPay int={2}{0}        @Status     varchar(max)=''{0}{0}select  top 1 @Status='ID Rappi Pay já atribuído ao prefixo '+ltrim(str(MtrPrefixo)) from TB_MTR where MtrIdRappiPay=@IdRappiPay and MtrMatricula<>isnull(@Matricula, MtrMatricula){0}select  @Status"
        ' The increment and the read run in one batch, so each insert reads the number it has just
        ' reserved.
        Dim wSelectProximoCodigo As String = $"update TB_PROXIMO_CODIGO set ProximoCodigo+=1 where NomeTabela='TB_MTR'{vbCrLf}select ProximoCodigo from TB_PROXIMO_CODIGO where NomeTabela='TB_MTR'"
        Dim wMtrMatricula As Integer
        Dim wMsg As String
        Try
            If wOperacao <> 1 And wOperacao <> 2 Then
                FSemErrosAlertas("Operação não prevista. Entre em contato com o suporte técnico", "")
                Exit Sub
            End If

            'MASTER
            If Not FDadosDoMotoristaCorretos() Then
                Tbc.SelectedIndex = 0
                ' Makes Enter trigger the save again after a failed check. The Diversos tab sets
                ' AcceptButton to Nothing instead.
                AcceptButton = GravarBtn
                Exit Sub
            End If

            'ABA Endereço
            'valida o CEP v.8.1.6
            wMsg = FVerificacaoDoCep(NumeroTxt, wComplementoParaVerificarCep)
            If Not FSemErrosAlertas(wMsg, "") Then
                Tbc.SelectedIndex = 0
                AcceptButton = GravarBtn
                ' Focus goes to the number box when it is editable, otherwise to the complement
                ' box.
                If Not NumeroTxt.ReadOnly Then NumeroTxt.Focus()
                If NumeroTxt.ReadOnly Then ComplTxt.Focus()
                Exit Sub
            End If

            'ABA Conta
            If Not FDadosDaContaCorretos() Then
                Tbc.SelectedIndex = 1
                AcceptButton = GravarBtn
                Exit Sub
            End If

            'ABA Diversos
            If Not FDadosDiversosCorretos() Then
                Tbc.SelectedIndex = 2
                AcceptButton = Nothing

                Exit Sub
            End If

            'verifica se o ID WAPPA já está atribuído a outro prefixo
            If IdWappaTxt.Text <> "" Then
                wSelect = String.Format(wSelectIdWappa, vbCrLf, FSqlNumeric(CInt(MatriculaTxt.Text), ",", True), FSqlNumeric(CInt(IdWappaTxt.Text), ",", True))
                wStatus = FTexto(FSqlExecuteScalar(wSelect), 0)
                If Not FSemErrosAlertas(wStatus, "") Then
                    Tbc.SelectedIndex = 2
                    AcceptButton = Nothing
                    Exit Sub
                End If
            End If
            'verifica se o ID RAPPI PAY já está atribuído a outro prefixo
            If IdRappiPayTxt.Text <> "" Then
                wSelect = String.Format(wSelectIdRappiPay, vbCrLf, FSqlNumeric(CInt(MatriculaTxt.Text), ",", True), FSqlNumeric(CInt(IdRappiPayTxt.Text), ",", True))
                wStatus = FTexto(FSqlExecuteScalar(wSelect), 0)
                If Not FSemErrosAlertas(wStatus, "") Then
                    Tbc.SelectedIndex = 2
                    AcceptButton = Nothing
                    Exit Sub
                End If
            End If

            ' Every entry has the form "Column║value,", and the value text carries its own
            ' trailing comma. The last entry, MtrDtHrAlt, has no comma, and SysDateTime() is
            ' evaluated by the server.
            lCamposOutros.Clear()
            ' On an insert with MatriculaManual set, the matrícula comes from TB_PROXIMO_CODIGO. A
            ' result of zero or less stops the save before anything is written.
            If wOperacao = 1 And MatriculaManual Then
                wMtrMatricula = CInt(FInteiro(FSqlExecuteScalar(wSelectProximoCodigo)))
                If wMtrMatricula <= 0 Then
                    FMsg("Não foi possível gravar as informações", MessageBoxIcon.Warning)
                    Exit Sub
                End If
                lCamposOutros.Add($"MtrMatricula║{wMtrMatricula},")
            End If

            ' The phone is reduced to digits and left-padded to 11. "(11) 98765-4321" becomes DDD
            ' "11" and number "987654321", while a 9-digit entry gets DDD "00". Appending "-"
            ' before the split means "1234" still yields an empty check digit instead of an index
            ' error.
            lCamposOutros.AddRange(New String() {
 "MtrPrefixo║" & FSqlNumeric(FSoAlgarismos(PrefixoTxt.Text), ",", True),
 "MtrCelDdd║" & FSqlNumeric(FSoAlgarismos(CelDddNumeroTxt.Text).PadLeft(11, "0"c).Substring(0, 2), ",", True),
 "MtrCelNumero║" & FSqlNumeric(FSoAlgarismos(CelDddNumeroTxt.Text).PadLeft(11, "0"c).Substring(2, 9), ",", True),
 "MtrAgencia║" & FSqlNumeric((AgenciaTxt.Text).Split("-")(0), ",", True),
 "MtrAgenciaDv║" & FSqlStr((AgenciaTxt.Text & "-").Split("-")(1), True, ","),
 "MtrConta║" & FSqlNumeric((ContaTxt.Text).Split("-")(0), ",", True),
 "MtrContaDv║" & FSqlStr((ContaTxt.Text & "-").Split("-")(1), True, ","),
 "MtrTipoPix║" & FSqlNumeric(Val(TipoPixCbx.SelectedItem), ",", True),
 "MtrCredito║" & FSqlNumeric(If(CreditoChk.Checked, 1, 0), ",", True),
 "MtrDebito║" & FSqlNumeric(If(DebitoChk.Checked, 1, 0), ",", True),
 "MtrVisa║" & FSqlNumeric(If(VisaChk.Checked, 1, 0), ",", True),
 "MtrMastercard║" & FSqlNumeric(If(MastercardChk.Checked, 1, 0), ",", True),
 "MtrAmex║" & FSqlNumeric(If(AmexChk.Checked, 1, 0), ",", True),
 "MtrElo║" & FSqlNumeric(If(EloChk.Checked, 1, 0), ",", True),
 "MtrRede║" & FSqlNumeric(If(RedeChk.Checked, 1, 0), ",", True),
 "MtrBanco║" & FSqlNumeric(lBancoNumero(BancoCbx.SelectedIndex), ",", True),
 "MtrBarraMatricula║" & FSqlNumeric(BarraMatriculaTxt.Text, ",", True),
 "MtrSituacao║" & FSqlNumeric(1, ",", True),
 "MtrDesligamento║" & If(wMtrDesligamento = Nothing, "NULL,", FSqlDtHr(wMtrDesligamento, False, ",")),
 "MtrUsuarioAlt║" & FSqlStr(wpLogin, True, ","),
 "MtrPerfil║" & FSqlNumeric(lPFI(PerfilCbx.SelectedIndex).Perfil, ",", True),
 "MtrPrefixoQru║" & FSqlStr(PrefixoQruTxt.Text, True, ","),
 "MtrDtHrAlt║SysDateTime()"
 })

            ' FMontaInsertUpdate combines the four field lists with their data arrays into
            ' lConteudos. Each entry is split on ║: part 1 is the column and part 2 is the value
            ' text with its separator.
            If FMontaInsertUpdate(lConteudos, "", New List(Of String)() {lCamposDoMotorista, lCamposDaConta, lCamposDiversos, lCamposOutros}, New Object() {aDadosDoMotorista, aDadosDaConta, aDadosDiversos, Nothing}) Then

                If wOperacao = 1 Then
                    wInsertUpdate = "insert TB_MTR ("
                    Dim wValues As String = ") values ("
                    For I As Integer = 0 To lConteudos.Count - 1
                        ' Example: entries for A and B with values "1," and "2" produce "insert
                        ' TB_MTR (A, B) values (1, 2 )".
                        wInsertUpdate += If(I = 0, "", ", ") & lConteudos(I).Split("║")(1)
                        wValues += lConteudos(I).Split("║")(2) & " "
                    Next
                    wInsertUpdate += wValues & ")"
                End If

                If wOperacao = 2 Then
                    wInsertUpdate = "update TB_MTR set "
                    For I As Integer = 0 To lConteudos.Count - 1
                        wInsertUpdate += $"{lConteudos(I).Split("║")(1)}={lConteudos(I).Split("║")(2)} "
                    Next
                    ' Val followed by CLng turns non-numeric matrícula text into 0.
                    wInsertUpdate += "where MtrMatricula=" & CLng(Val(MatriculaTxt.Text)).ToString
                End If
            End If
            Try
                ' When PrefixoComLetraValido fails, the sub exits without writing and without
                ' Inicializar, so the form keeps its data.
                If Not PrefixoComLetraValido() Then Exit Sub
                FSqlExecuteScalar(wInsertUpdate)
            Catch ex As Exception
                ' "/" and ":" are replaced because Windows file names cannot contain them. The log
                ' holds the error text and the statement that failed.
                File.WriteAllText(wpPastaDocumentos & "\Erro.FRMMTRI3." & DateTime.Now.ToString.Replace("/", "-").Replace(":", ".") & ".txt",
                                 "ERRO: " & Err.Description & vbCrLf & vbCrLf & wInsertUpdate)
                FSemErrosAlertas("Não foi possível realizar a atualização no banco de dados" & vbCrLf & "Entre em contato com o suporte técnico", "")
            End Try
            ' Runs after a successful write and also after a logged database failure.
            Inicializar()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Validates the driver tab and, for inserts only, checks that the CPF/CNPJ is not tied to
    ''' another prefix. The result is kept in DadosDoMotoristaCorretos and also returned.
    ''' </summary>
    Private Function FDadosDoMotoristaCorretos() As Boolean
        Dim wEmpresa As Integer
        Dim wCpfCnpjPertencePerfilPrefixo As String
        Dim wSelectPrefixoOuExPrefixo As String
        Dim wP1, wP2 As Integer

        wEmpresa = EmpresaCbx.SelectedIndex

        wSelectPrefixoOuExPrefixo = "declare @CpfCnpj   bigint={1}{0}        @Prefixo   smallint=null,{0}        @ExPrefixo smallint=null,{0}        @MaisDeUmPrefixoPorCpf char(5)=null{0}{0}select  @MaisDeUmPrefixoPorCpf=OcrOcorrencia from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='Mais de um prefixo por CPF'{0}select  top 1 @Prefixo=MtrPrefixo     from TB_MTR where MtrCpfCnpj=@CpfCnpj order by MtrMatricula{0}select  top 1 @ExPrefixo=MtrExPrefixo from TB_MTR where MtrCpfCnpj=@CpfCnpj order by MtrMatricula{0}{0}if @ExPrefixo is not null{0}    select 'Este CPF pertence ao ex-prefixo '+ltrim(str(@ExPrefixo)){0}else{0}    if @MaisDeUmPrefixoPorCpf='True' or @Prefixo is null{0}        select ''{0}    else{0}        select 'Este CPF pertence ao prefixo '+ltrim(str(@Prefixo)){0}"

        ' A non-empty result from FPfiPerfilValido means the profile, company, unit type and
        ' prefix do not match, so the unit type combo is marked by appending "|ERRO" to its Tag.
        If PFI.FPfiPerfilValido(lPFI(PerfilCbx.SelectedIndex), EmpresaCbx.SelectedIndex, TipoUnidadeCbx.SelectedIndex, Val(PrefixoTxt.Text)) <> "" Then
            TipoUnidadeCbx.Tag = TipoUnidadeCbx.Tag.ToString & "|ERRO"
        End If

        If TipoUnidadeCbx.SelectedItem.ToString.ToLower.Contains("parceria") Or TipoUnidadeCbx.SelectedItem.ToString.ToLower.Contains("controle") Then
            ' A "parceria" or "controle" type is allowed only when its leading number is listed in
            ' aTiposUnidadeUsoLivre. Otherwise it is marked and reset to index 0.
            If Not aTiposUnidadeUsoLivre.Contains(Val(TipoUnidadeCbx.SelectedItem).ToString) Then
                TipoUnidadeCbx.Tag = TipoUnidadeCbx.Tag.ToString & "|ERRO"
                TipoUnidadeCbx.SelectedIndex = 0
            End If
        End If
        ' And binds tighter than Or, so this reads (Pessoa 1 And controle) Or (Pessoa 2 And not
        ' one of the two). The second part needs the lowercased item to contain "parceria" or
        ' "controle".
        If PessoaCbx.SelectedIndex = 1 And TipoUnidadeCbx.SelectedItem.ToString.ToLower.Contains("controle") Or
           PessoaCbx.SelectedIndex = 2 And Not (TipoUnidadeCbx.SelectedItem.ToString.ToLower.Contains("parceria") Or TipoUnidadeCbx.SelectedItem.ToString.ToLower.Contains("controle")) Then
            TipoUnidadeCbx.Tag = TipoUnidadeCbx.Tag.ToString & "|ERRO"
        End If

        ' The Tag marks above are set before this check runs over aDadosDoMotorista.
        DadosDoMotoristaCorretos = JalviRenFuncoes.FObjCorretos(aDadosDoMotorista, True)
        ' With no company chosen, the function returns False, even though the field may still hold
        ' True from FObjCorretos.
        If wEmpresa = 0 Then Return False
        If DadosDoMotoristaCorretos Then
            wAlertas = ""
            wErros = ""
            ''ERROS | ALERTAS, adicional por empresa

            If FBoolean(aPeriodoMensalidadeValido(PeriodoMensalidadeCbx.SelectedIndex)) Then
                If VencimentoFixoMensal = 0 And VencimentoFixoQuinzenal = 0 And VencimentoFixoSemanal = 0 Then
                    If VenctoMensalidadeLbl.Visible Then
                        ' The company's comma list is compared with Val(text).ToString, so "05"
                        ' matches an entry of "5".
                        If aMtrVencimentosMensalidades(EmpresaCbx.SelectedIndex).Split(",").Contains(Val(VenctoMensalidadeTxt.Text).ToString) Then
                            FTxtTextoCor(VenctoMensalidadeTxt, VenctoMensalidadeTxt.Text, SystemColors.Window, True)
                        Else
                            FTxtTextoCor(VenctoMensalidadeTxt, VenctoMensalidadeTxt.Text, Color.Yellow, True)
                            ' Each message ends in "{0}", the same form used for every text passed
                            ' to FSemErrosAlertas here.
                            wErros &= "Dia de vencimento da mensalidade incorreto{0}"
                        End If
                    End If
                End If
            Else
                If PeriodoMensalidadeCbx.Visible Then
                    ' Index 0 means nothing was chosen. Any other index means the period is not
                    ' valid.
                    wErros &= If(PeriodoMensalidadeCbx.SelectedIndex = 0, "Período mensalidade não informado{0}", "Período mensalidade não permitido{0}")
                End If
            End If


            ' Element 0 works as the on/off switch, and each later element holds the allowed
            ' prefixes for the table at that index.
            If FBoolean(aPrefixosValidosParaCadaTabelaDeMensalidade(0)) Then
                If TabelaMensalidadeCbx.SelectedIndex > 0 Then
                    ' Items are single prefixes or ranges. For "100-199", joining gives
                    ' "100-199-100-199" and part 1 is 199. For "300", joining gives "300-300", so
                    ' the range is 300 to 300.
                    Dim lPrefixoPossivel() = aPrefixosValidosParaCadaTabelaDeMensalidade(TabelaMensalidadeCbx.SelectedIndex).Split(",")
                    Dim wPrefixoPossivel As Boolean = False
                    For I = 0 To lPrefixoPossivel.Count - 1
                        wP1 = Val(lPrefixoPossivel(I).Split("-")(0))
                        wP2 = Val((lPrefixoPossivel(I) & "-" & lPrefixoPossivel(I)).Split("-")(1))
                        ' The comparison uses the field wPrefixo, not PrefixoTxt.
                        If wPrefixo >= wP1 And wPrefixo <= wP2 Then
                            wPrefixoPossivel = True
                            Exit For
                        End If
                    Next
                    If Not wPrefixoPossivel Then
                        wErros &= "Tabela de mensalidade não permitida para este prefixo{0}"
                    End If
                End If
            End If

            If FCepValido(CepTxt.Text, CidadeTxt.Text, EstadoTxt.Text, "BRASIL") Then
                ' Only a valid CEP is reformatted, e.g. "01310100" becomes "01310-100".
                CepTxt.Text = FFormat(FSoAlgarismos(CepTxt.Text), "#####-###", True, False)
            Else
                CidadeTxt.BackColor = Color.Yellow
                EstadoTxt.BackColor = Color.Yellow
                CepTxt.BackColor = Color.Yellow
                wErros &= "Cidade x Estado x CEP incompatíveis{0}"
            End If

            ' Everything collected in wErros and wAlertas is decided here in one call.
            DadosDoMotoristaCorretos = FSemErrosAlertas(wErros, wAlertas)
            ''/ERROS | ALERTAS, adicional por empresa


            '                VALIDAÇÕES QUE SÓ SERÃO FEITAS EM NOVO CADASTRO, pois não podemos regredir a situação (tem uma prescrição sobre isso)

            'verifica se o CPF já está atribuído a outro prefixo
            If DadosDoMotoristaCorretos And wOperacao = 1 Then
                ' Uses the CPF's earliest row by matrícula. An ex-prefix always blocks the save. A
                ' current prefix blocks it unless the DIVERSOS setting 'Mais de um prefixo por
                ' CPF' is 'True'. An empty result means the CPF is free.
                wSelect = String.Format(wSelectPrefixoOuExPrefixo, vbCrLf, FSqlNumeric(FSoAlgarismos(CpfCnpjTxt.Text), ",", True))
                wCpfCnpjPertencePerfilPrefixo = CStr(FSqlExecuteScalar(wSelect))
                FSemErrosAlertas(wCpfCnpjPertencePerfilPrefixo, "")
                ' Passes only when the query returned an empty string, whatever FSemErrosAlertas
                ' returned for that message.
                DadosDoMotoristaCorretos = wCpfCnpjPertencePerfilPrefixo = ""
            End If

            ' The prefix box turns yellow on any failure, not only a prefix-related one.
            FTxtTextoCor(PrefixoTxt, PrefixoTxt.Text, If(DadosDoMotoristaCorretos, SystemColors.Window, Color.Yellow), True)

            '            ←══════ TUDO QUE REFERENCIA DADOS DE FORA DESTE FORMULÁRIO E DA CLASSE CORRESPONDENTE DEVE ESTAR LOCALIZADO AQUI →
        End If

        ' Also returns False when FObjCorretos failed, since the additional checks are skipped
        ' then.
        FDadosDoMotoristaCorretos = DadosDoMotoristaCorretos
    End Function
End Class
