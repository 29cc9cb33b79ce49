''' <summary>
''' Loads a delimited or fixed-width text file into a grid and then inserts the grid rows into a
''' database table. A configuration text, split on "║", gives the table name, the target columns and
''' their types, how each column is filled from the input fields, an optional row filter and
''' optional field widths. It is typed in CamposTxt or read from a ".qmx" file beside the input.
''' SelecionarArquivoBtn_Click checks that configuration against the table's columns, turns each
''' line into a grid row, and enables saving only when it counted no errors. GravarArquivoBtn_Click
''' builds one insert per row from the same parsed fields (wTabela, aDvwCampos, aTxtCampos), so it
''' depends on a successful load first.
''' </summary>
Public Class FRMWENC1

  ''' <summary>
  ''' File chosen in the last load; its full path plus ".qmx" names the stored configuration.
  ''' </summary>
  Private fi As IO.FileInfo
  Private dr As DialogResult

  Private wPastaEntrada As String

  Private sr As IO.StreamReader
  Private wArquivoQmx As String

  ''' <summary>
  ''' aCamposDvwTXT holds the configuration sections; aDvwCampos holds one "name|...|...|type" entry
  ''' per grid column; aTxtCampos holds the matching source rule for each column, by the same index.
  ''' </summary>
  Private aCamposDvwTXT(), aDvwCampos(), aDvwCampo(), aTxtCampos(), aTxtCampo() As String
  Private iTxtCampo As Integer
  Private wDvwCampoTipo As String
  ''' <summary>
  ''' True when a rule maps an input value through two comma lists instead of copying it.
  ''' </summary>
  Private TrocarConteudo As Boolean
  Private aTxtLista1(), aTxtLista2() As String
  Private iTxtLista As Integer

  Private iDvwRegistros As Integer

  Private wTabela As String
  Private wIncremento As Decimal

  Private wRegistro As String
  Private wRegistroSemDelimitador As String
  ''' <summary>
  ''' Widths for fixed-width input, each "width" or "widthZ" or "widthZpad", taken from section 4.
  ''' </summary>
  Private aListaDeTamanhos(), aCampos() As String
  Private lCampos As List(Of String)
  Private CamposCorretos As Boolean
  Private wGravados As Integer, wErros As Integer


  ''' <summary>
  ''' Parallel to the entries of encodingCbx, so the selected index picks the encoding; index 0 is
  ''' the prompt entry, which loading rejects.
  ''' </summary>
  Private aEncoding() As System.Text.Encoding

  Private wSqlInsertUpdate As String
  ''' <summary>
  ''' Index of the last column rule, used to end the SQL lists without a trailing comma.
  ''' </summary>
  Private wConteudoVariavel As String, uCampo As Integer
  Private wVariavel, wCampo, wConteudo, wSeparador As String
  Private wVariavelF, wCampoF, wConteudoF As String
  Private wConteudoCampo As String


  Private wStatus As Integer


  ''' <summary>
  ''' Record range from the text boxes; an empty "até" becomes 999999999, meaning no upper bound.
  ''' </summary>
  Private wRegistroDe, wRegistroAte As Integer
  Private wRegistroAtual As Integer

  Private Sub FRMWENC1_Load(sender As Object, e As EventArgs) Handles Me.Load
    FDvwBotaoDireitoMouse(DvwRegistros)
    GravarRegistrosBtn.Enabled = False
    MdiParent = MDIPrincipal
    MinimumSize = Size

    FTxtReadOnly(StatusTxt, True, False, True, True, True)

    ' The array and the combo list must keep the same order, because the combo index is used
    ' directly into aEncoding.
    aEncoding = {Nothing, System.Text.Encoding.GetEncoding(850), System.Text.Encoding.UTF8, System.Text.Encoding.ASCII}
    encodingCbx.DataSource = {"ENCODING de entrada", "1) PC 850", "2) UTF-8", "3) ASCII"}
    encodingCbx.SelectedIndex = 1
    AjustarColunasChk.Checked = False

    AcceptButton = SelecionarArquivoBtn  'isto define o enter pra cá
    CancelButton = SairBtn

    ' The input folder restored here is saved back on closing, after each load has set it to the
    ' folder of the chosen file.
    wPastaEntrada = FFrmLoadWLS(Me, True, True) ' funções!
    ofd.InitialDirectory = wPastaEntrada

  End Sub

  ''' <summary>
  ''' Returns the form to its pre-load state: configuration editable, grid empty, file selection on,
  ''' saving off. Used after saving and by Sair.
  ''' </summary>
  Private Sub Inicializar()
    FTxtReadOnly({CamposTxt}, False, True, True, True, True)
    FDvwClear(DvwRegistros)

    encodingCbx.Enabled = True
    SelecionarArquivoBtn.Enabled = True
    GravarRegistrosBtn.Enabled = False
  End Sub
  Private Sub SelecionarArquivoBtn_Click(sender As Object, e As EventArgs) Handles SelecionarArquivoBtn.Click
    Try
      Dim woper As String = ""
      Dim wfiltroi1 As Object = 0L
      Dim wfiltroi2 As Object = 0L
      Dim wfiltrof1 As Object = 0L
      Dim wtipo As String = ""
      Dim wph, iph1Pos As Integer
      Dim wQtdeConcat As Byte
      Dim wFiltro As Boolean

      Dim aphTamanhos() As String

      ' An empty box leaves 0 (no bound). A box that is non-empty but parses to 0, or a "de" above
      ' a non-zero "até", is rejected. Example: de "5", até "" is accepted and até becomes
      ' 999999999.
      UInt32.TryParse(RegistroDeTxt.Text, wRegistroDe)
      UInt32.TryParse(RegistroAteTxt.Text, wRegistroAte)
      If (wRegistroDe = 0 And RegistroDeTxt.Text <> "") Or
         (wRegistroAte = 0 And RegistroAteTxt.Text <> "") Or
         (wRegistroDe > wRegistroAte And wRegistroAte > 0) Then
        FMsg("Indique corretamente os registros a serem importados", MessageBoxIcon.Exclamation)
        Exit Sub
      End If
      If wRegistroAte = 0 Then wRegistroAte = 999999999

      Ofd.Multiselect = False
      Ofd.Title = "Selecione o arquivo a com as informações a serem importadas"
      Ofd.FileName = ""

      dr = Ofd.ShowDialog

      If dr <> Windows.Forms.DialogResult.OK Then Exit Sub

      If IO.File.Exists(Ofd.FileName) = False Then
        FMsg("Arquivo inexistente:" & vbCrLf & vbCrLf & Ofd.FileName, MessageBoxIcon.Exclamation)
        Exit Sub
      End If

      fi = New IO.FileInfo(Ofd.FileName)
      If fi.Length = 0 Then
        FMsg("Este arquivo está vazio", MessageBoxIcon.Exclamation)
        Exit Sub
      End If

      FDvwClear(DvwRegistros)
      GravarRegistrosBtn.Enabled = False

      ' The stored configuration is used only when the box is empty; it is written back at the end
      ' of a load with no errors.
      If CamposTxt.Text = "" And IO.File.Exists(fi.FullName & ".qmx") Then CamposTxt.Text = IO.File.ReadAllText(fi.FullName & ".qmx")

      ' Removing line breaks lets the configuration span several lines. The four extra "║"
      ' guarantee that sections 0 to 4 exist even when fewer were written. Example: "T║a|x|y|I"
      ' yields "T", "a|x|y|I", "", "", ….
      aCamposDvwTXT = (CamposTxt.Text.Replace(vbCrLf, "") & "║║║║").Split("║")

      aListaDeTamanhos = aCamposDvwTXT(4).Split("|")

      If aCamposDvwTXT(0) = "" Or aCamposDvwTXT(1) = "" Or aCamposDvwTXT(2) = "" Then
        FMsg("Configurar importação:" & vbCrLf & vbCrLf &
                        "TABELA" & vbCrLf &
                        "║TblCampo|campo|D|V,TblFixo|fixo|C|T" & vbCrLf &
                        "║0|tinyint|100█C|varchar(15)|teste" & vbCrLf &
                        "║0|I|100|199" & vbCrLf &
                        "║5|1|40|40|18|18|2|8,DMA|8,AMD" & vbCrLf &
                        "║Exemplo de STUFF: 1|varchar(9)|S|5|-" &
                        "║filtro: coluna/tipo/de/até" & vbCrLf &
                        "║concatenar: C|varchar(5)|banco&0|smallint&C|varchar(5)|ag&1|int" & vbCrLf &
                        "║DBF x TXT: tamanho dos campos", MessageBoxIcon.Exclamation)
        Exit Sub
      End If

      ' Filter format is "column|type|from|to". Column is an index into the "|"-split record, and
      ' type is I, V, D or T. Bad bounds abort before the file is read. Object variables make the
      ' later comparisons work for whichever type was parsed.
      wFiltro = aCamposDvwTXT(3) <> ""
      If wFiltro Then
        iph1Pos = Val(aCamposDvwTXT(3).Split("|")(0))
        wtipo = aCamposDvwTXT(3).Split("|")(1)

        If wtipo = "I" Then
          wfiltroi1 = 0L
          wfiltroi2 = 0L
          If ULong.TryParse(aCamposDvwTXT(3).Split("|")(2), wfiltroi1) = False Then
            FMsg("Filtro incorreto (de)", MessageBoxIcon.Exclamation)
            Exit Sub
          End If
          If ULong.TryParse(aCamposDvwTXT(3).Split("|")(3), wfiltroi2) = False Then
            FMsg("Filtro incorreto (até)", MessageBoxIcon.Exclamation)
            Exit Sub
          End If
        ElseIf wTipo = "V" Then
          wfiltroi1 = 0.0D
          wfiltroi2 = 0.0D
          If Decimal.TryParse(aCamposDvwTXT(3).Split("|")(2), wfiltroi1) = False Then
            FMsg("Filtro incorreto (de)", MessageBoxIcon.Exclamation)
            Exit Sub
          End If
          If Decimal.TryParse(aCamposDvwTXT(3).Split("|")(3), wfiltroi2) = False Then
            FMsg("Filtro incorreto (até)", MessageBoxIcon.Exclamation)
            Exit Sub
          End If
        ElseIf wTipo = "D" Then
          wfiltroi1 = Now.Date
          wfiltroi2 = Now.Date
          If Date.TryParse(aCamposDvwTXT(3).Split("|")(2), wfiltroi1) = False Then
            FMsg("Filtro incorreto (de)", MessageBoxIcon.Exclamation)
            Exit Sub
          End If
          If Date.TryParse(aCamposDvwTXT(3).Split("|")(3), wfiltroi2) = False Then
            FMsg("Filtro incorreto (até)", MessageBoxIcon.Exclamation)
            Exit Sub
          End If
        ElseIf wTipo = "T" Then
          ' For T, an empty "to" makes "from" a comma list of accepted values; otherwise from and
          ' to form a text range.
          wfiltroi1 = aCamposDvwTXT(3).Split("|")(2)
          wfiltroi2 = aCamposDvwTXT(3).Split("|")(3)
        End If
      End If

      wTabela = aCamposDvwTXT(0)

      ' The appended "erro" definition becomes the last grid column, holding each row's status.
      ' Loops over real columns stop before it.
      aDvwCampos = (aCamposDvwTXT(1) & ",erro|erro|E|T").Split(",")
      aTxtCampos = aCamposDvwTXT(2).Split("█")

      If encodingCbx.SelectedIndex = 0 Then
        FMsg("Indique qual é o ENCODING do arquivo de entrada", MessageBoxIcon.Exclamation)
        Exit Sub
      End If

      If wTabela = "" Then
        FMsg("Indique o nome da tabela que receberá estes registros", MessageBoxIcon.Exclamation)
        Exit Sub
      End If

      ' Column names come from the system catalog for the named table; an empty list means the
      ' table does not exist.
      lCampos = FSqlSelectListString("select c.name[nome] from sys.objects[o] inner join sys.columns[c] on c.object_id=o.object_id where o.name=" & FSqlStr(wTabela, True, "") & " order by c.name", "")
      If lCampos.Count = 0 Then
        FTxtTextoCor(StatusTxt, "Tabela inexistente: " & wTabela, Color.Yellow, True)
        FMsg(StatusTxt.Text, MessageBoxIcon.Exclamation)
        Exit Sub
      End If

      CamposCorretos = True
      ' Count - 2 skips the appended "erro" entry.
      For i = 0 To aDvwCampos.Count - 2 '- último item: erro
        If lCampos.IndexOf(aDvwCampos(i).Split("|")(0)) < 0 Then
          FTxtTextoCor(StatusTxt, "Campo inexistente: " & aDvwCampos(i).Split("|")(0), Color.Yellow, True)
          CamposCorretos = False
          FMsg(StatusTxt.Text, MessageBoxIcon.Exclamation)
          Exit Sub
        End If
      Next

      FFrmWait(Me)

      wErros = 0
      wRegistroAtual = 0
      wPastaEntrada = fi.DirectoryName
      FDvwCreate(DvwRegistros, aDvwCampos, True, "")

      sr = New IO.StreamReader(Ofd.FileName, aEncoding(encodingCbx.SelectedIndex))

      Do While sr.EndOfStream = False
        ' Ctrl-Z characters are dropped so an end-of-file marker doesn't form a record. Blank
        ' lines are skipped and not counted.
        wRegistro = sr.ReadLine.Replace(Chr(26), "")

        If wRegistro = "" Then Continue Do

        ' Fixed-width lines have their own "|" changed to "/" so the rebuilt record splits only at
        ' the widths. Example: widths "3|2Z" and line "ab  7" give "ab" and " 7"; the second is
        ' trimmed to "7" and padded to "07", so the record is "ab|07".
        If aCamposDvwTXT(4) <> "" Then 'campos de tamanho fixo
          wRegistroSemDelimitador = wRegistro.Replace("|", "/")
          wRegistro = ""
          For wph2 = 0 To aListaDeTamanhos.Count - 1
            aphTamanhos = aListaDeTamanhos(wph2).Split("Z")
            If aphTamanhos.Count > 1 Then
              If aphTamanhos(1) = "" Then aphTamanhos(1) = aphTamanhos(0)
            End If

            wph = aphTamanhos(0)
            ' A line shorter than the widths gets a row holding only the error, and the error count
            ' rises and blocks saving.
            If wRegistroSemDelimitador.Length < wph Then
              iDvwRegistros = DvwRegistros.Rows.Add
              DvwRegistros("erro", iDvwRegistros).Value = "2-registro menor que o esperado"
              wErros += 1
              Continue Do
            End If

            wConteudo = wRegistroSemDelimitador.Substring(0, wph).Trim
            wRegistroSemDelimitador = wRegistroSemDelimitador.Remove(0, wph)

            If aphTamanhos.Count > 1 Then
              ' "Z" with no pad value pads to the field width itself, as set above.
              wConteudo = wConteudo.PadLeft(aphTamanhos(1), "0")
            End If

            wRegistro &= wConteudo & If(wRegistroSemDelimitador <> "", "|", "")
          Next
        End If


        If wFiltro Then
          If wtipo = "I" Then
            wfiltrof1 = 0L
            Int64.TryParse(wRegistro.Split("|")(iph1Pos), wfiltrof1)
            If wfiltrof1 < wfiltroi1 Or wfiltrof1 > wfiltroi2 Then Continue Do
          ElseIf wtipo = "V" Then
            wfiltrof1 = 0.0D
            Decimal.TryParse(wRegistro.Split("|")(iph1Pos), wfiltrof1)
            If wfiltrof1 < wfiltroi1 Or wfiltrof1 > wfiltroi2 Then Continue Do
          ElseIf wtipo = "D" Then
            wfiltrof1 = Now.Date
            Date.TryParse(wRegistro.Split("|")(iph1Pos), wfiltrof1)
            If wfiltrof1 < wfiltroi1 Or wfiltrof1 > wfiltroi2 Then Continue Do
          ElseIf wTipo = "T" Then
            wfiltrof1 = wRegistro.Split("|")(iph1Pos)
            If wfiltroi2 = "" Then
              If Not CStr(wfiltroi1).Split(",").Contains(CStr(wfiltrof1)) Then Continue Do
            End If
            If wfiltroi2 <> "" Then
              If wfiltrof1 < wfiltroi1 Or wfiltrof1 > wfiltroi2 Then Continue Do
            End If
          End If
        End If

        wRegistroAtual += 1

        ' Lines before "de" are skipped; going past "até" stops reading.
        If wRegistroAtual < wRegistroDe Or wRegistroAtual > wRegistroAte Then
          If wRegistroAtual >= wRegistroAte Then Exit Do
          Continue Do
        End If

        ' Each accepted line becomes a row whose status starts as "1-dados ok" and is overwritten
        ' by any later error.
        iDvwRegistros = DvwRegistros.Rows.Add
        FTxtTextoCor(StatusTxt, (iDvwRegistros + 1).ToString & " registro(s) processado(s)", Color.LightGreen, True)

        aCampos = wRegistro.Split("|")
        DvwRegistros("erro", iDvwRegistros).Value = "1-dados ok"

        For iCampo = 0 To aTxtCampos.Count - 1
          aDvwCampo = aDvwCampos(iCampo).Split("|")
          ' Parts joined by "&" all write into the same cell. Each part reads the cell's current
          ' value and appends with a space, so a column with several parts is treated as text.
          wQtdeConcat = aTxtCampos(iCampo).Split("&").Count

          For iConcat = 0 To wQtdeConcat - 1 'podem existir vários campos (concatenação)

            ' The "||||" padding guarantees positions 0 to 4 for every part.
            aTxtCampo = (aTxtCampos(iCampo).Split("&")(iConcat) & "||||").Split("|")

            ' Example: "3|x|A,B|1,2" reads field 3; if it is "B", the cell gets "2". An unmatched
            ' value sets an error status unless position 4 is "IGNORAR".
            TrocarConteudo = Not {"C", "R", "RE"}.Contains(aTxtCampo(0)) And aTxtCampo(2).Contains(",") And aTxtCampo(3).Contains(",") And UInt32.TryParse(aTxtCampo(0), iTxtCampo)
            wDvwCampoTipo = If(wQtdeConcat <> 1, "T", aDvwCampo(3))

            Try 'TIPO-------------------------------------------------------------------
              wConteudoCampo = FTexto(DvwRegistros(aDvwCampo(0), iDvwRegistros).Value, 0)

              ' C, R, RE, [lower] and [upper] work on what earlier parts already put in the cell,
              ' so they must come after the part that fills it. "[CrLf]" in the text becomes a
              ' line break.
              If aTxtCampo(0) = "C" Then
                DvwRegistros(aDvwCampo(0), iDvwRegistros).Value = (wConteudoCampo & " " & aTxtCampo(2).Replace("[CrLf]", vbCrLf)).Trim

              ElseIf atxtcampo(0) = "R" Then
                DvwRegistros(aDvwCampo(0), iDvwRegistros).Value = wConteudoCampo.Replace(aTxtCampo(1), aTxtCampo(2).Replace("[CrLf]", vbCrLf))

              ElseIf atxtcampo(0) = "RE" Then 'Replace End-Remove Final
                If wConteudoCampo.EndsWith(aTxtCampo(1)) Then
                  DvwRegistros(aDvwCampo(0), iDvwRegistros).Value = wConteudoCampo.Substring(0, wConteudoCampo.Length - aTxtCampo(1).Length)
                End If

              ElseIf atxtcampo(0) = "[lower]" Then
                DvwRegistros(aDvwCampo(0), iDvwRegistros).Value = wConteudoCampo.ToLower

              ElseIf atxtcampo(0) = "[upper]" Then
                DvwRegistros(aDvwCampo(0), iDvwRegistros).Value = wConteudoCampo.ToUpper

              ElseIf TrocarConteudo Then
                aTxtLista1 = aTxtCampo(2).Split(",")
                aTxtLista2 = aTxtCampo(3).Split(",")
                wConteudo = aCampos(iTxtCampo).Trim
                iTxtLista = Array.IndexOf(aTxtLista1, wConteudo)
                'Se não achado e a opção for IGNORAR então não marca erro
                If iTxtLista >= 0 Then
                  DvwRegistros(aDvwCampo(0), iDvwRegistros).Value = (wConteudoCampo & " " & aTxtLista2(iTxtLista)).Trim
                Else
                  If aTxtCampo(4) <> "IGNORAR" Then
                    DvwRegistros("erro", iDvwRegistros).Value = "4-Erro " & aDvwCampo(0) & ": " & wConteudo
                  End If
                End If

              ElseIf aTxtCampo(0) = "#" Then
                ' Sequence number: counted record plus the offset in position 2. Example: offset
                ' 100 on the third accepted record gives 103.
                DvwRegistros(aDvwCampo(0), iDvwRegistros).Value = (wConteudoCampo & " " & (wRegistroAtual + Val(aTxtCampo(2)))).Trim

              ElseIf UInt32.TryParse(aTxtCampo(0), iTxtCampo) Then
                If iTxtCampo <= aCampos.Length - 1 Then
                  'campos "I" e "V" podem vir com virgula
                  If {"I", "V"}.Contains(wDvwCampoTipo) Then
                    ' Numeric columns add the offset in position 2. Val reads only a leading
                    ' number, with "." as the decimal point.
                    DvwRegistros(aDvwCampo(0), iDvwRegistros).Value = (wConteudoCampo & " " & Val(aCampos(iTxtCampo)) + Val(aTxtCampo(2))).Trim
                  ElseIf {"D"}.Contains(wDvwCampoTipo) Then
                    ' An 8-character year-month-day value is rearranged to day/month/year,
                    ' matching "set dateformat dmy" used when saving. An all-zero date becomes
                    ' empty.
                    If aTxtCampo(2) = "AMD" And aCampos(iTxtCampo).Trim.Length = 8 Then 'ano-mes-dia
                      aCampos(iTxtCampo) = aCampos(iTxtCampo).Substring(6, 2) & "/" &
                                                      aCampos(iTxtCampo).Substring(4, 2) & "/" &
                                                      aCampos(iTxtCampo).Substring(0, 4)
                    End If
                    DvwRegistros(aDvwCampo(0), iDvwRegistros).Value = (wConteudoCampo & " " & aCampos(iTxtCampo).Replace("00/00/0000", "")).Trim
                  Else
                    DvwRegistros(aDvwCampo(0), iDvwRegistros).Value = (wConteudoCampo & " " & aCampos(iTxtCampo).Trim).Trim
                  End If
                End If

                ' A field index beyond the record counts an error and leaves the cell unchanged.
                If iTxtCampo > aCampos.Length - 1 Then wErros += 1

              Else
                DvwRegistros("erro", iDvwRegistros).Value = "3-campo incorreto"
                wErros += 1
              End If
            Catch ex As Exception
              DvwRegistros("erro", iDvwRegistros).Value = "4-erro na execução"
              wErros += 1
            End Try

          Next
        Next


        If wRegistroAtual >= wRegistroAte Then Exit Do
      Loop


      ' The configuration is kept beside the input for the next load only when no errors were
      ' counted.
      If wErros = 0 Then IO.File.WriteAllText(fi.FullName & ".qmx", CamposTxt.Text)
      If wErros > 0 Then FMsg(wErros & " erro(s) encontrado(s)", MessageBoxIcon.Exclamation)

      FTxtReadOnly(CamposTxt, True, False, True, True, True)

      encodingCbx.Enabled = False
      SelecionarArquivoBtn.Enabled = False
      ' Saving is enabled only with zero errors. File selection stays locked until Sair or a save
      ' resets the form.
      GravarRegistrosBtn.Enabled = wErros = 0
      ' The grid already holds only the chosen range; saving numbers its rows afresh.
      RegistroDeTxt.Text = ""
      RegistroAteTxt.Text = ""
      If AjustarColunasChk.Checked = True Then DvwRegistros.AutoResizeColumns()
      If AjustarColunasChk.Checked = True Then DvwRegistros.Refresh()
      sr.Close()
      FFrmDefault(Me, False)

    Catch ex As Exception
      If sr IsNot Nothing Then sr.Close()
      FErro(ex, Me, "")
    End Try

  End Sub

  ''' <summary>
  ''' Numbers the grid rows from 1 and sends each row in the optional de/até range to the database
  ''' as its own T-SQL batch. The batch declares one variable per column, inserts them in a
  ''' transaction, and returns 1 on commit or 0 after a rollback. That result adds to wGravados, and
  ''' a 0 also counts an error.
  ''' </summary>
  Private Sub GravarArquivoBtn_Click(sender As Object, e As EventArgs) Handles GravarRegistrosBtn.Click
    Try

      UInt32.TryParse(RegistroDeTxt.Text, wRegistroDe)
      UInt32.TryParse(RegistroAteTxt.Text, wRegistroAte)
      If (wRegistroDe = 0 And RegistroDeTxt.Text <> "") Or
         (wRegistroAte = 0 And RegistroAteTxt.Text <> "") Or
         (wRegistroDe > wRegistroAte And wRegistroAte > 0) Then
        FMsg("Indique corretamente os registros a serem importados", MessageBoxIcon.Exclamation)
        Exit Sub
      End If

      FFrmWait(Me)

      wErros = 0
      wGravados = 0
      wRegistroAtual = 0

      ' Only columns with a rule are inserted; the trailing "erro" column has none.
      uCampo = aTxtCampos.Count - 1 'usado para por vírgula no final do texto
      If wRegistroAte = 0 Then wRegistroAte = 999999999

      For i = 0 To DvwRegistros.Rows.Count - 1
        wRegistroAtual += 1
        If wRegistroAtual >= wRegistroDe And wRegistroAtual <= wRegistroAte Then
          ' Each placeholder is replaced per column by that column's text plus a fresh copy of
          ' itself, except for the last column, which closes the list. Example with columns a and
          ' b: "([campo])" becomes "(a, [campo])" and then "(a, b)".
          wSqlInsertUpdate = "begin try{0}  begin tran{0}    set dateformat dmy{0}[variável]{0}    insert  [tabela] ([campo]){0}            values ([conteúdo]){0}{0}    commit tran{0}    select 1{0}end try{0}begin catch{0}  rollback tran{0}  select 0{0}end catch".Replace("{0}", vbCrLf).Replace("[tabela]", wTabela)

          For iCampo = 0 To uCampo 'destes configurados em TblCampo
            aDvwCampo = aDvwCampos(iCampo).Split("|")
            ' Only the first "&" part is read here; its position 1 is the SQL type used in the
            ' declaration.
            aTxtCampo = (aTxtCampos(iCampo).Split("&")(0) & "||").Split("|")

            ' The helpers end each value with this separator: a comma between declarations, and a
            ' line break after the last one.
            wSeparador = If(iCampo <> uCampo, ",", vbCrLf)

            'conteudo do SQL, Popular Variável
            If {"I", "V"}.Contains(aDvwCampo(3).ToUpper) Then
              wConteudoVariavel = FSqlNumeric(DvwRegistros(aDvwCampo(0), i).Value, wSeparador, True)
            ElseIf {"D"}.Contains(aDvwCampo(3).ToUpper) Then
              wConteudoVariavel = FSqlData(DvwRegistros(aDvwCampo(0), i).Value, wSeparador)
            Else
              wConteudoVariavel = FSqlStr(DvwRegistros(aDvwCampo(0), i).Value, True, wSeparador)
            End If

            wVariavelF = If(iCampo <> uCampo, vbCrLf & "[variável]", "")
            wCampoF = If(iCampo <> uCampo, ", [campo]", "")
            wConteudoF = If(iCampo <> uCampo, ", [conteúdo]", "")

            ' Only the first variable gets "declare"; the rest are indented to line up as
            ' continuations of the same statement.
            wVariavel = (If(iCampo <> 0, Space(12), "    declare ") & "@" & aDvwCampo(0) & " " & aTxtCampo(1) & "=" & wConteudoVariavel & wVariavelF)
            wCampo = aDvwCampo(0) & wCampoF
            wConteudo = "@" & aDvwCampo(0) & wConteudoF

            'substitui os marcadores do comando
            wSqlInsertUpdate = wSqlInsertUpdate.Replace("[variável]", wVariavel).Replace("[campo]", wCampo).Replace("[conteúdo]", wConteudo)

          Next
          wStatus = FSqlExecuteScalar(wSqlInsertUpdate)
          If wStatus = 0 Then wErros += 1
          wGravados += wStatus
        End If
        FTxtTextoCor(StatusTxt, "Lidos: " & wRegistroAtual & " / Gravados: " & wGravados & " / Erros: " & wErros, If(wErros <> 0, Color.Yellow, Color.LightGreen), True)
        ' Stops once the "até" record has been sent.
        If wRegistroAtual >= wRegistroAte Then Exit For
      Next

      Inicializar()

    Catch ex As Exception
      FErro(ex, Me, "")
    End Try
    ' Runs even after an error, so the form always leaves its waiting state.
    FFrmDefault(Me, False)


  End Sub

  Private Sub FRMWENC1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    FFrmSaveWLS(Me, wPastaEntrada)
  End Sub

  Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
    ' With selection disabled a file is loaded, so Sair discards it and resets the form; otherwise
    ' it closes the form.
    If SelecionarArquivoBtn.Enabled = False Then
      Inicializar()
    Else
      Me.Close()
    End If
  End Sub

End Class
