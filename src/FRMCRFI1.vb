''' <summary>
''' Periodically copies ride records from an AutoCab SQL Server table into the local TB_CRF table.
''' On load, pipe-separated connection settings are read and turned into a connection string and a
''' row-limited select. The timer then drives FImportar, which fetches rows whose Id is above the
''' last saved Id and maps each row's fields onto TB_CRF columns. Each row is written with an
''' update-or-insert batch over the JalviRen connection. After each row, its Id is stored under
''' cAutoCabImportacao so the next pass resumes after it, and at the end of a pass the timer is
''' rearmed for one minute.
''' </summary>
Public Class FRMCRFI1
    Private wSelect, wId, wOriginalAutoID, wCustomerName, wPickupAddress, wDestinationAddress, wFare, wPickupDueTime, wCompletedAtTime, wDistance, wCompanyID, wLoyaltyCardId As String
    Private wCustomer, iCustomer, iDriverID As Integer
    Private wYourReference, wXml, wBadgeNumber, wReason As String
    Private wDriverID As Integer
    Private CrfInsertUpdate, wCrfPrestador, wCrfTipoQru, wCrfQru, wCrfQruId, wCrfData As String
    Private wCrfInicio, wCrfTermino, wCrfVrCorrida, wCrfKmTotal, wCrfEmpresa, wCrfPrefixo, wCrfContrato, wCrfMatricula As String
    Private wCrfCc, wCrfUsuario, wCrfOrigem, wCrfDestino, wCrfSituacao As String
    Private wInsertUpdate, wInsert, wTipoQru, wUltimoId As String
    Private AutoCabSelect As String
    Private AutoCabDb As SqlClient.SqlConnection
    ''' <summary>
    ''' Each member's value is its index into aAutoCabSettings, so the settings text must list its
    ''' fields in this order: Host at 0 through Limit at 7.
    ''' </summary>
    Enum AutoCab
        Host
        Database
        User
        Password
        TableView
        TipoQru
        CompanyId
        Limit
    End Enum
    ''' <summary>
    ''' This is the key under which the last imported AutoCab Id is read and saved, which makes it
    ''' the resume point shared by every pass.
    ''' </summary>
    Private cAutoCabImportacao As String = "AutoCab/Importação"
    Private AutoCabSettings As String
    Private aAutoCabSettings() As String
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CrfInsertUpdate = "declare @MtrMatricula int = (select MtrMatricula from TB_MTR where MtrPrefixo={11}){0}" +
                           "declare @CrfSituacao tinyint = (select CrfSituacao from TB_CRF where CrfPrestador={1} and CrfTipoQru={2} and CrfQru={3}){0}{0}" +
                           "if @CrfSituacao<=2{0}" +
                           "    update TB_CRF set{0}" +
                           "        CrfQruId={4} CrfData={5} CrfInicio={6} CrfTermino={7} CrfVrCorrida={8} CrfKmTotal={9}{0}" +
                           "        CrfEmpresa={10} CrfUnidade=@MtrMatricula, CrfPrefixo={11}, CrfContrato={12} CrfMatricula={13} CrfCc={14}{0}" +
                           "        CrfUsuario={15} CrfOrigem={16}{0}" +
                           "        CrfDestino={17} CrfSituacao={18}{0}" +
                           "        where CrfPrestador={1} and CrfTipoQru={2} and CrfQru={3}{0}{0}" +
                           "if @CrfSituacao is null{0}" +
                           "    insert TB_CRF{0}" +
                           "        (CrfPrestador, CrfTipoQru, CrfQru, CrfQruId, CrfData, CrfInicio, CrfTermino, CrfVrCorrida, CrfKmTotal, CrfEmpresa,{0}" +
                           "         CrfUnidade, CrfPrefixo, CrfContrato, CrfMatricula, CrfCc, CrfUsuario, CrfOrigem, CrfDestino, CrfSituacao) values {0}" +
                           "        ({1}, {2}, {3}, {4} {5} {6} {7} {8} {9} {10} @MtrMatricula,{0}" +
                           "         {11}, {12} {13} {14} {15} {16} {17} {18}){0}"
    End Sub

    Private Sub FRMCRFI1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            DvwQrus.Visible = False
            DvwQrus.Tag = "QRUs.do.AutoCab"
            FDvwBotaoDireitoMouse(DvwQrus)
            DvwQrus.Location = New Point(12, 12)
            DvwQrus.Size = New Size(860, 379)
            Pgb.Visible = False
            FTxtReadOnly(StatusTxt, True, False, True, True, True)
            Text = Name + " - Importa QRUs do AutoCab"
            MdiParent = MDIPrincipal
            CancelButton = SairBtn
            FFrmLoadWLS(Me, True, True)
            ' The connection settings are one text value split on "|"; fewer than eight parts
            ' would leave some enum index out of range, so the form closes instead.
            aAutoCabSettings = FTexto(FOcrSelect("AutoCab/Conexão"), 0).Split("|")
            If aAutoCabSettings.Length < 8 Then
                FMsg("Informações para conexão incorretas", MessageBoxIcon.Warning)
                Me.Close()
                Exit Sub
            End If
            AutoCabSettings = $"Server={aAutoCabSettings(AutoCab.Host)};Database={aAutoCabSettings(AutoCab.Database)};Uid={aAutoCabSettings(AutoCab.User)};Pwd={aAutoCabSettings(AutoCab.Password)};"
            ' The doubled braces survive interpolation as a literal {0}, which FImportar later
            ' fills with the last imported Id; for example, a Limit of 500 yields "select top 500
            ' * ... where Id>{0} ... order by Id".
            AutoCabSelect = $"select top {aAutoCabSettings(AutoCab.Limit)} * from {aAutoCabSettings(AutoCab.Database)}.dbo.{aAutoCabSettings(AutoCab.TableView)} where Id>{{0}} and CompanyId={aAutoCabSettings(AutoCab.CompanyId)} order by Id"
            ImportarTmr.Start()
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub ImportarTmr_Tick(sender As Object, e As EventArgs) Handles ImportarTmr.Tick
        FImportar()
    End Sub
    Private Sub FImportar()
        Try
            ' The timer is stopped first so that no new Tick can start another import while this
            ' pass is still running; it is restarted only at the end of a successful pass.
            ImportarTmr.Stop()
            ImportarTmr.Enabled = False
            wTipoQru = aAutoCabSettings(AutoCab.TipoQru)
            ' FInteiro converts the saved resume Id, and the query only fetches rows whose Id is
            ' above this value.
            wUltimoId = FInteiro(FOcrSelect(cAutoCabImportacao))
            FTxtTextoCor(StatusTxt, "Pesquisando, aguarde...", Color.Yellow, True)
            AutoCabDb = New SqlClient.SqlConnection(AutoCabSettings)
            Try
                AutoCabDb.Open()
            Catch ex As Exception
                FMsg("Não foi possível acessar o servidor do AutoCab", MessageBoxIcon.Exclamation)
                Me.Close()
                Exit Sub
            End Try
            ' Ordering by Id together with the top limit means each pass takes the next batch in
            ' ascending Id order.
            wSelect = String.Format(AutoCabSelect, wUltimoId)
            If FDvwFill(DvwQrus, AutoCabDb, wSelect, "", True) Then
                Cursor = Cursors.WaitCursor
                Enabled = False
                Pgb.Visible = True
                ' The bar's maximum is the number of fetched rows, and each loop step adds one, so
                ' the bar reaches full exactly on the last row.
                Pgb.Maximum = DvwQrus.RowCount
                Pgb.Value = 0
                For wL = 0 To DvwQrus.RowCount - 1
                    Pgb.Value += 1
                    wId = FTrim(DvwQrus("Id", wL).Value.ToString, 0)
                    wOriginalAutoID = FTrim(DvwQrus("OriginalAutoID", wL).Value.ToString, 0)
                    wCustomerName = FTrim(DvwQrus("CustomerName", wL).Value.ToString, 60)
                    wPickupAddress = FTrim(DvwQrus("PickupAddress", wL).Value.ToString, 80)
                    wDestinationAddress = FTrim(DvwQrus("DestinationAddress", wL).Value.ToString, 80)
                    wFare = FTrim(DvwQrus("Fare", wL).Value.ToString, 0)
                    wPickupDueTime = FTrim(DvwQrus("PickupDueTime", wL).Value.ToString, 0)
                    wCompletedAtTime = FTrim(DvwQrus("CompletedAtTime", wL).Value.ToString, 0)
                    wDistance = FRound(Val(FTrim(DvwQrus("Distance", wL).Value.ToString, 0)), 0)
                    wCompanyID = FTrim(DvwQrus("CompanyId", wL).Value.ToString, 0)
                    wLoyaltyCardId = FTrim(DvwQrus("LoyaltyCardId", wL).Value.ToString, 25)
                    wYourReference = FTrim(DvwQrus("YourReference", wL).Value.ToString, 0)
                    wXml = DvwQrus("Xml", wL).Value.ToString
                    wBadgeNumber = ""
                    wCustomer = Val(FTrim(DvwQrus("Customer", wL).Value.ToString, 0))
                    wDriverID = Val(FTrim(DvwQrus("DriverID", wL).Value.ToString, 0))
                    wReason = FTrim(DvwQrus("Reason", wL).Value.ToString, 0).ToLower
                    ' The text is mapped to a situation code stored back into the same string:
                    ' "completed" becomes 2, "cancelled" becomes 1, and anything else becomes 0.
                    wReason = If(wReason = "completed", 2, If(wReason = "cancelled", 1, 0))
                    ' When no loyalty card is present, a reference such as "A-B" supplies card A
                    ' and passenger name B; a reference with more dashes uses only its first two
                    ' parts.
                    If wLoyaltyCardId = "" And wYourReference.Contains("-") Then
                        wLoyaltyCardId = FTrim(wYourReference.Split("-")(0), 25)
                        wCustomerName = FTrim(wYourReference.Split("-")(1), 60)
                    End If
                    wCrfPrestador = FSqlNumeric(1, "", True)
                    wCrfTipoQru = FSqlNumeric(wTipoQru, "", True)
                    wCrfQru = FSqlNumeric(wOriginalAutoID, "", True)
                    wCrfQruId = FSqlNumeric(0, ",", True)
                    ' A space is appended before splitting so that index 1 always exists; a value
                    ' with no space splits into the whole value and an empty time, instead of
                    ' throwing.
                    wCrfData = FSqlDtHr((wPickupDueTime & " ").Split(" ")(0), False, ",")
                    wCrfInicio = FSqlStr((wPickupDueTime & " ").Split(" ")(1), True, ",")
                    wCrfTermino = FSqlStr((wCompletedAtTime & " ").Split(" ")(1), True, ",")
                    ' Thousands commas are removed and the dot becomes a decimal comma, so
                    ' "1,234.50" turns into "1234,50" before it reaches FSqlNumeric.
                    wCrfVrCorrida = FSqlNumeric(wFare.Replace(",", "").Replace(".", ","), ",", True) 'pagamento do passageiro
                    wCrfKmTotal = FSqlNumeric(wDistance.Replace(",", "").Replace(".", ","), ",", True) 'distancia
                    ' The CompanyId parity picks the company code: even ids such as 4 give 2, and
                    ' odd ids such as 7 give 1.
                    wCrfEmpresa = FSqlNumeric(If(Val(wCompanyID) Mod 2 = 0, 2, 1), ",", False)
                    wCrfPrefixo = FSqlNumeric(wDriverID, "", True) 'numdo taxista
                    wCrfContrato = FSqlNumeric(wCustomer, ",", False)
                    wCrfMatricula = FSqlStr(wLoyaltyCardId, True, ",")
                    wCrfCc = FSqlStr("", True, ",")
                    wCrfUsuario = FSqlStr(wCustomerName, True, ",") 'nome do passageiro
                    wCrfOrigem = FSqlStr(wPickupAddress, True, ",")
                    wCrfDestino = FSqlStr(wDestinationAddress, True, ",")
                    wCrfSituacao = FSqlNumeric(wReason, "", False)
                    ' {0} is a line break and {1} to {18} are the column values. The template puts
                    ' no commas between most assignments, and the values for those slots are built
                    ' with a "," argument. In the batch, an existing row is updated only while its
                    ' CrfSituacao is at most 2, a missing row is inserted, and a row above 2 is
                    ' left untouched.
                    wInsertUpdate = String.Format(CrfInsertUpdate, vbNewLine, wCrfPrestador, wCrfTipoQru, wCrfQru, wCrfQruId, wCrfData, wCrfInicio, wCrfTermino, wCrfVrCorrida, wCrfKmTotal, wCrfEmpresa, wCrfPrefixo, wCrfContrato, wCrfMatricula, wCrfCc, wCrfUsuario, wCrfOrigem, wCrfDestino, wCrfSituacao)
                    ' The write goes through the JalviRen connection, not AutoCabDb, which is used
                    ' only to read.
                    Using Cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(wInsertUpdate, JalviRenSql.Connection)
                        Cmd.ExecuteNonQuery()
                    End Using
                    FTxtTextoCor(StatusTxt, $"Processando QRU {wOriginalAutoID} / {wPickupDueTime}", Color.Yellow, True)
                    ' The resume Id is saved after every row, so if a pass stops partway, the next
                    ' pass restarts after the last row that was written.
                    FOcrUpdate(cAutoCabImportacao, wId)
                Next wL
            End If
            Pgb.Visible = False
            DvwQrus.Visible = False
            FFrmDefault(Me, False)
            FTxtTextoCor(StatusTxt, Date.Now.ToString + " Importação de QRUs do AutoCab para o JalviRen", Color.LightGreen, True)
            AutoCabDb.Close()
            ' From here on, passes repeat every 60000 ms, which is one minute, whatever interval
            ' the timer started with.
            ImportarTmr.Interval = 60000
            ImportarTmr.Enabled = True
            ImportarTmr.Start()
        Catch ex As Exception
            ' The AutoCab connection is closed on failure too; the check avoids a null reference
            ' if the failure happened before it was created.
            If AutoCabDb IsNot Nothing Then AutoCabDb.Close()
            FErro(ex, Me, "")
        End Try
    End Sub
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Me.Close()
    End Sub
    Private Sub FRMCRFI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me, "")
    End Sub
End Class
