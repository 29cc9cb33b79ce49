''' <summary>
''' Lets the user pick a SQL script file, preview a range of its lines, and run those lines against
''' a SQL Server database in batches. Load fills the server, database, user, password and script
''' path from saved form data, ScriptSelecionar checks the line range and has ScriptCarregar fill
''' the preview, and ProcessarBtn_Click reopens the file itself and sends each batch through
''' FSqlExecuteScalar over one connection. The handlers share aDadosSalvos, wLinhaDe and wLinhaAte.
''' FormClosing writes aDadosSalvos back, and ProcessarBtn_Click refreshes that array only after a
''' connection opens, so typed values are saved only once they have connected.
''' </summary>
Public Class FRMSQLI1
    Private sr As IO.StreamReader
    Private UolSql As SqlServerDb
    Private Conectado As Boolean
    Private wDadosConexao As String
    Private aDadosSalvos() As String
    Private ScriptSelecionado As Boolean
    Private wLinhaDe, wLinhaAte, wLinha As Integer
    Private wProcessarMaisStr As String = "101"
    Private wProcessarMais As Integer


    Private Sub FRMSQLI1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FTxtGotFocus(ServidorTxt, "servidor,T,2,100")
            FTxtGotFocus(DataBaseTxt, "database,T,2,30")
            FTxtGotFocus(UsuarioTxt, "usuário,T,2,20")
            FTxtGotFocus(SenhaTxt, "senha,T,2,20")
            FTxtGotFocus(LinhaDeTxt, "da linha,N,6,0,,TRUE")
            FTxtGotFocus(LinhaAteTxt, "até a linha,N,6,0,,TRUE")

            ScriptOfd.Title = wpProjeto & " - Selecione o SCRIPT a ser importado"
            ScriptTxt.ScrollBars = ScrollBars.Both
            FTxtReadOnly(StatusTxt, True, False, True, True, True)

            LinhaDeTxt.Text = "1"
            LinhaAteTxt.Text = "1000"
            ProcessarBtn.Enabled = False

            MDIPrincipal.WindowState = FormWindowState.Maximized
            Me.MdiParent = MDIPrincipal
            Me.AcceptButton = ScriptBtn
            Me.CancelButton = SairBtn
            Me.MinimumSize = Me.Size

            Me.Show()
            ' The saved data is one comma-separated string. Fewer than four parts leaves the
            ' fields blank, and a fifth part restores the last script path.
            aDadosSalvos = FFrmLoadWLS(Me, True, True).Split(","c)
            If aDadosSalvos.Length >= 4 Then
                ServidorTxt.Text = aDadosSalvos(0)
                DataBaseTxt.Text = aDadosSalvos(1)
                UsuarioTxt.Text = aDadosSalvos(2)
                SenhaTxt.Text = aDadosSalvos(3)
                If aDadosSalvos.Length >= 5 Then
                    ScriptOfd.FileName = aDadosSalvos(4)
                End If
            End If

        Catch excpt As Exception
            FErro(excpt, Me, "")
        End Try
    End Sub


    Private Sub ScriptBtn_Click(sender As Object, e As EventArgs) Handles ScriptBtn.Click
        ScriptSelecionar()
    End Sub

    Private Sub ScriptSelecionar()
        Try

            If ScriptOfd.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If
            ScriptSelecionado = True
            ProcessarBtn.Enabled = True

            wLinhaDe = FInteiro(LinhaDeTxt.Text)
            wLinhaAte = FInteiro(LinhaAteTxt.Text)
            If Not FTxtCorretos({LinhaDeTxt, LinhaAteTxt}, True) _
                Or (wLinhaDe > wLinhaAte And wLinhaAte > 0) Then
                FMsg("Número das linhas a serem processadas estão incorretos", MessageBoxIcon.Warning)
                Exit Sub
            End If

            ScriptCarregar(wLinhaDe, wLinhaAte)
            Me.Cursor = Cursors.Default

        Catch excpt As Exception
            FErro(excpt, Me, "")
        End Try
    End Sub
    ''' <summary>
    ''' This only fills the preview box. Processing rereads the file, so the text shown is never
    ''' what gets executed.
    ''' </summary>
    Private Sub ScriptCarregar(wLinhaDe As Integer, wLinhaAte As Integer)

        wLinha = 0
        sr = New IO.StreamReader(ScriptOfd.FileName)
        Me.Cursor = Cursors.WaitCursor
        ScriptTxt.Text = ""
        Do
            wLinha += 1
            If wLinha >= wLinhaDe Then
                ScriptTxt.Text &= sr.ReadLine() & vbCrLf
            Else
                sr.ReadLine()
            End If

            ' The end-of-file check comes after each read. With 1 to 1000 the preview shows at
            ' most 1000 lines, and with an end of 0 it reads to the end of the file.
            If (sr.EndOfStream) Or (wLinha >= wLinhaAte And wLinhaAte > 0) Then Exit Do
        Loop

        sr.Close()
        sr = Nothing

    End Sub


    Private Sub ProcessarBtn_Click(sender As Object, e As EventArgs) Handles ProcessarBtn.Click
        Try

            If Not ScriptSelecionado Or ScriptTxt.Text = "" Then Exit Sub

            If Not FTxtCorretos({ServidorTxt, DataBaseTxt, UsuarioTxt, SenhaTxt}, True) Then
                FMsg("Informe servidor, database, usuário e senha", MessageBoxIcon.Warning)
                Exit Sub
            End If

            UolSql = New SqlServerDb(ServidorTxt.Text, DataBaseTxt.Text, UsuarioTxt.Text, SenhaTxt.Text, "")
            If Not UolSql.Open(True, False, False, True) Then
                Exit Sub
            End If

            ' The five slots match the order FormClosing writes and Load reads.
            ReDim aDadosSalvos(4)
            aDadosSalvos(0) = ServidorTxt.Text
            aDadosSalvos(1) = DataBaseTxt.Text
            aDadosSalvos(2) = UsuarioTxt.Text
            aDadosSalvos(3) = SenhaTxt.Text
            aDadosSalvos(4) = ScriptOfd.FileName

            Dim wComando, wLinhaStr As String
            wLinhaDe = FInteiro(LinhaDeTxt.Text)
            wLinhaAte = FInteiro(LinhaAteTxt.Text)
            sr = New IO.StreamReader(ScriptOfd.FileName)
            ' Skips the lines before the start, so the first ReadLine of the batch returns line
            ' wLinhaDe.
            For i = 1 To wLinhaDe - 1
                sr.ReadLine()
            Next i
            Do

                wComando = ""
                For i = wLinhaDe To wLinhaAte
                    wLinhaStr = sr.ReadLine()
                    ' Only lines that are exactly "GO" are dropped, because that separator is not
                    ' T-SQL. Variants such as "go" or " GO" are sent with the command.
                    If wLinhaStr <> "GO" Then
                        wComando &= wLinhaStr & vbCrLf
                    End If

                    If sr.EndOfStream Then Exit For
                Next i

                Try
                    FTxtTextoCor(StatusTxt, $"Processando {wLinhaDe}/{wLinhaAte}", Color.Yellow, True)
                    FSqlExecuteScalar(wComando, UolSql.Connection)
                    ' Batches after the first are 505 lines long. Starting from 1 to 1000, the
                    ' next batches are 1001 to 1505, then 1506 to 2010.
                    wLinhaDe = wLinhaAte + 1
                    wLinhaAte = wLinhaDe + 505 - 1

                Catch excp As Exception
                    ' The first failing batch stops the run. Batches already executed are not
                    ' undone.
                    FMsg("ERRO: " & Err.Description, MessageBoxIcon.Warning)
                    Exit Do
                End Try
                ' The outer loop ends either here at end of file or on an error, and the
                ' connection is then closed below.
                If sr.EndOfStream Then Exit Do

            Loop


            UolSql.Connection.Close()
            UolSql = Nothing

        Catch excpt As Exception
            FErro(excpt, Me, "")
        End Try
    End Sub

    Private Sub FRMSQLI1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Rebuilds the same comma-separated layout Load splits. It saves an empty string when
        ' fewer than four parts are held.
        wDadosConexao = If(aDadosSalvos.Length >= 4, $"{aDadosSalvos(0)},{aDadosSalvos(1)},{aDadosSalvos(2)},{aDadosSalvos(3)},{If(aDadosSalvos.Length >= 5, aDadosSalvos(4), "")}", "")
        FFrmSaveWLS(Me, wDadosConexao)
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Me.Close()
    End Sub
End Class
