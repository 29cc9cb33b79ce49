' A form that summarises taxi rides stored in TB_CRF and imports rides, drivers and companies from
' a web service. The date pickers set a where clause that PesquisarQrus applies to a total count
' and three grouped summary grids. Double-clicking a summary row lists that group's rides in
' DvwDiversos. Each import button sends a request to a URL read from the DIVERSOS settings, saves
' the reply to one shared XML file, loads it into a DataSet and hands each row to a TaxiMachine
' save routine. The ride import keeps a stored checkpoint, so each run only requests rides updated
' after the last one it saved.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing
Imports System.Net


Public Class FRMCRFI5
    Private wUrlTaxiMachineCorridas As String
    Private wUrlTaxiMachineEmpresas As String
    Private wUrlTaxiMachineTaxistas As String
    ''' <summary>
    ''' One temporary file serves every download, so each import or XML view overwrites the reply
    ''' from the one before.
    ''' </summary>
    Private ArquivoXml As String
    Private wRequestStr As String
    ''' <summary>
    ''' The request and stream fields are shared by all the import handlers and are replaced on each
    ''' use.
    ''' </summary>
    Private req As WebRequest
    Private resp As WebResponse
    Private sr As StreamReader
    Private sw As StreamWriter
    Private ds As DataSet
    Private Corrida As TaxiMachine.Corrida
    Private wPrimeiraAtualizacao As String
    ''' <summary>
    ''' The checkpoint read from settings when the ride import starts; GerarXmlComGetBtn_Click
    ''' reuses it, so before any import it still holds the default Date.
    ''' </summary>
    Private PrimeiraAtualizacao As Date = Nothing
    ''' <summary>
    ''' The checkpoint the ride import writes back: the newest OS update time seen, pulled back when
    ''' an OS fails to save.
    ''' </summary>
    Private UltimaAtualizacao As Date = Nothing
    ''' <summary>
    ''' {0} takes the where clause built in PesquisarQrus.
    ''' </summary>
    Private wCrfDatas As String = "select CrfData[data], count(1)[quant], sum(CrfVrCorrida)[valor] from TB_CRF {0} group by CrfData order by CrfData"
    ''' <summary>
    ''' The clause placed in {0} must already begin with "where", and each branch in PesquisarQrus
    ''' makes sure of it, including "where 1=1", so the appended "and" is valid SQL.
    ''' </summary>
    Private wCrfPrefixos As String = "select CrfPrefixo[prefixo], count(1)[quant], sum(CrfVrCorrida)[valor] from TB_CRF {0} and CrfPrefixo is not null group by CrfPrefixo order by CrfPrefixo"
    Private wCrfContratos As String = "select CrfContrato[contrato], count(1)[quant], sum(CrfVrCorrida)[valor] from TB_CRF {0} and CrfContrato is not null group by CrfContrato order by CrfContrato"
    ''' <summary>
    ''' CrfSituacao 0, 1 and 2 select 'C', 'P' and 'F', and a NULL counts as 0. Payment codes 0 to 8
    ''' select letters of 'DDBBCWCCT' in the same way, so code 2 shows 'B'. {0} is a line break, {1}
    ''' and {2} are the date bounds, and {3} is appended to "Crf" to name the filter column,
    ''' compared with {4}.
    ''' </summary>
    Private wCrfSelect As String = "select CrfRtOrigem[coop origem], CrfRtDestino[coop atend], CrfQru[QRU], substring('CPF',IsNull(CrfSituacao,0)+1,1)[status], CrfUsuario[usuário],{0}" & _
                                   "       CrfContrato[contrato], CrfMatricula[matrícula], CrfCc[centro de custo], substring('DDBBCWCCT',IsNull(CrfFormaPagto,0)+1,1)[tipo pgto],{0}" & _
                                   "       CrfData[data], CrfInicio[início], CrfTermino[final], CrfKmTotal[km], CrfVrCorrida[valor], CrfOrigem[partida], CrfDestino[destino],{0}" & _
                                   "       CrfPrefixo[prefixo], CrfExtra1[identificador] from TB_CRF where CrfData between {1} and {2} and Crf{3}={4} order by CrfQru desc"
    Private wWhere As String
    Private wSelect As String

    Private Sub FRMCRFI5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'UTILIZADO PARA MONTAR O SELECT QUE REFERENCIARÁ O WEB SERVICE DA TAXI MACHINE
            wUrlTaxiMachineCorridas = Funções.FOcrSelect("DIVERSOS", "Taxi Machine WebService Corridas", Publico.JalviRenSql.Connection, False, "")
            wUrlTaxiMachineEmpresas = Funções.FOcrSelect("DIVERSOS", "Taxi Machine WebService Empresas", Publico.JalviRenSql.Connection, False, "")
            wUrlTaxiMachineTaxistas = Funções.FOcrSelect("DIVERSOS", "Taxi Machine WebService Taxistas", Publico.JalviRenSql.Connection, False, "")
            ArquivoXml = Funções.FFile("JalviRenTemp.xml")
            JalviRenFuncoes.FDvwBotaoDireitoMouse(DvwDatas)
            JalviRenFuncoes.FDvwBotaoDireitoMouse(DvwPrefixos)
            JalviRenFuncoes.FDvwBotaoDireitoMouse(DvwContratos)
            JalviRenFuncoes.FDvwBotaoDireitoMouse(DvwDiversos)
            JalviRenFuncoes.FTxtMouseHoverFocus(XmlTxt)
            XmlTxt.ScrollBars = ScrollBars.Both
            ' XmlTxt takes the same place and size as DvwDiversos, and the handlers show only one
            ' of the two at a time.
            XmlTxt.Location = DvwDiversos.Location
            XmlTxt.Size = DvwDiversos.Size
            JalviRenFuncoes.FTxtReadOnly(New TextBox() {XmlTxt, StatusTxt}, True, False, True, True, True)
            XmlTxt.Visible = False
            ' Going back Today.Day - 1 days reaches the first of the current month, and one month
            ' back from there gives the first of the previous month. This fires
            ' DataDePkr_ValueChanged, which moves DataAtePkr to that month's last day.
            DataDePkr.Value = Today.AddDays(-Today.Day + 1).AddMonths(-1)
            ' This must come after the line above, or the ValueChanged handler would replace today
            ' with the end of the previous month.
            DataAtePkr.Value = Today.Date
            ' Only master users can import drivers and companies.
            TaxistasBtn.Enabled = Publico.Master
            EmpresasBtn.Enabled = Publico.Master
            AcceptButton = PesquisarQrusBtn
            CancelButton = SairBtn
            MdiParent = MDIPrincipal
            ' Keeps the form from being resized below its designed size.
            MinimumSize = Size
            Show()
            Funções.FFrmLoadWLS(Me, True, True)
            PesquisarQrusBtn.Focus()
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Hiding a picker drops its bound from the filter in PesquisarQrus.
    ''' </summary>
    Private Sub DataDeLbl_Click(sender As Object, e As EventArgs) Handles DataDeLbl.Click
        DataDePkr.Visible = Not DataDePkr.Visible
    End Sub

    Private Sub DataDePkr_ValueChanged(sender As Object, e As EventArgs) Handles DataDePkr.ValueChanged
        ' Picks the last day of the chosen month. For day 10 of a 30-day month: minus 10 days
        ' gives the previous month's last day, plus 1 gives the 1st, plus one month gives the next
        ' month's 1st, and minus 1 gives day 30.
        DataAtePkr.Value = DataDePkr.Value.AddDays(-DataDePkr.Value.Day).AddDays(1).AddMonths(1).AddDays(-1)
    End Sub

    Private Sub DataAteLbl_Click(sender As Object, e As EventArgs) Handles DataAteLbl.Click
        DataAtePkr.Visible = Not DataAtePkr.Visible
    End Sub

    Private Sub PesquisarQrusBtn_Click(sender As Object, e As EventArgs) Handles PesquisarQrusBtn.Click
        PesquisarQrus()
    End Sub

    ''' <summary>
    ''' Counts the rides that match the picker filter, and only if there are any, sums their value
    ''' and refills the date, prefix and contract summary grids from the same where clause.
    ''' </summary>
    Private Sub PesquisarQrus()
        Dim wQtd As Integer
        Dim wVlr As Decimal
        Try
            DvwDiversos.Visible = False
            XmlTxt.Visible = False
            ' A date picker's visibility decides whether its bound takes part in the filter. With
            ' both hidden, every row in TB_CRF is counted.
            If DataDePkr.Visible And DataAtePkr.Visible Then
                wWhere = String.Format("where CrfData between {0} and {1}", Funções.FSqlData(DataDePkr.Value, ""), Funções.FSqlData(DataAtePkr.Value, ""))
            ElseIf DataDePkr.Visible Then
                wWhere = String.Format("where CrfData>={0}", Funções.FSqlData(DataDePkr.Value, ""))
            ElseIf DataAtePkr.Visible Then
                wWhere = String.Format("where CrfData<={0}", Funções.FSqlData(DataAtePkr.Value, ""))
            Else
                wWhere = "where 1=1"
            End If
            wQtd = Funções.FInteiro(JalviRenFuncoes.FSqlExecuteScalar(String.Format("select count(1) from TB_CRF {0}", wWhere), Publico.JalviRenSql.Connection))
            ' With no matches only the status text changes, and the three summary grids keep
            ' whatever they showed before.
            If wQtd = 0 Then
                JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Nenhuma QRU encontrada no período indicado", Color.Tomato, True)
                DvwDiversos.Visible = False
            Else
                ' The sum uses the same where clause as the count, so the status line and the
                ' grids describe the same set of rides.
                wVlr = Funções.Fdecimal(JalviRenFuncoes.FSqlExecuteScalar(String.Format("select sum(CrfVrCorrida) from TB_CRF {0}", wWhere), Publico.JalviRenSql.Connection))
                JalviRenFuncoes.FTxtTextoCor(StatusTxt, String.Format("{0} QRUs encontradas / R$ {1}", wQtd, Funções.FdecimalMask(wVlr, False, False, 0)), Color.LightGreen, True)
                Funções.FDvwFill(DvwDatas, Publico.JalviRenSql.Connection, String.Format(wCrfDatas, wWhere), "", True, False, True, "")
                Funções.FDvwFill(DvwPrefixos, Publico.JalviRenSql.Connection, String.Format(wCrfPrefixos, wWhere), "", True, False, True, "")
                Funções.FDvwFill(DvwContratos, Publico.JalviRenSql.Connection, String.Format(wCrfContratos, wWhere), "", True, False, True, "")
            End If
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' A RowIndex of -1 is a header double-click and is ignored.
    ''' </summary>
    Private Sub DvwDatas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwDatas.CellDoubleClick
        If e.RowIndex >= 0 Then
            ' The ride list is always bounded by both picker values, visible or not, and
            ' restricted to CrfData equal to the clicked date.
            wSelect = String.Format(wCrfSelect, "" & vbCrLf & "", Funções.FSqlData(DataDePkr.Value, ""), Funções.FSqlData(DataAtePkr.Value, ""), "Data", Funções.FSqlData(DvwDatas("data", e.RowIndex).Value, ""))
            Funções.FDvwFill(DvwDiversos, Publico.JalviRenSql.Connection, wSelect, "Nenhuma QRU encontrada", True, False, True, "")
        End If
    End Sub

    Private Sub DvwPrefixos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwPrefixos.CellDoubleClick
        If e.RowIndex >= 0 Then
            ' The prefix is formatted as a number, so the condition becomes CrfPrefixo=<value>.
            wSelect = String.Format(wCrfSelect, "" & vbCrLf & "", Funções.FSqlData(DataDePkr.Value, ""), Funções.FSqlData(DataAtePkr.Value, ""), "Prefixo", Funções.FSqlNumeric(DvwPrefixos("prefixo", e.RowIndex).Value, "", True))
            Funções.FDvwFill(DvwDiversos, Publico.JalviRenSql.Connection, wSelect, "Nenhuma QRU encontrada", True, False, True, "")
        End If
    End Sub

    Private Sub DvwContratos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwContratos.CellDoubleClick
        If e.RowIndex >= 0 Then
            ' Same as the other drill-downs, with {3} set to "Contrato" so the filter column is
            ' CrfContrato.
            wSelect = String.Format(wCrfSelect, "" & vbCrLf & "", Funções.FSqlData(DataDePkr.Value, ""), Funções.FSqlData(DataAtePkr.Value, ""), "Contrato", Funções.FSqlNumeric(DvwContratos("contrato", e.RowIndex).Value, "", True))
            Funções.FDvwFill(DvwDiversos, Publico.JalviRenSql.Connection, wSelect, "Nenhuma QRU encontrada", True, False, True, "")
        End If
    End Sub

    ''' <summary>
    ''' Downloads the driver list and saves each valid active driver through
    ''' TaxiMachine.AtualizarTaxista, then lists TB_MTR in DvwDiversos.
    ''' </summary>
    Private Sub TaxistasBtn_Click(sender As Object, e As EventArgs) Handles TaxistasBtn.Click
        Dim Taxista As TaxiMachine.Taxista
        Dim wMsg As String
        Dim wMsgs As New System.Text.StringBuilder
        Try
            DvwDiversos.Visible = False
            XmlTxt.Visible = False
            ' The form stays disabled until the loop ends; if an error occurs it is closed instead
            ' of re-enabled.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Gerando XML", Color.Yellow, True)
            wRequestStr = wUrlTaxiMachineTaxistas
            req = WebRequest.Create(wRequestStr)
            req.Method = "POST"
            resp = req.GetResponse
            sr = New StreamReader(resp.GetResponseStream)
            sw = New StreamWriter(ArquivoXml)
            ' The whole reply is written to the file so that DataSet.ReadXml can parse it from
            ' disk.
            sw.Write(sr.ReadToEnd)
            sw.Close()
            sr.Close()
            ds = New DataSet
            ds.ReadXml(ArquivoXml)
            ' Each row of each table in the reply is treated as one driver.
            For Each Table As DataTable In ds.Tables
                For Each Row As DataRow In Table.Rows
                    Taxista = New TaxiMachine.Taxista(Row)
                    JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Processando taxista " & Taxista.Id, Color.Yellow, True)
                    If Taxista.StatusRegistro = 1 Then
                        ' A driver with prefix 0 or less is skipped and adds no message.
                        If Taxista.Prefixo > 0 Then
                            If Funções.FCpfValido(Taxista.Cpf, True) Then
                                wMsg = TaxiMachine.AtualizarTaxista(Taxista)
                                If wMsg <> "" Then
                                    wMsgs.Append(If(wMsgs.Length = 0, "", "{0}") & wMsg)
                                End If
                            Else
                                ' A line break goes before every message except the first.
                                wMsgs.Append(String.Format("{0}ID {1}: prefixo {2} CPF incorreto", If(wMsgs.Length = 0, "", vbCrLf), Taxista.Id, Taxista.Prefixo))
                            End If
                        End If
                    Else
                        wMsgs.Append(String.Format("{0}ID {1}: dados incorretos", If(wMsgs.Length = 0, "", vbCrLf), Taxista.Id))
                    End If
                Next Row
            Next Table
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If wMsgs.Length = 0 Then
                JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Importação concluída com sucesso", Color.LightGreen, True)
            Else
                JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Importação concluída com falha", Color.Tomato, True)
                JalviRenFuncoes.FMsg("Falha na importação. Taxista(s):{0}{0}" & wMsgs.ToString, MessageBoxIcon.Exclamation)
            End If
            wSelect = "select MtrIdPrefixo[id], MtrPrefixo[viatura], convert(char(14), MtrCpfCnpj)[cpf], MtrNome[nome], MtrPlaca[placa], MtrMarcaModelo[modelo], MtrAnoModelo[ano] from TB_MTR order by MtrPrefixo"
            If Funções.FDvwFill(DvwDiversos, Publico.JalviRenSql.Connection, wSelect, "", True, False, True, "") Then
                For wRow As Integer = 0 To DvwDiversos.RowCount - 1
                    ' The CPF column is converted to text in the query, and each cell is then
                    ' replaced with the value FCpfCnpj returns for mode 1.
                    DvwDiversos("cpf", wRow).Value = Funções.FCpfCnpj(1, DvwDiversos("cpf", wRow).Value, False)
                Next wRow
            End If
        Catch ex As Exception
            ' On any error the form shows the message and closes.
            MessageBox.Show("ERRO: " & Err.Description)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Downloads the company list, saves each active company through TaxiMachine.AtualizarEmpresa,
    ''' then lists TB_CLD.
    ''' </summary>
    Private Sub EmpresasBtn_Click(sender As Object, e As EventArgs) Handles EmpresasBtn.Click
        Dim Empresa As TaxiMachine.Empresa
        Dim wMsg As String
        Dim wMsgs As New System.Text.StringBuilder
        Try
            DvwDiversos.Visible = False
            XmlTxt.Visible = False
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Gerando XML", Color.Yellow, True)
            wRequestStr = wUrlTaxiMachineEmpresas
            req = WebRequest.Create(wRequestStr)
            req.Method = "POST"
            resp = req.GetResponse
            sr = New StreamReader(resp.GetResponseStream)
            sw = New StreamWriter(ArquivoXml)
            sw.Write(sr.ReadToEnd)
            sw.Close()
            sr.Close()
            ds = New DataSet
            ds.ReadXml(ArquivoXml)
            For Each Table As DataTable In ds.Tables
                For Each Row As DataRow In Table.Rows
                    Empresa = New TaxiMachine.Empresa(Row)
                    JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Processando empresa " & Empresa.Id, Color.Yellow, True)
                    If Empresa.StatusRegistro = 1 Then
                        wMsg = TaxiMachine.AtualizarEmpresa(Empresa)
                        If wMsg <> "" Then
                            ' A failed save and an inactive record are reported alike, as the
                            ' company Id in a comma-separated list.
                            wMsgs.Append(If(wMsgs.Length = 0, "", ", ") & Empresa.Id)
                        End If
                    Else
                        wMsgs.Append(If(wMsgs.Length = 0, "", ", ") & Empresa.Id)
                    End If
                Next Row
            Next Table
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If wMsgs.Length = 0 Then
                JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Importação concluída com sucesso", Color.LightGreen, True)
            Else
                JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Importação concluída com falha", Color.Tomato, True)
                JalviRenFuncoes.FMsg("Houve falha na importação. Empresa(s): " & wMsgs.ToString, MessageBoxIcon.Exclamation)
            End If
            wSelect = "select CldIdContrato[id], CldContrato[contrato], CldNome[nome], convert(char(20), CldCpfCnpj)[cnpj] from TB_CLD order by CldContrato"
            If Funções.FDvwFill(DvwDiversos, Publico.JalviRenSql.Connection, wSelect, "", True, False, True, "") Then
                For wRow As Integer = 0 To DvwDiversos.RowCount - 1
                    ' Same as the driver list, but FCpfCnpj is called with mode 2 on the cnpj
                    ' column.
                    DvwDiversos("cnpj", wRow).Value = Funções.FCpfCnpj(2, DvwDiversos("cnpj", wRow).Value, False)
                Next wRow
            End If
        Catch ex As Exception
            MessageBox.Show("ERRO: " & Err.Description)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' An incremental ride import: it requests rides newer than the stored checkpoint, saves them,
    ''' and moves the checkpoint forward without passing any OS that failed to save.
    ''' </summary>
    Private Sub QrusBtn_Click(sender As Object, e As EventArgs) Handles QrusBtn.Click
        Dim Corrida As TaxiMachine.Corrida
        Dim wMessage As String
        Dim wMessages As New System.Text.StringBuilder
        Dim wCont As Integer
        ' Date.MaxValue means no OS has failed yet, so the check after the loop leaves the
        ' checkpoint alone.
        Dim wFalha As Date = Date.MaxValue
        Try
            wPrimeiraAtualizacao = Funções.FOcrSelect("DIVERSOS", "Taxi Machine importado até", Publico.JalviRenSql.Connection, False, "")
            ' If the stored text does not parse, TryParse leaves the default Date, and every ride
            ' is requested.
            Date.TryParse(wPrimeiraAtualizacao, PrimeiraAtualizacao)
            UltimaAtualizacao = PrimeiraAtualizacao
            DvwDiversos.Visible = False
            XmlTxt.Visible = False
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            'MONTAGEM DO XML
            JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Gerando XML", Color.Yellow, True)
            ' A checkpoint at 14:05:09 is sent as "yyyy-MM-dd%2014:05:09", with the space encoded
            ' for the URL.
            wRequestStr = String.Format(wUrlTaxiMachineCorridas, Format(PrimeiraAtualizacao, "yyyy-MM-dd HH:mm:ss").Replace(" ", "%20"))
            req = WebRequest.Create(wRequestStr)
            req.Method = "POST"
            resp = req.GetResponse
            sr = New StreamReader(resp.GetResponseStream)
            sw = New StreamWriter(ArquivoXml)
            sw.Write(sr.ReadToEnd)
            sw.Close()
            sr.Close()
            'LEITURA DO XML
            ds = New DataSet
            ds.ReadXml(ArquivoXml)
            wCont = 0
            For Each Table As DataTable In ds.Tables
                For Each Row As DataRow In Table.Rows
                    ' Counts every row, inactive ones included, so the progress number is the
                    ' row's position in the reply.
                    wCont = wCont + 1
                    Corrida = New TaxiMachine.Corrida(Row)
                    If Corrida.StatusRegistro = 1 Then
                        JalviRenFuncoes.FTxtTextoCor(StatusTxt, String.Format("Processando: {0} OS: {1}", wCont, Corrida.Os), Color.Yellow, True)
                        ' A non-empty return means the ride was not saved. The ride type is taken
                        ' from Publico.lEmpresaDados(1).
                        wMessage = TaxiMachine.AtualizarCorrida(1, Publico.lEmpresaDados(1).TipoQru, Corrida)
                        If wMessage <> "" Then
                            wMessages.Append(If(wMessages.Length = 0, "", ", ") & Corrida.Os)
                            ' wFalha keeps the oldest failure. With OS updates at 10:00 (saved),
                            ' 10:05 (failed) and 10:10 (saved), the loop ends with 10:10, and the
                            ' line after the loop cuts it back to 10:04:59.
                            If Corrida.UltimaAtualizacaoOs < wFalha Then wFalha = Corrida.UltimaAtualizacaoOs
                        End If
                        'VERIFICA SE A CORRIDA/OS NÃO É A MAIOR ATUALMENTE IMPORTADA
                        If Corrida.UltimaAtualizacaoOs > UltimaAtualizacao Then
                            ' This runs for an OS listed as failed too; the checkpoint is brought
                            ' back before the oldest failed OS once all rows are read.
                            UltimaAtualizacao = Corrida.UltimaAtualizacaoOs
                        End If
                    Else
                        ' An inactive OS is reported but moves neither wFalha nor the checkpoint.
                        wMessages.Append(If(wMessages.Length = 0, "", ", ") & Corrida.Os)
                    End If
                Next Row
            Next Table
            'GRAVA A DATA DA ÚLTIMA ATUALIZAÇÃO IMPORTADA
            ' The service sends the rides updated after the checkpoint, so one second before the
            ' oldest OS that failed to save has it requested again on the next import.
            If UltimaAtualizacao >= wFalha Then UltimaAtualizacao = wFalha.AddSeconds(-1)
            ' The checkpoint is stored with Date.ToString, and the next run reads it back with
            ' Date.TryParse.
            Funções.FOcrUpdate("DIVERSOS", "Taxi Machine importado até", Publico.wpLogin, UltimaAtualizacao.ToString, Publico.JalviRenSql.Connection)
            If wMessages.Length = 0 Then
                JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Importação concluída com sucesso", Color.LightGreen, True)
            Else
                JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Importação concluída com falha", Color.Tomato, True)
                JalviRenFuncoes.FMsg("Houve falha na importação. OS(s): " & wMessages.ToString, MessageBoxIcon.Exclamation)
            End If
            'APRESENTA A ÚLTIMA CORRIDA IMPORTADA
            DataDePkr.Value = UltimaAtualizacao.AddDays(-UltimaAtualizacao.Day + 1)
            DataAtePkr.Value = UltimaAtualizacao
            'PESQUISA DO INÍCIO DO MÊS ATÉ A ÚLTIMA ATUALIZAÇÃO IMPORTADA
            PesquisarQrus()
        Catch ex As Exception
            MessageBox.Show("ERRO: " & Err.Description)
            Me.Close()
        End Try
        ' Runs after both a normal end and the Catch block.
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fetches the rides reply with GET from the last checkpoint and shows the raw XML in place of
    ''' the grid, without saving any ride.
    ''' </summary>
    Private Sub GerarXmlComGetBtn_Click(sender As Object, e As EventArgs) Handles GerarXmlComGetBtn.Click
        Try
            DvwDiversos.Visible = False
            XmlTxt.Visible = False
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            'MONTAGEM DO XML
            JalviRenFuncoes.FTxtTextoCor(StatusTxt, "Gerando XML", Color.Yellow, True)
            wRequestStr = String.Format(wUrlTaxiMachineCorridas, Format(PrimeiraAtualizacao, "yyyy-MM-dd HH:mm:ss").Replace(" ", "%20"))
            req = WebRequest.Create(wRequestStr)
            req.Method = "GET"
            resp = req.GetResponse
            sr = New StreamReader(resp.GetResponseStream)
            sw = New StreamWriter(ArquivoXml)
            sw.Write(sr.ReadToEnd)
            sw.Close()
            sr.Close()
            Me.Cursor = Cursors.Default
            Me.Enabled = True
            JalviRenFuncoes.FTxtTextoCor(StatusTxt, String.Format("Resultado gravado no arquivo:{0}{0}{1}", vbCrLf, ArquivoXml), Color.LightGreen, True)
            ' The text box shows the saved file, so it matches what the status line points to.
            sr = New StreamReader(ArquivoXml)
            XmlTxt.Text = sr.ReadToEnd
            XmlTxt.Visible = True
            XmlTxt.SelectionLength = 0
            sr.Close()
        Catch ex As Exception
            JalviRenFuncoes.FErro(ex, Me, "")
        End Try
    End Sub

    Private Sub FRMCRFI5_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Called on every close, paired with Funções.FFrmLoadWLS in the Load handler.
        Funções.FFrmSaveWLS(Me, "")
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Me.Close()
    End Sub
End Class
