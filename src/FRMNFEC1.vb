' Imports an NFS-e return file in CSV layout, lists its lines in a grid, then moves the file into
' a Processados subfolder next to it. On load, the form reads company ids and CCM numbers in
' matching order and caches each contract's CPF/CNPJ, number and name. The button handler reads
' the layout code and field list from configuration and lets the user pick a file. It parses the
' first line as the header with Cabecalho and classifies the other lines by their first character,
' counting footers and errors. The counters then drive the warnings, the header's CCM chooses the
' company, and the file is moved. Most state is held in module-level fields so that helper
' routines can share it.
Imports SolnoLor.NfSpSaoPaulo
Imports SolnoLor.Funções
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Public Class FRMNFEC1
    ''' <summary>
    ''' lEmpresa and lCCM come from two queries that are both ordered by EprEmpresa, so the same
    ''' index pairs a company with its CCM.
    ''' </summary>
    Dim lEmpresa As List(Of Long)
    Dim iEmpresa As Integer
    Dim wEmpresa As Integer
    Dim lCCM As List(Of Long)
    Dim aTituloFatura() As String
    Dim C As Cabecalho
    Dim D As RetornoDetalheV1V4CSV
    Dim sr As IO.StreamReader
    Dim wRegistro As String
    Dim PastaProcessados As String
    Dim wCcmPrestador As Integer
    Dim wPrestador As String
    Dim wNumeroNf As Integer
    Dim wEmissaoNf As Date
    Dim wCancelamento As Date
    Dim wCodigoVerificacao As String
    Dim wObs As String
    Dim wCpfCnpjPrestador As Long
    Dim wQtAlertas As Integer
    Dim wQtErros As Integer
    Dim aDiscriminacao() As String
    Dim wFaturaContrato As String
    Dim wFatura As String
    Dim iCpfCnpj As Long
    Dim wContrato As Integer
    Dim wVrServicos As Decimal
    Dim wCpfCnpjTomador As String
    Dim wSituacaoNf As String
    Dim PastaRetornos As String
    ''' <summary>
    ''' Three parallel lists with one entry per TB_CLD row in contract order; index i in each list
    ''' refers to the same contract.
    ''' </summary>
    Dim lCpfCnpj As New List(Of Long)
    Dim lContrato As New List(Of Integer)
    Dim lNome As New List(Of String)

    ''' <summary>
    ''' Page template with a single frame. {0} is placed at each line break, and {1}, {2} and {3}
    ''' take the inscription, NF number and verification code in the frame's query string.
    ''' </summary>
    Dim ConteudoHtml As String = "<!DOCTYPE html>{0}<html>{0}    <head>{0}        <title>JalviRen Solution</title>{0}    </head>{0}    <frameset cols=""100%"">{0}        <frame src=""https://nfe.prefeitura.sp.gov.br/contribuinte/notaprint.aspx?inscricao={1}&nf={2}&verificacao={3}"" />{0}    </frameset>{0}</html>"

    ''' <summary>
    ''' Grid column spec passed to FDvwCreate, one entry per column in the form name|header|flag;
    ''' the names are the keys used in Dvw("...", row).
    ''' </summary>
    Dim aDvwNf() As String =
    {"NumeroLinha|núm.linha|D",
    "TipoRegistro|reg|C",
    "Obs|obs|E",
    "Contrato|contrato|D",
    "Nome|nome|E",
    "Fatura|fatura|D",
    "NumeroNf|NF|D",
    "EmissaoNf|emissão nf|C",
    "CodigoVerificacao|cód.verif|C",
    "TipoRps|tipo rps|E",
    "SerieRps|série rps|E",
    "NumeroRps|número rps|D",
    "EmissaoRps|emissão rps|C",
    "SituacaoNf|sit|C",
    "CancelamentoNf|cancelamento|C",
    "VrServicos|vr.serviços|D",
    "VrDeducoes|vr.deduções|D",
    "CodigoServicos|cód.serv|C",
    "AliquotaIss|alíq.ISS|D",
      "VrIss|vr.iss|D",
      "VrCredito|vr.créd|D",
    "IssRetido|ISS ret|C",
    "CpfCnpjTomador|cnpj tomador|C",
    "Discriminacao|discriminação|E"
    }
    Dim wCldSelect As String = "select CldCpfCnpj[cpf/cnpj], CldContrato[contrato], isnull(CldNomeFantasia, CldNome)[nome] from TB_CLD order by CldContrato"

    ''' <summary>
    ''' {0} sits between the column lines, {1} takes the where condition and {2} the order-by list.
    ''' The left join keeps invoices that have no TB_DBT row.
    ''' </summary>
    Dim wFtrSelect As String = "select FtrFatura[fatura], FtrPrevia[prévia], FtrContrato[contrato], FtrCc[CC], FtrVencimento[vencimento], FtrVrCorridas[vr.corridas],{0}       FtrQtBoletos[boletos], FtrNF[NF], FtrVrEmpresa1[vr.empresa1], FtrVrEmpresa2[vr.empresa2], FtrVrConveniadas[vr.conveniadas],{0}       FtrVrLiquido[vr.líquido], FtrVrAbatimento[abatimento], FtrVrMultaMora[multa/mora], FtrVrPagamento[vr.pago], FtrVrReceber[vr.receber],{0}       DbtSituacao[situação], FtrEmpresa[empresa], FtrFaturamento[faturamento], FtrPagamento[pagamento], FtrDtHrAlt[alteração],{0}       FtrUsuarioFat[usuário fat], FtrUsuarioPgt[usuário pag], FtrUsuarioAlt[usuário alt]{0}       from TB_FTR left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura{0}       where {1} order by {2}"

    Private Sub FRMNFEC1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lEmpresa = FSqlListaDeInteiros("select EprEmpresa from TB_EPR order by EprEmpresa", "EprEmpresa")
        lCCM = FSqlListaDeInteiros("select EprCcm from TB_EPR order by EprEmpresa", "EprCcm")
        ' Splits into three text variants that can precede an invoice number; the spaces around
        ' each variant are kept.
        aTituloFatura = $" / conforme fatura: | conforme fatura numero | conforme fatura nr. ".Split("|")

        FDvwBotaoDireitoMouse(Dvw)
        MdiParent = MDIPrincipal
        ' Restores the saved window state; the string it returns becomes the file dialog's
        ' starting folder.
        PastaRetornos = FFrmLoadWLS(Me, True, True)

        AcceptButton = ArquivoNfsPrefeituraBtn
        CancelButton = SairBtn
        ArquivoNfsPrefeituraBtn.Enabled = True
        FTxtReadOnly(StatusTxt, True, False, True, True, True)

        ' The contract lists are filled only when the grid query succeeds; otherwise they stay
        ' empty.
        If FDvwFill(DvwContratos, JalviRenSql.Connection, wCldSelect, "", False, False, True, "") Then
            For i = 0 To DvwContratos.RowCount - 1
                lCpfCnpj.Add(FInteiro(DvwContratos("cpf/cnpj", i).Value))
                lContrato.Add(FInteiro(DvwContratos("contrato", i).Value))
                lNome.Add(FTexto(DvwContratos("nome", i).Value, 0))
            Next
        End If

    End Sub
    ''' <summary>
    ''' Reads every row returned by wSelect and converts column wCampo with FInteiro. ExecuteReader
    ''' requires the shared connection to be open already.
    ''' </summary>
    Public Function FSqlListaDeInteiros(wSelect As String, wCampo As String) As List(Of Long)
        Dim l As New List(Of Long)
        Using command As New SqlCommand(wSelect, JalviRenSql.Connection)
            Using reader As SqlDataReader = command.ExecuteReader
                While reader.Read
                    l.Add(FInteiro(reader.Item(wCampo)))
                End While
            End Using
        End Using
        Return l
    End Function

    Private Sub ArquivoNfsPrefeituraBtn_Click(sender As Object, e As EventArgs) Handles ArquivoNfsPrefeituraBtn.Click
        Try
            Dim wCampos, wSeparador As String
            Dim wQtRegistros, wQtCabecalhos, wQtDetalhes, wQtNfs, wQtRodapes, wEstado As Integer
            Dim wLayout As String

            ' A blank layout code means it is not configured, so the handler stops before any file
            ' is opened.
            wLayout = FOcrSelect("NFSe código município")
            If wLayout = "" Then
                FMsg("NFSe código município não configurado", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            wCampos = FOcrSelect("DIVERSOS", $"NFSe campos CSV {wLayout}", "JalviRen")
            ' A result equal to the lookup key followed by the database suffix is treated as a
            ' missing field list.
            If wCampos = $"NFSe campos CSV {wLayout} (db JalviRen)" Then
                FMsg("NFSe código município não configurado", MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ArquivoOfd.AddExtension = True
            ArquivoOfd.CheckFileExists = True
            ArquivoOfd.CheckPathExists = True
            ArquivoOfd.Filter = "Arquivos de retorno|*.txt"
            ArquivoOfd.Title = "JalviRen - selecione o arquivo a ser processado"
            If PastaRetornos <> "" Then ArquivoOfd.InitialDirectory = PastaRetornos
            ' The loop shows the dialog again after a rejected file (Processados folder, empty
            ' file), and the counters reset on each pass. Cancelling the dialog leaves the
            ' routine.
            Do
                ArquivoOfd.FileName = ""
                wQtRegistros = 0
                wQtCabecalhos = 0
                wQtDetalhes = 0
                wQtNfs = 0
                wQtRodapes = 0
                wEstado = 0
                wQtAlertas = 0
                wQtErros = 0

                If ArquivoOfd.ShowDialog <> DialogResult.OK Then Exit Sub
                ' Files under any folder whose path contains \processados are refused. The check
                ' ignores case, and / is normalised to \ first.
                If ArquivoOfd.FileName.ToLower.Replace("/", "\").Contains("\processados") Then
                    FSemErrosAlertas("Não é permitido processar arquivos na pasta PROCESSADOS", "")
                    Continue Do
                End If

                ' Folder of the chosen file; it becomes the next initial directory and the parent
                ' of Processados.
                PastaRetornos = ArquivoOfd.FileName.Substring(0, ArquivoOfd.FileName.LastIndexOfAny({"\"c, "/"c}))
                PastaProcessados = $"{PastaRetornos}\{"Processados"}"


                FFrmWait(Me)

                FDvwCreate(Dvw, aDvwNf, False, "")
                Dvw.Tag = "NFs"

                ' sr is a field, so the early exits below close it explicitly before leaving.
                sr = New IO.StreamReader(ArquivoOfd.FileName, NfEncoding)
                If sr.EndOfStream Then
                    FSemErrosAlertas("Arquivo vazio", "")
                    sr.Close()
                    Continue Do
                End If
                wRegistro = sr.ReadLine
                ' Only the first line is parsed as the header against the configured field list.
                ' Status 0 ends the whole routine, not just this pass.
                C = New Cabecalho(wCampos, wRegistro, "")
                If C.Status = 0 Then
                    FMsg($"ERRO: {C.Erro}", MessageBoxIcon.Exclamation)
                    sr.Close()
                    Exit Sub
                End If

                wQtCabecalhos += 1

                Do While Not sr.EndOfStream
                    ' The row index is read before Rows.Add, so it points at the new row.
                    ' NumeroLinha numbers the lines after the header starting from 1.
                    Dim wNumeroDaLinha = Dvw.RowCount
                wRegistro = sr.ReadLine
                wQtRegistros += 1

                Dvw.Rows.Add()
                Dvw("NumeroLinha", wNumeroDaLinha).Value = wQtRegistros
                Dvw("TipoRegistro", wNumeroDaLinha).Value = wRegistro.Substring(0, 1)
                    Dvw("Obs", wNumeroDaLinha).Value = ""

                    ' A line starting with 2 shows a message and ends the read loop; later lines
                    ' are not read, but the checks below still run. An empty line makes Substring
                    ' throw, and that exception reaches the Catch.
                    If wRegistro.Substring(0, 1) = "2" Then
                        FMsg("PRECISA AJUSTAR PARA O FORMATO CSV", MessageBoxIcon.Exclamation)
                        Exit Do
                    ElseIf wRegistro.Substring(0, 1) = "9" Then
                        wQtRodapes += 1
                    Else
                        Dvw("Obs", wNumeroDaLinha).Value = "tipo de registro não previsto"
                        wQtErros += 1
                        End If
                Loop

                sr.Close()

                Dvw.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

                Dvw.Visible = True
                Dvw.Refresh()
                FFrmDefault(Me, False)

                ' Each check shows its message through FSemErrosAlertas and stops the import only
                ' when that call returns False.
                If wQtCabecalhos = 0 Then If Not FSemErrosAlertas("Arquivo sem cabeçalho", "") Then Exit Sub
                If wQtCabecalhos > 1 Then If Not FSemErrosAlertas("Arquivo com mais de uma linha de cabeçalho", "") Then Exit Sub
                If wQtNfs = 0 Then If Not FSemErrosAlertas("Arquivo sem nenhuma NF", "") Then Exit Sub
                If wQtRodapes = 0 Then If Not FSemErrosAlertas("Arquivo sem rodapé", "") Then Exit Sub
                If wQtRodapes > 1 Then If Not FSemErrosAlertas("Arquivo com mais de uma linha de rodapé", "") Then Exit Sub

                If wQtErros > 0 Then If Not FSemErrosAlertas("Arquivo com erros (Verifique na coluna obs)", "") Then Exit Sub
                ' The Obs column is hidden based on the alert count, so notes written for errors
                ' are hidden whenever no alerts were counted.
                If wQtAlertas = 0 Then
                    Dvw.Columns("Obs").Visible = False
                End If

                ' The header's CCM is looked up in lCCM; when it is not found, IndexOf gives -1
                ' and the company becomes 0.
                iEmpresa = lCCM.IndexOf(C.Ccm)
                wPrestador = wCcmPrestador.ToString()
                wEmpresa = If(iEmpresa < 0, 0, lEmpresa(iEmpresa))

                If Not IO.Directory.Exists(pastaProcessados) Then IO.Directory.CreateDirectory(pastaProcessados)
                ' The substring keeps the leading separator, so the result is Processados\name. An
                ' existing copy is deleted first because File.Move throws when the destination
                ' already exists.
                Dim ArquivoProcessado As String = PastaProcessados & ArquivoOfd.FileName.Substring(ArquivoOfd.FileName.LastIndexOfAny({"\"c, "/"c}))
                If IO.File.Exists(ArquivoProcessado) Then IO.File.Delete(ArquivoProcessado)
                IO.File.Move(ArquivoOfd.FileName, ArquivoProcessado)

                If wQtAlertas > 0 Then
                    Dvw.ClearSelection()
                    FMsg("Verifique os ERROS na coluna OBS", MessageBoxIcon.Exclamation)
                End If

                ' Handles a single file per click; the loop repeats only through the Continue Do
                ' paths above.
                Exit Do

            Loop


        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

    End Sub
    ''' <summary>
    ''' Copies values from the first grid row into the shared fields, so row 0 must exist and hold
    ''' those columns.
    ''' </summary>
    Private Sub GerarNfsParaEnvio()

        wContrato = FInteiro(Dvw("Contrato", 0).Value)
        wFatura = FInteiro(Dvw("Fatura", 0).Value)
        wNumeroNf = FInteiro(Dvw("NumeroNf", 0).Value)
        wSituacaoNf = FTexto(Dvw("SituacaoNf", 0).Value, 0)
        wEmissaoNf = FDataHora(Dvw("EmissaoNf", 0).Value, True)
        wCodigoVerificacao = FTexto(Dvw("CodigoVerificacao", 0).Value, 0)

        wObs = FTexto(Dvw("Obs", 0).Value, 0)

    End Sub

    Private Sub FRMNFEG1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the window settings that Load restores.
        FFrmSaveWLS(Me, "")


    End Sub

    Private Sub SairBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SairBtn.Click
        Me.Close()
        End

    End Sub

End Class
