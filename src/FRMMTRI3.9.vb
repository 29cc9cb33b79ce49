Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Public Class FRMMTRI3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Back to the start: the lists of the combos, every data field cleared, no operation, the
    ''' grids hidden and the cursor on the prefix.
    ''' </summary>
    Private Sub Inicializar()
        Try
            If EmpresaCbx.DataSource Is Nothing Then
                EmpresaCbx.DataSource = aEmpresa
                TipoUnidadeCbx.DataSource = aMtrTipoUnidade
                PessoaCbx.DataSource = New String() {"Selecione", "1-Física", "2-Jurídica"}
                PessoaTitularCbx.DataSource = New String() {"Selecione", "1-Física", "2-Jurídica"}
                BancoCbx.DataSource = lBanco
                TipoContaCbx.DataSource = aTipoConta
                PerfilCbx.DataSource = PFI.FPfiArray(lPFI)
                ' Sexo 1 M, 2 F (the SEXO rule of STxtLostFocus); the unit holds the account: 1 yes,
                ' 2 no; periods 1 monthly, 2 fortnightly, 3 weekly (FRMDBTI1); the other lists are
                ' the comma settings indexed by the TB_MTR column, as aMtrCombustivel is.
                SexoCbx.DataSource = New String() {"Selecione", "1-Masculino", "2-Feminino"}
                TitularCbx.DataSource = New String() {"Selecione", "Sim", "Não"}
                PeriodoMensalidadeCbx.DataSource = New String() {"Selecione", "1-Mensal", "2-Quinzenal", "3-Semanal"}
                TabelaMensalidadeCbx.DataSource = FOcrSelect("aMtrTabelaMensalidade").Split(","c)
                EscolaridadeCbx.DataSource = FOcrSelect("aMtrEscolaridade").Split(","c)
                CnhCategoriaCbx.DataSource = FOcrSelect("aMtrCnhCategoria").Split(","c)
                CombustivelCbx.DataSource = aMtrCombustivel
                TipoPixCbx.DataSource = aTipoPix
                TipoUnidadeCbx.Tag = "Tipo de unidade,O"
            End If
            PesquisarBtn.Enabled = True
            Me.AcceptButton = PesquisarBtn
            FLimparDados(aDadosDoMotorista) : FLimparDados(aDadosDaConta) : FLimparDados(aDadosDiversos)
            PrefixoTxt.Text = "" : PrefixoQruTxt.Text = "" : MatriculaTxt.Text = "" : BarraMatriculaTxt.Text = "" : BarraPrefixo1o2oTxt.Text = ""
            FTxtTextoCor(SituacaoTxt, "", SystemColors.Window, True)
            FTxtTextoCor(StatusTxt, "", SystemColors.Window, True)
            wOperacao = EOperacao.Selecione : wComplementoParaVerificarCep = ""
            lMTR = New List(Of MTR)
            DadosDoMotoristaCorretos = False : DadosDaContaCorretos = False : DadosDiversosCorretos = False
            ExibindoFoto = False : FotoBrw.Visible = False : FotoBrw.Tag = False
            FDvwClear({DvwBoletos, DvwLancamentos, DvwMotoristas, DvwFtm, DvwDdb, DvwDpt, DvwLdp, DvwBlt})
            GravarBtn.Enabled = False : DesligarBtn.Enabled = False
            MotoristaPnl.Tag = False
            Tbc.SelectedIndex = 0
            FTxtReadOnly(PrefixoTxt, False, False, True, True, True)
            PrefixoTxt.Focus()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>Shows the driver's photo (the company image address + MtrUrl) in FotoBrw.</summary>
    Private Sub ExibirFoto()
        If lMTR Is Nothing OrElse lMTR.Count = 0 OrElse lMTR(0).Url = "" Then
            FTxtTextoCor(StatusTxt, "Motorista sem foto", Color.Yellow, True)
            Exit Sub
        End If
        FotoBrw.Navigate(lEmpresaDados(1).ImgSrc & lMTR(0).Url)
        FotoBrw.Visible = True
        ExibindoFoto = True
    End Sub

    ''' <summary>
    ''' Second-unit drivers use the vehicle of the first driver (the "barra"): reads him by
    ''' matrícula (or prefix) into Dados1oMotorista and shows his name, phone and vehicle.
    ''' </summary>
    Private Sub Exibir1oMotoristaVeiculo(wPrefixo As String, wMatricula As Integer)
        Dados1oMotorista = If(wMatricula > 0, New MTR(wMatricula), New MTR(wPrefixo))
        If Dados1oMotorista.StatusLeitura = 0 Then
            BarraMatriculaTxt.Text = "" : BarraNomeTxt.Text = "" : BarraTelefoneTxt.Text = ""
            Exit Sub
        End If
        BarraPrefixoTxt.Text = Dados1oMotorista.PrefixoStr
        BarraMatriculaTxt.Text = Dados1oMotorista.Matricula
        BarraNomeTxt.Text = Dados1oMotorista.Nome
        BarraTelefoneTxt.Text = Dados1oMotorista.Telefone
        AlvaraTxt.Text = Dados1oMotorista.Alvara
        FTxtData(AlvaraVenctoTxt, Dados1oMotorista.AlvaraVencto)
        PlacaTxt.Text = Dados1oMotorista.Placa
        MarcaModeloTxt.Text = Dados1oMotorista.MarcaModelo
        AnoFabricacaoTxt.Text = Dados1oMotorista.AnoFabricacao
        AnoModeloTxt.Text = Dados1oMotorista.AnoModelo
        RenavamTxt.Text = Dados1oMotorista.Renavam
        NomeFrotaTxt.Text = Dados1oMotorista.NomeFrota
        FTxtReadOnly({AlvaraTxt, AlvaraVenctoTxt, PlacaTxt, MarcaModeloTxt, AnoFabricacaoTxt, AnoModeloTxt, RenavamTxt, NomeFrotaTxt}, True, False, True, True, True)
    End Sub

    ''' <summary>The driver's statement (aLdpLancamentosDoMotorista) in DvwLdp, with the running balance.</summary>
    Private Sub ExibeExtratoDoMotorista()
        Try
            aLdpLancamentosDoMotorista(1) = String.Format(aLdpLancamentosDoMotorista(0), vbCrLf, lMTR(0).Matricula)
            If FDvwFill(Me, DvwLdp, aLdpLancamentosDoMotorista) Then
                Dim wSaldo As Decimal = 0
                For i As Integer = 0 To DvwLdp.RowCount - 1
                    wSaldo += Fdecimal(DvwLdp("valor", i).Value)
                    DvwLdp("nr.seq", i).Value = i + 1
                    DvwLdp("saldo", i).Value = wSaldo
                Next
                DvwLdp.Tag = "Extrato"
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checks the first driver's prefix typed for a second unit. Returns "prefixo|OK|matrícula",
    ''' or "prefixo|ERRO|message" (the message ends in {0}, as the callers add it to wErros).
    ''' </summary>
    Private Function FVerificarBarraPrefixo() As String
        If Not {EMtrTipoUnidade.Comum2o, EMtrTipoUnidade.Acessivel2o}.Contains(TipoUnidadeCbx.SelectedIndex) Then Return "|OK|"
        If BarraPrefixoTxt.Text = "" Then Return "|ERRO|Informe o prefixo do 1o motorista{0}"
        Exibir1oMotoristaVeiculo(BarraPrefixoTxt.Text, 0)
        If Dados1oMotorista.StatusLeitura = 0 Then Return $"{BarraPrefixoTxt.Text}|ERRO|Prefixo do 1o motorista inexistente{{0}}"
        If Dados1oMotorista.Matricula = FInteiro(MatriculaTxt.Text) Then Return $"{BarraPrefixoTxt.Text}|ERRO|O 1o motorista não pode ser o próprio motorista{{0}}"
        Return $"{BarraPrefixoTxt.Text}|OK|{Dados1oMotorista.Matricula}"
    End Function

    ''' <summary>
    ''' Prefixes in the lettered range (setting "FRMMTRI3-prefixos com letra de/ate") need the QRU
    ''' prefix: the number followed by one letter, used by no other driver.
    ''' </summary>
    Private Function PrefixoComLetraValido() As Boolean
        Dim wPrefixo As Integer = Val(PrefixoTxt.Text)
        If Not PrefixosComLetra Or wPrefixo < wPrefixosComLetraDe Or wPrefixo > wPrefixosComLetraAte Then Return True
        Dim wPrefixoQru As String = PrefixoQruTxt.Text.Trim.ToUpper
        If Not Regex.IsMatch(wPrefixoQru, $"^0*{wPrefixo}[A-Z]$") Then
            FSemErrosAlertas($"Prefixo QRU deve ser o prefixo {wPrefixo} seguido de uma letra", "")
            Return False
        End If
        Using wCmd As New SqlCommand("select count(1) from TB_MTR where MtrPrefixoQru=@PrefixoQru and MtrMatricula<>@Matricula and MtrSituacao<>3", JalviRenSql.Connection)
            wCmd.Parameters.AddWithValue("@PrefixoQru", wPrefixoQru)
            wCmd.Parameters.AddWithValue("@Matricula", FInteiro(MatriculaTxt.Text))
            If FInteiro(wCmd.ExecuteScalar) > 0 Then
                FSemErrosAlertas($"Prefixo QRU {wPrefixoQru} já utilizado", "")
                Return False
            End If
        End Using
        PrefixoQruTxt.Text = wPrefixoQru
        Return True
    End Function

    ''' <summary>
    ''' Fills the address from the CEP through the CEP web service of the setting "URL consulta
    ''' CEP" ({0} = the 8 digits; JSON with logradouro, complemento, bairro, localidade, uf), and
    ''' checks the number against the CEP's complement (FVerificacaoDoCep). Also called by FRMCLDI1.
    ''' </summary>
    Public Sub SVerificarDoCep(ByRef EnderecoTxt As TextBox, ByRef NumeroTxt As TextBox, ByRef ComplTxt As TextBox, ByRef BairroTxt As TextBox,
                               ByRef CidadeTxt As TextBox, ByRef EstadoTxt As TextBox, ByRef CepTxt As TextBox, ByRef wComplementoParaVerificarCep As String)
        Dim wCep As String = FSoAlgarismos(CepTxt.Text)
        Dim wUrl As String = FOcrSelect("URL consulta CEP").Trim
        Dim wJson As String
        If wCep.Length <> 8 Then FSemErrosAlertas("CEP incorreto", "") : Exit Sub
        If wUrl = "" Then FSemErrosAlertas("Consulta de CEP não configurada (URL consulta CEP)", "") : Exit Sub
        Using wWeb As New Net.WebClient With {.Encoding = System.Text.Encoding.UTF8}
            wJson = wWeb.DownloadString(String.Format(wUrl, wCep))
        End Using
        Dim wCampo = Function(wNome As String) Regex.Match(wJson, $"""{wNome}""\s*:\s*""([^""]*)""").Groups(1).Value
        If Regex.IsMatch(wJson, """erro""\s*:\s*""?true", RegexOptions.IgnoreCase) Or wCampo("localidade") = "" Then
            FSemErrosAlertas("CEP inexistente", "") : Exit Sub
        End If
        CepTxt.Text = $"{wCep.Substring(0, 5)}-{wCep.Substring(5)}"
        If wCampo("logradouro") <> "" Then EnderecoTxt.Text = wCampo("logradouro")
        If wCampo("bairro") <> "" Then BairroTxt.Text = wCampo("bairro")
        CidadeTxt.Text = wCampo("localidade")
        EstadoTxt.Text = wCampo("uf")
        wComplementoParaVerificarCep = wCampo("complemento")
        FSemErrosAlertas(FVerificacaoDoCep(NumeroTxt, wComplementoParaVerificarCep), "")
        NumeroTxt.Focus()
    End Sub

End Class
