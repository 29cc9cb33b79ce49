Imports System.Text
Imports System.IO
Imports System.IO.StreamReader
Imports System.Data.Odbc
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports SolnoLor.JalviRenFuncoes
Imports System.Net.Mail
Imports System.Diagnostics.Contracts


Partial Module Funções

#Region "Funções de tratamento do DataGridView"
    Function FDvwFill(ByRef Dvw As DataGridView, ByRef wConnection As Object, ByVal wSelect As String, Optional wMensagem As String = "",
                      Optional ByVal DvwVisible As Boolean = True, Optional ByVal WithCheckBox As Boolean = False,
                      Optional ByVal Checked As Boolean = True, Optional CheckBoxTitle As String = "") As Boolean
        '========================================================================
        '   Retorna TRUE se houve sucesso, FALSE se nada retornou
        '   ----------------------------------------------------------------
        '   wConnection  - Conexão (SqlConnection ou OdbcConnection) usada para receber os dados
        '   wSelect      - Comando Select para retornar os dados
        '   wMensagem    - Mensagem que deverá ser exibida no maso de insucesso da operação
        '   DvwVisible   - Indica se o DataGridView deverá permanecer visível após o preenchimento
        '=============================================================================
        Dim DvwColumn As DataGridViewCheckBoxColumn

        Dvw.Visible = False
        Dvw.TabStop = False

        '----------------------------------------------------------------------------------------------
        '   Inicializa o DataGridView
        '----------------------------------------------------------------------------------------------
        Dvw.Parent.Cursor = Cursors.WaitCursor
        Dvw.AllowUserToAddRows = False
        Dvw.AllowUserToDeleteRows = False
        Dvw.AllowUserToResizeRows = False
        ' The binding is removed first, so the row and column clears below act on an unbound grid.
        Dvw.DataSource = Nothing
        Dvw.Rows.Clear()
        Dvw.Columns.Clear()

        '----------------------------------------------------------------------------------------------
        '   Preenche um datatable através de um data adapter, e o SELECT nele existente
        Using Dta As New DataTable

            '----------------------------------------------------------------------------------------------
            '   CARREGA OS DADOS A PARTIR DO SELECT PASSADO
            '----------------------------------------------------------------------------------------------
            If TypeOf wConnection Is SqlConnection Then
                Using Dta_Adapter As New SqlDataAdapter(wSelect, CType(wConnection, SqlConnection)) : Dta_Adapter.Fill(Dta) : End Using
            ElseIf TypeOf wConnection Is OdbcConnection Then
                Using Dta_Adapter As New OdbcDataAdapter(wSelect, CType(wConnection, OdbcConnection)) : Dta_Adapter.Fill(Dta) : End Using
            Else
                ' When the connection is neither SqlConnection nor OdbcConnection, the function
                ' returns False and the grid stays hidden.
                Dvw.Parent.Cursor = Cursors.Default
                MessageBox.Show(wMensagem, wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            If Dta.Rows.Count > 0 Then
                '----------------------------------------------------------------------------------------------
                '   Insere CheckBox se indicado
                '----------------------------------------------------------------------------------------------
                If WithCheckBox Then
                    ' The checkbox column is added before binding, so it is always column 0. The
                    ' read-only loop and the checking loop both rely on this.
                    DvwColumn = New DataGridViewCheckBoxColumn With {.Name = "_CheckBox", .HeaderText = CheckBoxTitle}
                    Dvw.Columns.Add(DvwColumn)
                End If
                Dvw.DataSource = Dta         ' Preenche o DataGriedView com os dados da tabela

                If Dvw.ColumnCount = 1 Then Dvw.Columns(0).Width = Dvw.Width - 3
                ' With a checkbox and one data column, the data column takes the remaining width.
                If Dvw.ColumnCount = 2 And WithCheckBox Then Dvw.Columns(1).Width = Dvw.Width - 3 - Dvw.Columns(0).Width

                '--------------------------------------------------------------------------------------------------
                '   Determina que somente o checkbox será editável. As demais, não.
                '--------------------------------------------------------------------------------------------------
                For wColuna As Integer = If(WithCheckBox, 1, 0) To Dvw.Columns.Count - 1
                    Dvw.Columns(wColuna).ReadOnly = True
                Next

                '--------------------------------------------------------------------------------------------------
                '   Determina se os "checkboxs" serão marcados
                '--------------------------------------------------------------------------------------------------
                If WithCheckBox Then
                    If Checked Then
                        For wLinha As Integer = 0 To Dvw.RowCount - 1
                            Dvw.Item(0, wLinha).Value = True
                        Next
                    End If
                End If

                ' The grid is enabled only when it is meant to be visible.
                Dvw.Visible = DvwVisible
                Dvw.Enabled = DvwVisible

                Dvw.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                ' Widening and then narrowing column 0 leaves it at the width set by the
                ' auto-resize.
                With Dvw.Columns(0) : .Width += 1 : End With
                With Dvw.Columns(0) : .Width -= 1 : End With
            End If

            ' Mostra o DataGridView somente se o DvwVisible for verdadeiro e foi preenchido
            If Dvw.Visible Then Dvw.BringToFront()

            Dvw.Parent.Cursor = Cursors.Default
            Dvw.Refresh()
        End Using

        '----------------------------------------------------------------------------------------------
        '   Mensagem de erro, caso necessário
        '----------------------------------------------------------------------------------------------
        If Dvw.RowCount = 0 And wMensagem <> "" Then MessageBox.Show(wMensagem, wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)

        ' An empty result returns False. A message is shown only when wMensagem is not empty.
        Return Dvw.RowCount > 0

    End Function
    Function FDvwFill(ByRef Dvw As DataGridView, ByVal wSelect As String, Optional wStyle As String = "", Optional wMensagem As String = "", Optional wTag As String = "", Optional Visible As Boolean = True) As Boolean
        '============================================================================
        '   Retorna TRUE se houve sucesso, FALSE se nada retornou
        '----------------------------------------------------------------------------
        '   Dvw          - DataGridView que receberá o resultado do SELECT
        '   wSelect      - Comando Select para retornar os dados
        '   wStyle       - Comando que determina as configurações iniciais do DataGridView
        '   wMensagem    - Mensagem que deverá ser exibida no maso de insucesso da operação
        '   wTag         - Atributo TAG para um determinado DataGridView que será preenchido por outras rotinas
        '=============================================================================
        Dvw.Tag = wTag
        ' Tag is set before filling, so it stays set even when the query returns nothing.
        FDvwFill = FDvwFill(Dvw, JalviRenSql.Connection, wSelect, wMensagem, Visible, False, True, "")

        '----------------------------------------------------------------------------------------------
        '   Configura colunas automaticamente
        '----------------------------------------------------------------------------------------------
        If FDvwFill And wStyle <> "" Then FDvwStyle(Dvw, wStyle)

    End Function
    Function FDvwFill(ByRef FRM As Form, ByRef Dvw As DataGridView, ByVal aSelect As String()) As Boolean
        '============================================================================
        '   Retorna TRUE se houve sucesso, FALSE se nada retornou
        '----------------------------------------------------------------------------
        '   FRM          - Formulário que será desabilitado durante as operações e habilitado ao final
        '   Dvw          - DataGridView que receberá o resultado do SELECT
        '   aSelect      - Matriz com os comandos obrigatórios para receber informações de um registro ou uma tabela
        '       wSelect      - Comando Select para retornar os dados
        '       wStyle       - Comando que determina as configurações iniciais do DataGridView
        '       wMensagem    - Mensagem que deverá ser exibida no maso de insucesso da operação
        '       wTag         - Atributo TAG para um determinado DataGridView que será preenchido por outras rotinas
        '       Visible      - Indica se o DataGridView deverá permanecer visível após o preenchimento
        '=============================================================================
        Dim wSelect As String
        Dim wStyle As String
        Dim wMensagem As String
        Dim wTag As String
        Dim Visible As Boolean

        '   Preenchimento de variáveis com o vázio dos itens não obrigatórios do aSelect
        wSelect = aSelect(1)
        ' aSelect(0) is never read. The SELECT is at index 1, and the items from index 2 on are
        ' optional.
        wStyle = If(aSelect.Count >= 3, aSelect(2), "")
        wMensagem = If(aSelect.Count >= 4, aSelect(3), "")
        wTag = If(aSelect.Count >= 5, aSelect(4), "")
        ' The text in aSelect(5) is converted to Boolean, so anything other than a Boolean string
        ' raises an exception.
        Visible = If(aSelect.Count >= 6, aSelect(5), "True")

        '   Preenche o DataGridView e Configura colunas automaticamente
        FFrmWait(FRM)
        FDvwFill = FDvwFill(Dvw, wSelect, wStyle, wMensagem, wTag, Visible)
        FFrmDefault(FRM, False)
    End Function
    Function FDvwFill(ByRef FRM As Form, ByRef Dvw As DataGridView, ByRef wConnection As SqlConnection, ByVal aSelect As String()) As Boolean
        '============================================================================
        '   Retorna TRUE se houve sucesso, FALSE se nada retornou
        '----------------------------------------------------------------------------
        '   FRM          - Formulário que será desabilitado durante as operações e habilitado ao final
        '   Dvw          - DataGridView que receberá o resultado do SELECT
        '   aSelect      - Matriz com os comandos obrigatórios para receber informações de um registro ou uma tabela
        '       wSelect      - Comando Select para retornar os dados
        '       wStyle       - Comando que determina as configurações iniciais do DataGridView
        '       wMensagem    - Mensagem que deverá ser exibida no maso de insucesso da operação
        '       wTag         - Atributo TAG para um determinado DataGridView que será preenchido por outras rotinas
        '       Visible      - Indica se o DataGridView deverá permanecer visível após o preenchimento
        '=============================================================================
        Dim wSelect As String
        Dim wStyle As String
        Dim wMensagem As String
        Dim wTag As String
        Dim Visible As Boolean

        '   Preenchimento de variáveis com o vázio dos itens não obrigatórios do aSelect
        wSelect = aSelect(1)
        wStyle = If(aSelect.Count >= 3, aSelect(2), "")
        wMensagem = If(aSelect.Count >= 4, aSelect(3), "")
        wTag = If(aSelect.Count >= 5, aSelect(4), "")
        Visible = If(aSelect.Count >= 6, aSelect(5), "True")

        '   Preenche o DataGridView e Configura colunas automaticamente
        FFrmWait(FRM)
        ' This uses the given connection instead of JalviRenSql.Connection. The checkbox column is
        ' always off.
        FDvwFill = FDvwFill(Dvw, wConnection, wSelect, wMensagem, Visible, False, True, "")
        If FDvwFill And wStyle <> "" Then FDvwStyle(Dvw, wStyle)
        FFrmDefault(FRM, False)
    End Function
    Function FDvwColumnsCount(ByRef Dvw As DataGridView) As Integer
        Dim wRetorno As Integer = 0
        ' Returns 0 whenever the grid has no rows, even if columns exist.
        If Dvw.Rows.Count > 0 Then For Each DvwColuna As DataGridViewColumn In Dvw.Columns : wRetorno += 1 : Next
        Return wRetorno
    End Function
    ''' <summary>
    ''' Each item needs at least name, title and alignment. An empty title uses the name. Alignment
    ''' "C" centres, "D" aligns right, and anything else keeps the default.
    ''' </summary>
    Sub FDvwCreate(ByRef Dvw As DataGridView, ByRef aColunas As String(), Optional wVisible As Boolean = False, Optional wTag As String = "")
        ' Colunas são estruturadas da seguinte maneira: Nome da Coluna|Título da Coluna|Alinhamento': (C)entralizado,(E)squerda,(D)ireita|Tipo|Tamanho

        If wTag <> "" Then Dvw.Tag = wTag
        Dvw.DataSource = Nothing  '  Quando o Dvw já foi criado, e posteriormente  duas ou mais caixas assumem o mesmo nome
        Dvw.ScrollBars = ScrollBars.Both
        If Dvw.Rows.Count > 0 Then Dvw.Rows.Clear()
        If Dvw.Columns.Count > 0 Then Dvw.Columns.Clear()

        Dim wColuna() As String
        Dim wCount As Integer
        Dim wTamanho As Integer
        Dim wAutPosTamanhoColunas As Boolean = True        ' Controla o Tamanho das colunas automaticamente e com o tamanho informado

        For wCount = 0 To aColunas.Count - 1               ' Inclui as colunas conforme aColunas passado
            wColuna = aColunas(wCount).Split("|")
            Dvw.Columns.Add(wColuna(0), If(wColuna(1) = "", wColuna(0), wColuna(1)))
            Dvw.Columns(wCount).ReadOnly = True
            If wColuna(2) = "C" Then                      ' Centraliza os títulos caso a central esteja solicitada
                Dvw.Columns(wCount).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Dvw.Columns(wCount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ElseIf wColuna(2) = "D" Then
                Dvw.Columns(wCount).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                Dvw.Columns(wCount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
            If wColuna.Length >= 4 Then                    ' Se definiu o tipo de informação deve ser tratada a partir da matriz aColunas
                If wColuna(3) = "I" Then                    ' Ajusta o formato inteiro das colunas que solicitaram um I
                    Dvw.Columns(wCount).ValueType = GetType(Int32)
                    Dvw.Columns(wCount).DefaultCellStyle.Format = "###,###,###,##0"
                ElseIf wColuna(3) = "T" Then
                    Dvw.Columns(wCount).ValueType = GetType(String)
                ElseIf wColuna(3) = "B" Then
                    Dvw.Columns(wCount).ValueType = GetType(Boolean)
                ElseIf wColuna(3) = "V" Then               ' Ajusta o formato decimal das colunas que solicitaram um V
                    Dvw.Columns(wCount).ValueType = GetType(Decimal)
                    Dvw.Columns(wCount).DefaultCellStyle.Format = "###,###,###,##0.00"
                ElseIf wColuna(3) = "D" Then               ' Ajusta o formato de data coluna que solicitaram um D
                    Dvw.Columns(wCount).ValueType = GetType(DateTime)
                    Dvw.Columns(wCount).DefaultCellStyle.Format = "dd/MM/yyyy"
                ElseIf wColuna(3) = "DH" Then               ' Ajusta o formato de data e hora da coluna que solicitou um DH
                    Dvw.Columns(wCount).ValueType = GetType(DateTime)
                    Dvw.Columns(wCount).DefaultCellStyle.Format = "dd/MM/yyyy HH:mm"
                ElseIf wColuna(3) = "DHM" Then               ' Ajusta o formato de data e hora da coluna que solicitou um DHM
                    Dvw.Columns(wCount).ValueType = GetType(DateTime)
                    Dvw.Columns(wCount).DefaultCellStyle.Format = "dd/MM/yyyy HH:mm:sss"
                End If
            End If
            If wColuna.Length >= 5 Then                    ' Se definiu o tamanho da coluna, registra que o tamanho das colunas não vai mudar no momento de formatar
                wTamanho = FInteiro(wColuna(4))
                ' Width 0 hides the column. Any item that gives a width turns off auto-resizing
                ' for the whole grid.
                If wTamanho = 0 Then Dvw.Columns(wCount).Visible = False
                If wTamanho > 0 Then Dvw.Columns(wCount).Width = wTamanho
                wAutPosTamanhoColunas = False
            End If
        Next

        Dvw.ReadOnly = True
        Dvw.TabStop = False
        Dvw.Visible = wVisible
        Dvw.AllowUserToAddRows = False
        Dvw.AllowUserToDeleteRows = False
        Dvw.AllowUserToResizeRows = False
        Dvw.AllowUserToResizeColumns = True
        Dvw.AllowUserToOrderColumns = True
        If wAutPosTamanhoColunas Then Dvw.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

        Dvw.Refresh()
        If Dvw.Visible Then Dvw.BringToFront()

        ' Focusing on hover lets the grid take keyboard input without a click.
        RemoveHandler Dvw.MouseHover, AddressOf SDvwMouseHoverEvento
        AddHandler Dvw.MouseHover, AddressOf SDvwMouseHoverEvento

    End Sub
    Sub FDvwCreate(ByRef Dvw As DataGridView, ByVal aDvwColunas As String(), ByVal wArquivo As String,
                          Optional ByVal wEncoding As Integer = 850, Optional ByVal wVisible As Boolean = False)
        Dim Sr As StreamReader = Nothing
        ' The offsets list starts at 0 and holds the running start position of each field. For
        ' example, widths 5, 10 and 3 give offsets 0, 5, 15 and 18, and a record length of 18.
        Dim wDvwLarguraColunas As New List(Of Integer) From {0}, wDvwTamanhoColunas As New List(Of Integer)
        Dim wDvwColuna(), wLinha, wConteudo As String
        Dim wLarguraTotalColunas As Integer = 0, wLinhasTotais As Integer = 0, wErrosTotais As Integer = 0
        Dim wErro As String = ""
        Dim wTamanho, wCont As Integer

        Dvw.Parent.Cursor = Cursors.WaitCursor
        Dvw.Parent.Enabled = False
        Try
            ' Columns are created before the widths are checked, so a definition error leaves the
            ' columns in place with no rows.
            FDvwCreate(Dvw, aDvwColunas, wVisible, "")

            '   Estrutura a matriz com os tamanhos das colunas
            For wCont = 0 To aDvwColunas.Count - 1
                wDvwColuna = aDvwColunas(wCont).Split("|")
                ' Every column must state its width here, unlike the single-array overload.
                ' Parsing as unsigned rejects negative widths.
                If wDvwColuna.Count < 5 Then wErro = String.Format("Informações da {0}a coluna incorretas", wCont + 1) : GoTo Sair
                If UInteger.TryParse(wDvwColuna(4), wTamanho) = False Then wErro = String.Format("Informações da {0}a coluna incorretas", wCont + 1) : GoTo Sair
                wDvwLarguraColunas.Add(wDvwLarguraColunas(wCont) + wTamanho)
                wDvwTamanhoColunas.Add(wTamanho)
                wLarguraTotalColunas += wTamanho
            Next

            If System.IO.File.Exists(wArquivo) = False Then wErro = "Arquivo inexistente" : GoTo Sair

            Sr = New StreamReader(wArquivo, Encoding.GetEncoding(wEncoding))
            Do While Not Sr.EndOfStream
                wLinhasTotais += 1
                wLinha = Sr.ReadLine
                ' A line holding only Chr(26), the end-of-file marker, ends reading. It still
                ' counts toward the line total.
                If wLinha.Length = 1 AndAlso wLinha = Chr(26) Then Exit Do
                ' Only lines whose length exactly equals the sum of the widths are loaded. Every
                ' other line adds to the error count.
                If wLinha.Length = wLarguraTotalColunas Then
                    Dvw.Rows.Add()
                    ' wCont is reused here as the index of the row just added.
                    wCont = Dvw.RowCount - 1
                    For wCont2 As Integer = 0 To aDvwColunas.Count - 1
                        wDvwColuna = aDvwColunas(wCont2).Split("|")
                        wConteudo = wLinha.Substring(wDvwLarguraColunas(wCont2), wDvwTamanhoColunas(wCont2))
                        ' Types "DH" and "DHM" have no branch here, so those cells stay empty.
                        If wDvwColuna(3) = "I" Then
                            ' Val reads the leading number with a period as the decimal separator
                            ' and gives 0 for non-numeric text.
                            Dvw(wDvwColuna(0), wCont).Value = Val(wConteudo.Trim)
                        ElseIf wDvwColuna(3) = "T" Then
                            Dvw(wDvwColuna(0), wCont).Value = wConteudo.Trim
                        ElseIf wDvwColuna(3) = "B" Then
                            ' True only when the untrimmed field is exactly "T", so a padded field
                            ' wider than one character is always False.
                            Dvw(wDvwColuna(0), wCont).Value = wConteudo.ToUpper = "T"
                        ElseIf wDvwColuna(3) = "V" Then
                            Dvw(wDvwColuna(0), wCont).Value = Val(wConteudo.Trim)
                        ElseIf wDvwColuna(3) = "D" Then
                            Dim wData As Date
                            ' The field is read as yyyyMMdd and rearranged into dd/MM/yyyy before
                            ' parsing with the current culture. When parsing fails, the cell gets
                            ' Date.MinValue.
                            Date.TryParse(wConteudo.Substring(6, 2) & "/" & wConteudo.Substring(4, 2) & "/" & wConteudo.Substring(0, 4), wData)
                            Dvw(wDvwColuna(0), wCont).Value = wData
                        End If
                    Next
                Else
                    wErrosTotais += 1
                End If
            Loop
            Sr.Close()
            Sr = Nothing

        Catch ex As Exception
            If Sr IsNot Nothing Then Sr.Close()
            wErro = "Não foi possível extrair as informações do arquivo indicado"
        End Try
Sair:
        ' Callers read the result from Tag as "lines|errors|message", for example "120|2|". The
        ' message is empty on success.
        Dvw.Tag = String.Format("{0}|{1}|{2}", wLinhasTotais, wErrosTotais, wErro)

        Dvw.Parent.Cursor = Cursors.Default
        ' This runs on every path, including early exits to Sair and caught exceptions.
        Dvw.Parent.Enabled = True

    End Sub
    Sub FDvwStyle(ByRef Dvw As DataGridView, ByRef wColunas As String)
        '============================================================================================================
        ' Formata o DataGridView conforme as colunas indicadas
        '------------------------------------------------------------------------------------------------------------
        '   Cada coluna será definida por um código que indica o seu formato e tamanho. Colunas são separadas
        '   pelo caracter "|", e o tipo de cada coluna é separado do seu formato ou tamanho pelo caracter "║".

        '   Principais códigos "TIPO"
        '   S - String            L - Inteiro(I) longo(L) com 11 dígitos
        '   I - Inteiro           V - Valor(V) com duas casas decimais
        '   D - Data              DHS - Data com hora, segundos
        '   P - Código do Plano de Contas [RICC.C.SS.SSB.B],           InteiroP - Código do Plano de Contas como inteiro
        '   d - Duração dividida como Horas:Minutos(H),Dias:Horas(D),Anos:Meses(M) --> rd HH:mm
        '   %4 - Percentual com quatro casas decimais

        '   FD - Filtro para Data (formato ISO - yyyyMMdd ou yyyyMMddHH)
        '   FI - Filtro para o tamanho máximo do campo inteiro
        '   FC - Filtro para letras iniciantes de campos string
        '   FN - Filtro para campo numérico ou alfanumércio
        '============================================================================================================
        Dim aColunas As String()
        Dim wTamanho As Integer

        aColunas = wColunas.Split("|")
        For wCont As Integer = 0 To aColunas.Count - 1
            Dim wTipo As String = aColunas(wCont).Split("║")(0)
            ' Appending "║" makes index 1 always exist, so a missing format part reads as empty.
            ' Type "L" never takes a format.
            Dim wFormato As String = If(wTipo = "L", "", (aColunas(wCont) & "║").Split("║")(1))
            ' A numeric format part is a width, not a format, and the format is cleared, except
            ' for "F" types, which keep it as a format too. When parsing fails, the width is 0.
            If UInteger.TryParse((aColunas(wCont) & "║").Split("║")(1), wTamanho) And Not wTipo.StartsWith("F") Then wFormato = ""
            ' Letters after D add parts: H adds " HH:mm", S adds ":ss" and M adds ".fff". For
            ' example, "DHSM" gives "dd/MM/yyyy HH:mm:ss.fff".
            If wTipo.StartsWith("D") Then Dvw.Columns(wCont).DefaultCellStyle.Format = "dd/MM/yyyy" & If(wTipo.Contains("H"), " HH:mm", "") & If(wTipo.Contains("S"), ":ss", "") & If(wTipo.Contains("M"), ".fff", "")
            ' Plain "I" gives "###,###,###", which shows nothing for zero. "IZ" ends in "0" so
            ' zero is shown.
            If wTipo.StartsWith("I") Then Dvw.Columns(wCont).DefaultCellStyle.Format = "###,###,##" & If(wTipo.Contains("Z"), "0", "#")
            ' The second character of the type gives the number of decimals, and the appended "2"
            ' makes a one-letter type use 2. For example, "V4" gives "###,###,###,##0.0000". "%1"
            ' gives "###,###,###,##0.0%", which shows the value multiplied by 100.
            If wTipo.StartsWith("V") Or wTipo.StartsWith("P") Or wTipo.StartsWith("%") Then Dvw.Columns(wCont).DefaultCellStyle.Format = "###,###,###,##0." & "".PadRight(Val((wTipo & "2")(1)), "0") & If(wTipo.StartsWith("%"), "%", "")
            ' An explicit format part overrides any format set above.
            If wFormato <> "" Then Dvw.Columns(wCont).DefaultCellStyle.Format = wFormato
            ' The match is exact, so types with extra characters keep the default alignment.
            If {"FC", "TC", "D", "DH", "DHS", "DHSM"}.Contains(wTipo) Then Dvw.Columns(wCont).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            If {"FC", "TC", "D", "DH", "DHS", "DHSM"}.Contains(wTipo) Then Dvw.Columns(wCont).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            If {"FD", "TD", "I"}.Contains(wTipo) Or wTipo.StartsWith("V") Or wTipo.StartsWith("P") Or wTipo.StartsWith("%") Then Dvw.Columns(wCont).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            If {"FD", "TD", "I"}.Contains(wTipo) Or wTipo.StartsWith("V") Or wTipo.StartsWith("P") Or wTipo.StartsWith("%") Then Dvw.Columns(wCont).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' An "L" column with no width is hidden. Other types with no width keep their current
            ' width.
            If wTipo = "L" And wTamanho = 0 Then Dvw.Columns(wCont).Visible = False
            If wTamanho > 0 Then Dvw.Columns(wCont).Width = wTamanho
        Next

        Dvw.Refresh()

    End Sub
    Sub FDvwRowColor(ByRef Dvw As DataGridView, RowIndex As Integer, ForeColor As Color, BackColor As Color)
        For wColuna As Integer = 0 To Dvw.Columns.Count - 1
            Dvw(wColuna, RowIndex).Style.ForeColor = ForeColor
            Dvw(wColuna, RowIndex).Style.BackColor = BackColor
        Next
    End Sub
    Sub SDvwMouseHover(Dvw As DataGridView, e As EventArgs)
        Dvw.Focus()
    End Sub
    Private Sub SDvwMouseHoverEvento(sender As Object, e As EventArgs)
        SDvwMouseHover(CType(sender, DataGridView), e)
    End Sub
    Sub FDvwContentCopy(ByRef Form As Form, ByRef Dvw As DataGridView, Optional FileName As String = Nothing)
        '---------------------------------------------------------------------------------------------------------------------------------
        '   CÓPIA O CONTEÚDO SELECIONADO PARA O CLIPBOARD
        '   Definições
        '       Dvw.SelectedCells         - Lista das celulas selecionadas em posição aleatória. Cuidado, porque os objetos das cedulas selecionadas não seguem a ordem do DvwGrid, inclusive os headers
        '   Desta maneira ao criar a matriz, manteremos as sequencias dos objetos na célula
        '       wCelulas - Lista indexada, criada com o código [00000n][00000c], que representam a linha e coluna respectivamente
        '          As células selecionadas não são enumeradas em comando Foreach seguindo os índices de linhas
        '          e colunas. Outrossim, a ordem de linhas e colunas não é estável.
        '---------------------------------------------------------------------------------------------------------------------------------
        Dim wValor, wFormat As String
        ' Passing a file name switches on the automatic mode: a single selected cell expands to
        ' the whole grid, a row selection is required, and a save dialog is offered.
        Dim wAuto As Boolean = Not FileName Is Nothing
        Dim wClipBoard As New StringBuilder

        '--------------------------------------------------------------------------------------------------------------------------
        '   Mantém o enabled eapaz de gerar erro caso o DataGridView seja substituido por um vazio ao submeter um select
        '--------------------------------------------------------------------------------------------------------------------------
        Form.Enabled = False
        Form.Cursor = Cursors.WaitCursor

        Try
            If Dvw Is Nothing Then GoTo Sair
            '--------------------------------------------------------------------------------------------------------------------------
            '   Sai do grid aberto e aborta rotinas automáticas caso o grid esteja vazio.
            '--------------------------------------------------------------------------------------------------------------------------
            If Dvw.RowCount = 0 Then GoTo Sair

            If wAuto And Dvw.SelectedCells.Count = 1 Then FDvwSelectAll(Dvw)

            '--------------------------------------------------------------------------------------------------------------------------
            '   Limpa a área de cópia, ignorando eventuais falhas
            '--------------------------------------------------------------------------------------------------------------------------
            Try
                ' Clipboard calls can fail while another process holds the clipboard. Here a
                ' failure is ignored.
                Clipboard.Clear()
            Catch ex As Exception
            End Try

            '-------------------------------------------------------------------------------------------------------------------------------
            If Dvw.SelectedRows.Count = 0 Then
                ' In automatic mode only row copies are accepted.
                If wAuto Then MessageBox.Show("Selecione ao menos uma linha", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error) : GoTo Sair
                '-------------------------------------------------------------------------------------------------------------------------------
                '   PARA CÓPIA DE UMA CÉLULA OU MAIS
                Dim wAboveColumns As New List(Of Integer),
                    wCelulas As New List(Of String)
                Dim wRowIndex, wPreviousRowIndex, wColunaSelect, wPreviousColunaSelect As Integer
                Dim wCell As DataGridViewCell

                '-------------------------------------------------------------------------------------------------------------------------------
                '   Obtém a lista de colunas e de células selecionadas
                For Each wCell In Dvw.SelectedCells
                    ' The key is a six-digit row, a six-digit column, a comma and the value, so a
                    ' plain string sort orders cells by row and then by column. For example, row
                    ' 12, column 3, value "abc" becomes "000012000003,abc". Tabs inside values
                    ' become spaces so they cannot create extra columns.
                    wCelulas.Add(wCell.RowIndex.ToString.PadLeft(6, "0") & wCell.ColumnIndex.ToString.PadLeft(6, "0") & "," & If(wCell.Value Is Nothing, "", wCell.Value.ToString).Replace(vbTab, " ").Trim)
                    If wAboveColumns.IndexOf(wCell.ColumnIndex) < 0 Then wAboveColumns.Add(wCell.ColumnIndex)
                Next
                '-------------------------------------------------------------------------------------------------------------------------------
                '   Registra o Header do DataGridView
                wAboveColumns.Sort()
                ' A header line is written only when cells come from more than one column. A
                ' single-column copy holds values alone.
                If wAboveColumns.Count > 1 Then
                    For wCont As Integer = 0 To wAboveColumns.Count - 1 : wClipBoard.Append(If(wCont = 0, "", vbTab) & Dvw.Columns(wAboveColumns(wCont)).Name) : Next
                    wClipBoard.Append(vbCrLf)
                End If
                '-------------------------------------------------------------------------------------------------------------------------------
                '   Registra as linhas e colunas selecionadas
                wCelulas.Sort()
                wPreviousRowIndex = wCelulas(0).Substring(0, 6)
                wPreviousColunaSelect = 0
                wValor = ""
                For wCont As Integer = 0 To wCelulas.Count - 1
                    wRowIndex = wCelulas(wCont).Substring(0, 6)
                    ' This is the position of the cell's column among the distinct selected
                    ' columns, not the grid's column index.
                    wColunaSelect = wAboveColumns.IndexOf(wCelulas(wCont).Substring(6, 6))
                    ' A new row normally starts a new line. When only one column is selected, rows
                    ' are joined by tabs instead, so the result is a single line.
                    wValor = If(wRowIndex <> wPreviousRowIndex, If(wAboveColumns.Count = 1, vbTab, vbCrLf), "")
                    wPreviousColunaSelect = If(wRowIndex <> wPreviousRowIndex, 0, wPreviousColunaSelect)
                    ' This pads with tabs for selected columns that have no selected cell in this
                    ' row, so values stay under the right header. For example, with selected
                    ' columns {1,3,5} and a row whose cells are in 1 and 5, the positions are 0
                    ' and 2, and two tabs go between them.
                    If wColunaSelect > wPreviousColunaSelect Then wValor &= "".PadRight(wColunaSelect - wPreviousColunaSelect, vbTab)
                    ' Position 13 skips the 12 key digits and the comma, which leaves only the
                    ' cell text.
                    wClipBoard.Append(wValor & wCelulas(wCont).Substring(13))
                    wPreviousRowIndex = wRowIndex
                    wPreviousColunaSelect = wColunaSelect
                Next
                Try
                    Clipboard.SetText(wClipBoard.ToString())
                Catch ex As Exception
                    MessageBox.Show("Não foi possível COPIAR as informações. Tente novamente.", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Else
                '-------------------------------------------------------------------------------------------------------------------------------
                '   PARA CÓPIA DE UMA OU MAIS LINHAS
                Dim aMarcados As New List(Of Integer)
                For Each DvwLinha As DataGridViewRow In Dvw.SelectedRows
                    aMarcados.Add(DvwLinha.Index)
                Next
                ' Rows are written in grid order, whatever order they were selected in.
                aMarcados.Sort()
                '-------------------------------------------------------------------------------------------------------------------------------
                '   Gera o Header
                For wCont As Integer = 0 To Dvw.ColumnCount - 1
                    ' Every header, including the last, is followed by a tab, so each line ends
                    ' with a tab.
                    wClipBoard.Append(Dvw.Columns(wCont).HeaderText & vbTab)
                Next
                wClipBoard.Append(vbCrLf)
                '-------------------------------------------------------------------------------------------------------------------------------
                '   Registra as linhas selecioandas
                For wCont As Integer = 0 To aMarcados.Count - 1
                    '   Insere o conteúdo das células desconsiderando o formato aplicado na coluna,e se não houver a colocação de tabulação
                    For wCont2 As Integer = 0 To Dvw.ColumnCount - 1
                        wFormat = Dvw.Columns(wCont2).DefaultCellStyle.Format.ToString
                        ' DBNull and Nothing both become an empty cell.
                        If IsDBNull(Dvw.Item(wCont2, aMarcados(wCont)).Value) = True Then
                            wValor = ""
                        ElseIf Dvw.Item(wCont2, aMarcados(wCont)).Value Is Nothing Then
                            wValor = ""
                        Else
                            wValor = Dvw.Item(wCont2, aMarcados(wCont)).Value.ToString
                        End If
                        If wValor <> "" And wFormat <> "" Then
                            ' The column format is applied so the copied text matches what the
                            ' grid shows.
                            wClipBoard.Append(Format(Dvw.Item(wCont2, aMarcados(wCont)).Value, wFormat) & vbTab)
                        Else
                            ' Line breaks and tabs are replaced with spaces so each record stays
                            ' on one line and in its own columns.
                            wClipBoard.Append(wValor.Replace(vbCrLf, " ").Replace(vbTab, " ").Trim & vbTab)
                        End If
                    Next
                    wClipBoard.Append(vbCrLf)
                Next
                Try
                    Clipboard.SetText(wClipBoard.ToString())
                Catch ex As Exception
                    MessageBox.Show("Não foi possível COPIAR as informações. Tente novamente.", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                '-------------------------------------------------------------------------------------------------------------------------------
                '   Faz o lançamento automático em planilha do Excel caso um nome de arquivo tenha sido incluido
                If wAuto Then
                    SalvarComo.SupportMultiDottedExtensions = True
                    SalvarComo.Filter = "Arquivos do Excel|*.xls;*.xlsx"
                    ' Slashes and colons are replaced because Windows file names cannot contain
                    ' them.
                    SalvarComo.FileName = FileName.Replace("/", "_").Replace(":", ".")
                    SalvarComo.AddExtension = True
                    SalvarComo.DefaultExt = ".xls"
                    SalvarComo.Title = "JalviRen - Indique o local onde o arquivo deverá ser gravado"
                    SalvarComo.OverwritePrompt = True
                    SalvarComo.ShowDialog()
                End If
            End If

        Catch ex As Exception
            FErro(ex, Form, "")
        End Try

Sair:
        Form.BringToFront()
        Form.Cursor = Cursors.Default
        Form.Enabled = True
    End Sub
    Sub FDvwLocationSize(ByRef Dvw As DataGridView, Location As Point, Size As Size)
        Dvw.Location = Location
        Dvw.Size = Size
    End Sub
    Function FDvwFind(ByRef Dvw As DataGridView, ByRef Coluna As String, Conteudo As String) As String
        FDvwFind = ""
        '================================================================
        '   Indica em quais linhas do Dvw o valor do Conteúdo foi encontrado
        '----------------------------------------------------------------
        '   Dvw         - DataGridView que deverá ser tratado
        '   Coluna      - Nome da coluna onde buscará o conteúdo
        '   Conteudo    - Valor que será comparado com o da coluna para retornar a linha
        '----------------------------------------------------------------
        '   FDvwFind    - Índices das linhas encontradas, separados por vírgula. Vazio quando nenhuma linha for encontrada
        '================================================================
        For wLinha As Integer = 0 To Dvw.RowCount - 1
            ' The comparison is exact and case-sensitive. A cell with no value is skipped.
            If Dvw(Coluna, wLinha).Value IsNot Nothing AndAlso Dvw(Coluna, wLinha).Value.ToString = Conteudo Then
                ' The result is the matching row indexes, such as "0,3,7", or empty when nothing
                ' matches.
                FDvwFind &= (If(FDvwFind = "", "", ",") & wLinha)
            End If
        Next
    End Function
    Sub FDvwSequenciar(ByRef dvw As DataGridView, wColuna As String)
        If dvw.Rows.Count > 0 Then
            For wCont As Integer = 0 To dvw.Rows.Count - 1
                ' Numbering starts at 1 and follows the current row order. The column must exist.
                dvw(wColuna, wCont).Value = wCont + 1
            Next
        End If
    End Sub
    ''' <summary>Dvw.SelectAll() with every row selected, as Windows does in RowHeaderSelect mode (Mono's SelectAll selects only the cells there).</summary>
    Sub FDvwSelectAll(Dvw As DataGridView)
        Dvw.SelectAll()
        If Dvw.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect And Dvw.SelectedRows.Count = 0 Then
            For Each wRow As DataGridViewRow In Dvw.Rows : wRow.Selected = True : Next
        End If
    End Sub
    Function FDvwSelectedRows(ByRef dvw As DataGridView, Optional SeNenhumaMarcarTotas As Boolean = False) As List(Of Integer)
        Dim DvwSelectedRows As New List(Of Integer)

        ' With the option set and no rows selected, every row is selected, and that selection
        ' stays on the grid.
        If SeNenhumaMarcarTotas And dvw.SelectedRows.Count = 0 Then FDvwSelectAll(dvw)
        For Each DvwLinha As DataGridViewRow In dvw.SelectedRows
            DvwSelectedRows.Add(DvwLinha.Index)
        Next
        ' The indexes are returned in ascending order, whatever order they were selected in.
        DvwSelectedRows.Sort()
        Return DvwSelectedRows
    End Function
#End Region

End Module
