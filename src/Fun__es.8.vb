Imports System.Data.SqlClient

Partial Module Funções

    Public Function FieldsContentLoad(ByRef SqlConnection As SqlConnection, wTabela As String, ByRef lCampos As List(Of String), ByRef lConteudo As List(Of String), Optional wSelect As String = "*", Optional wWhere As String = "", Optional wInner As String = "") As Boolean
        Dim wOk As Boolean = False
        lConteudo.Clear()
        ' Produces one empty string per field name: for 3 names, PadRight writes ",," and Split
        ' yields 3 empty entries. lCampos needs at least one name, because a count of 0 gives a
        ' negative pad width and PadRight throws.
        lConteudo.AddRange("".PadRight(lCampos.Count - 1, ",").Split(","))
        ' Only the first row is read. Text in wWhere and wInner must carry its own "where" or
        ' "join" keywords, because they are appended to the statement exactly as given.
        Using SqlCommand As SqlCommand = New SqlCommand($"select top 1 {wSelect} from {wTabela} {wInner} {wWhere}", SqlConnection)
            Using SqlDataReader As SqlDataReader = SqlCommand.ExecuteReader
                If SqlDataReader.Read Then
                    wOk = True
                    For i = 0 To SqlDataReader.FieldCount - 1
                        ' Matching uses the lowercased column name, so lCampos must hold lowercase
                        ' names. Columns that are not in the list are skipped, and listed fields
                        ' missing from the result stay "".
                        Dim wPosicao As Integer = lCampos.IndexOf(SqlDataReader.GetName(i).ToLower)
                        If wPosicao >= 0 Then
                            ' A database null converts to "" here, so a null value and an empty
                            ' string look the same to callers.
                            lConteudo(wPosicao) = SqlDataReader(i).ToString
                        End If
                    Next
                End If
            End Using
        End Using
        ' True only when a row was found. When no row is found, lConteudo still holds the empty
        ' placeholders.
        Return wOk
    End Function

    ''' <summary>
    ''' Looks the field up by its lowercased name in the list that lConteudos is aligned with by
    ''' index. An unknown name returns "", and if a name appears twice only the first entry is used.
    ''' </summary>
    Public Function FFieldGet(ByRef lCampos As List(Of String), ByRef lConteudos As List(Of String), Campo As String) As String
        If Not lCampos.Contains(Campo.ToLower) Then
        Else
            Return lConteudos(lCampos.IndexOf(Campo.ToLower))
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Writes into the slot that lines up with the field's position. Returns False and changes
    ''' nothing when the name is not listed.
    ''' </summary>
    Public Function FFieldSet(ByRef lCampos As List(Of String), ByRef lConteudos As List(Of String), Campo As String, Optional Conteudo As String = "") As Boolean
        Dim wOk As Boolean = False
        If Not lCampos.Contains(Campo.ToLower) Then
        Else
            lConteudos(lCampos.IndexOf(Campo.ToLower)) = Conteudo
            wOk = True
        End If
        Return wOk
    End Function

    ''' <summary>
    ''' True only when the field is listed and its old and new texts differ. Both content lists must
    ''' be aligned by index with lFields.
    ''' </summary>
    Public Function FUpdatedField(ByRef lFields As List(Of String), wField As String, ByRef lOldContents As List(Of String), ByRef lNewContents As List(Of String)) As Boolean
        Dim wOk As Boolean = False
        If lFields.Contains(wField.ToLower) Then
            wOk = lOldContents(lFields.IndexOf(wField.ToLower)) <> lNewContents(lFields.IndexOf(wField.ToLower))
        End If
        Return wOk
    End Function

    Public Sub FSqlErro(Operacao As String)
        MessageBox.Show($"Operação {Operacao.ToUpper} não processada.{vbCrLf}Verifique se foi feita alteração em outro computador.", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ''' <summary>
    ''' Asks the database server for its clock rather than using the local one. Returning inside the
    ''' Using blocks still disposes the reader and the command.
    ''' </summary>
    Public Function FNow(SqlConnection As SqlConnection) As DateTime
        Using SqlCommand As SqlCommand = SqlConnection.CreateCommand
            SqlCommand.CommandText = "select sysdatetime() as fNow"
            Using SqlDataReader As SqlDataReader = SqlCommand.ExecuteReader
                SqlDataReader.Read()
                Return SqlDataReader("fNow")
            End Using
        End Using
    End Function

    Public Function FDateTimeServer(SqlConnection As SqlConnection) As DateTime
        Return CDate(FSqlExecuteScalar("select SysDateTime()", SqlConnection))
    End Function

    Public Function HorarioEVersaoCorretos() As Boolean
        Return HorarioEVersaoCorretos(JalviRenSql.Connection)
    End Function

    ''' <summary>
    ''' The connection argument is not what the queries use. Every query here goes through
    ''' JalviRenSql.Connection.
    ''' </summary>
    Public Function HorarioEVersaoCorretos(SqlConnection As SqlConnection) As Boolean
        'VERIFICAR ATUALIZAÇÃO
        Dim wSql As String = $"select top 1 OcrOcorrencia from JalviRen.dbo.TB_OCR where OcrTabela='DIVERSOS' and OcrChave='{JalviRenSql.Connection.Database.Split("_")(0)}'"
        ' The lookup key is the database name up to its first underscore, so "ABC_PROD" looks up
        ' "ABC".
        Dim wValidadeLicenca As Date = CDate(FDataHora(FSqlExecuteScalar(wSql, JalviRenSql.Connection), True))
        Dim wAtualizacaoExecutavel As Date = CDate(FDataHora(FOcrSelect("FRMLOGIN-Atualização mínima"), True))
        ' A missing date gives Nothing, which is always earlier than Now, so it falls into this
        ' branch with the waiting-for-release message. End terminates the whole application
        ' instead of returning False.
        If wValidadeLicenca <= Now Then
            FMsg(If(wValidadeLicenca = Nothing, "Cliente aguardando liberação", "JalviRen (D1) - Versão Expirada"), MessageBoxIcon.Exclamation)
            End
        End If
        ' The running build's timestamp must not be older than the minimum update date that is
        ' stored. If it is, the process ends the same way as above.
        If CDate(MDIPrincipal.wAtualizacao) < wAtualizacaoExecutavel Then
            FMsg($"Data/hora desta versão: {Format(CDate(MDIPrincipal.wAtualizacao), "dd/MM/yyyy HH:mm")}{vbCrLf}Atualização necessária: {Format(wAtualizacaoExecutavel, "dd/MM/yyyy HH:mm")}", MessageBoxIcon.Exclamation)
            End
        End If
        'VERIFICAR HORÁRIO LOCAL x SERVIDOR
        Dim wTolerancia As Integer = FInteiro(FOcrSelect("Tolerância horário local x servidor"))
        ' A tolerance of zero, for example when no setting is stored, falls back to 300 seconds.
        If wTolerancia = 0 Then wTolerancia = 300
        Dim wDataHora As DateTime = FSqlExecuteScalar("select sysdatetime() as fNow", JalviRenSql.Connection)
        Dim wNow As DateTime = Now
        ' The local clock must stay within plus or minus the tolerance of the server clock. With a
        ' server time of 10:00:00 and 300 seconds, any local time from 09:55:00 to 10:05:00
        ' passes. This mismatch is the only case that returns False.
        If wNow < wDataHora.AddSeconds(-wTolerancia) Or wNow > wDataHora.AddSeconds(+wTolerancia) Then
            MessageBox.Show($"Data/horário divergente{vbCrLf}{vbCrLf}local:{vbTab}{wNow.ToString}{vbCrLf}servidor:{vbTab}{wDataHora.ToString}", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' With lConteudo set to Nothing, the values become String.Format placeholders {0}, {1} and so
    ''' on, to be filled later. Otherwise each value is copied verbatim, so the caller must supply
    ''' quotes. Entries equal to "NULL" in any case are left out along with their column.
    ''' </summary>
    Public Function FSqlInsert(wTabela As String, ByRef lCampos As List(Of String), ByRef lConteudo As List(Of String), ByRef wSqlInsert As String) As Boolean
        Dim wOk As Boolean = False
        wSqlInsert = $"insert into {wTabela.ToUpper} ("
        Dim wSqlParametrizado As String = ""
        For n = 0 To lCampos.Count - 1
            If lConteudo Is Nothing Then
                wSqlInsert &= lCampos(n) & ","
                wSqlParametrizado &= "{" & n & "},"
                wOk = True
            Else
                ' Fields a,b,c with contents 1, NULL and 'x' produce "insert into T (a,c) values
                ' (1,'x')". lConteudo must be at least as long as lCampos.
                If lConteudo(n).ToUpper <> "NULL" Then
                    wSqlInsert &= lCampos(n) & ","
                    wSqlParametrizado &= lConteudo(n) & ","
                    wOk = True
                End If
            End If
        Next
        ' Drops the trailing comma from each list. When every value was skipped, the removed
        ' character is the opening parenthesis instead, so the text is only usable when the
        ' function returns True.
        wSqlInsert = wSqlInsert.Remove(wSqlInsert.Length - 1, 1) & ") values (" & If(wSqlParametrizado = "", "", wSqlParametrizado.Remove(wSqlParametrizado.Length - 1, 1)) & ")"
        Return wOk
    End Function

    ''' <summary>
    ''' The three lists are aligned by index. Only fields whose new text differs from the old text
    ''' go into the set list, with their values copied verbatim. The result ends with the comma
    ''' after the last assignment and has no where clause, so the caller must complete it. Returns
    ''' True only if at least one field changed.
    ''' </summary>
    Public Function FSqlUpdate(ByRef SqlConnection As SqlConnection, wTable As String, ByRef lFields As List(Of String), ByRef lNewContents As List(Of String), ByRef lOldContents As List(Of String), ByRef wSqlUpdate As String, ByRef wSqlLog As String) As Boolean
        Dim Ok As Boolean = False
        'SqlUpdate     : montado pelo método conforme parametrizado
        wSqlUpdate = $"update {wTable.ToUpper} set "
        'SqlLog        : montado pelo chamador cfe formato utilizado na transação vigente
        wSqlLog = FNow(SqlConnection).ToString.Substring(0, 16) & " " & wpLogin & vbCrLf & vbCrLf
        For n As Integer = 0 To lFields.Count - 1
            If lNewContents(n) <> lOldContents(n) Then
                wSqlUpdate &= lFields(n) & "=" & lNewContents(n) & ","
                ' The log drops the first three characters of the field name, so "CliNome" is
                ' logged as "Nome de A para B", and NULL is shown as ''.
                wSqlLog &= lFields(n).Substring(3) & " de " & If(lOldContents(n) = "NULL", "''", lOldContents(n)) & " para " & If(lNewContents(n) = "NULL", "''", lNewContents(n)) & vbCrLf
                Ok = True
            End If
        Next
        wSqlLog &= "".PadRight(50, "-") & vbCrLf & vbCrLf
        Return Ok
    End Function

    ''' <summary>
    ''' An empty plate passes only when it is optional. Otherwise the plate needs exactly eight
    ''' characters in uppercase: three letters, a hyphen, a digit, then a letter or digit, then two
    ''' digits. Both "ABC-1234" and "ABC-1D23" pass, and lowercase fails.
    ''' </summary>
    Public Function FPlacaValida(wPlaca As String, Optional Obrigatoria As Boolean = True) As Boolean
        If wPlaca = "" And Obrigatoria = False Then
            Return True
        ElseIf wPlaca.Length <> 8 Then
            Return False
        Else
            Return wPlaca(0) >= "A" And wPlaca(0) <= "Z" And wPlaca(1) >= "A" And wPlaca(1) <= "Z" And wPlaca(2) >= "A" And wPlaca(2) <= "Z" And wPlaca(3) = "-" And wPlaca(4) >= "0" And wPlaca(4) <= "9" And (wPlaca(5) >= "A" And wPlaca(5) <= "Z" Or wPlaca(5) >= "0" And wPlaca(5) <= "9") And wPlaca(6) >= "0" And wPlaca(6) <= "9" And wPlaca(7) >= "0" And wPlaca(7) <= "9"
        End If
    End Function

    Public Function FDddTelefoneValido(wDddTelefone As String, Optional Obrigatorio As Boolean = False, Optional Celular As Boolean = False) As Boolean
        ' Non-digits are stripped, and an empty result becomes "0" so that CDbl does not fail on
        ' it.
        wDddTelefone = FSoAlgarismos(wDddTelefone).PadLeft(1, "0")
        If CDbl(wDddTelefone) = 0 And Obrigatorio = False Then
            Return True
        ElseIf wDddTelefone.Length < 10 Or wDddTelefone.Length > 11 Then
            Return False
        Else
            ' Splits off the area code by dividing by 10^8 for 10 digits or 10^9 for 11. For
            ' "1134567890" the area code is 11 and the number is 34567890. For "11987654321" they
            ' are 11 and 987654321.
            Dim wDdd As Integer = Int(CDbl(wDddTelefone) / 10 ^ If(wDddTelefone.Length = 10, 8, 9))
            Dim wTelefone As Long = CDbl(wDddTelefone) Mod 10 ^ If(wDddTelefone.Length = 10, 8, 9)
            ' Area codes below 11 are rejected. And binds tighter than Or below, so each range is
            ' its own pair of bounds.
            If wDdd < 11 Then
                Return False
            ElseIf Celular Then
                ' Mobile numbers accept 8 digits from 70000000 to 79999999, or 9 digits starting
                ' with 9. Landlines accept 8 digits of at least 20000000, or the same 9-digit
                ' range.
                Return wTelefone >= 70000000 And wTelefone <= 79999999 Or wTelefone >= 900000000 And wTelefone <= 999999999
            Else
                Return wTelefone >= 20000000 And wTelefone <= 99999999 Or wTelefone >= 900000000 And wTelefone <= 999999999
            End If
        End If
    End Function

    ''' <summary>
    ''' Only direct children are visited here. FInicializarControle calls back into this routine for
    ''' containers, which gives a full walk of the control tree.
    ''' </summary>
    Public Sub FInicializar(wControle As Control)
        For Each wObjeto As Control In wControle.Controls
            FInicializarControle(wObjeto)
        Next
    End Sub

    ''' <summary>
    ''' Input controls and containers are enabled, and all buttons are disabled except the two names
    ''' handled at the end. Text boxes are cleared and recoloured, combo boxes go to their first
    ''' item, check boxes are cleared, and grids are hidden and emptied.
    ''' </summary>
    Public Sub FInicializarControle(wObjeto As Control)
        If TypeOf wObjeto Is GroupBox Then wObjeto.Enabled = True
        If TypeOf wObjeto Is TextBox Then wObjeto.Enabled = True
        If TypeOf wObjeto Is MaskedTextBox Then wObjeto.Enabled = True
        If TypeOf wObjeto Is ComboBox Then wObjeto.Enabled = True
        If TypeOf wObjeto Is Button Then wObjeto.Enabled = False
        If TypeOf wObjeto Is GroupBox Then FInicializar(wObjeto)
        If TypeOf wObjeto Is TabPage Then FInicializar(wObjeto)
        If TypeOf wObjeto Is TabPage Then FInicializar(wObjeto)
        If TypeOf wObjeto Is Panel Then FInicializar(wObjeto)
        If TypeOf wObjeto Is TabControl Then FInicializar(wObjeto)
        If TypeOf wObjeto Is TabPage Then FInicializar(wObjeto)
        If TypeOf wObjeto Is TextBox Then CType(wObjeto, TextBox).Text = ""
        If TypeOf wObjeto Is TextBox Then CType(wObjeto, TextBox).ForeColor = SystemColors.WindowText
        If TypeOf wObjeto Is TextBox Then CType(wObjeto, TextBox).BackColor = SystemColors.Window
        If TypeOf wObjeto Is MaskedTextBox Then CType(wObjeto, MaskedTextBox).Text = ""
        If TypeOf wObjeto Is ComboBox Then If CType(wObjeto, ComboBox).Items.Count > 0 Then CType(wObjeto, ComboBox).SelectedIndex = 0
        If TypeOf wObjeto Is CheckBox Then CType(wObjeto, CheckBox).Checked = False
        If TypeOf wObjeto Is DataGridView Then CType(wObjeto, DataGridView).Visible = False
        ' The data source is detached before the rows are cleared, because clearing rows on a
        ' bound grid raises an InvalidOperationException.
        If TypeOf wObjeto Is DataGridView Then CType(wObjeto, DataGridView).DataSource = Nothing
        If TypeOf wObjeto Is DataGridView Then CType(wObjeto, DataGridView).Rows.Clear()
        If TypeOf wObjeto Is DataGridView Then CType(wObjeto, DataGridView).Columns.Clear()
        ' This button was disabled above and is enabled again here. It also becomes the form's
        ' default button for Enter, while SairBtn becomes the Esc button.
        If TypeOf wObjeto Is Button And wObjeto.Name = "PesquisarBtn" Then
            CType(wObjeto, Button).Enabled = True
            CType(wObjeto, Button).FindForm.AcceptButton = CType(wObjeto, Button)
        End If
        If TypeOf wObjeto Is Button And wObjeto.Name = "SairBtn" Then
            CType(wObjeto, Button).Enabled = True
            CType(wObjeto, Button).FindForm.CancelButton = CType(wObjeto, Button)
        End If
    End Sub

    ''' <summary>
    ''' CInt rounds to the nearest even value at .5 and throws on text that is not numeric. The same
    ''' holds in FSize.
    ''' </summary>
    Public Function FLocation(x As Object, y As Object) As Point
        FLocation = New Point
        FLocation.X = CInt(x)
        FLocation.Y = CInt(y)
    End Function

    Public Function FSize(Width As Object, Height As Object) As Size
        FSize = New Size
        FSize.Width = CInt(Width)
        FSize.Height = CInt(Height)
    End Function

    ''' <summary>
    ''' With "N/O", an empty state passes. A Nothing country counts as Brazil and "BRAZIL" is
    ''' changed to "BRASIL"; any other country always passes. For Brazil the code must exactly match
    ''' one of the 27 uppercase codes listed.
    ''' </summary>
    Public Function FEstadoValido(Estado As String, Optional Pais As String = "BRASIL", Optional Obrigatorio As String = "O") As Boolean
        If Obrigatorio = "N/O" And Estado = "" Then
            Return True
        ElseIf If(IsNothing(Pais), "BRASIL", Pais.ToUpper.Replace("BRAZIL", "BRASIL")) <> "BRASIL" Then
            Return True
        Else
            Return {"AC", "AL", "AM", "AP", "BA", "CE", "DF", "ES", "GO", "MA", "MG", "MS", "MT", "PA", "PB", "PE", "PI", "PR", "RJ", "RN", "RO", "RR", "RS", "SC", "SE", "SP", "TO"}.Contains(Estado)
        End If
    End Function

    ''' <summary>
    ''' Pads to 8 digits and inserts the hyphen: 1310100 becomes "01310-100". A longer number keeps
    ''' only the first 9 characters, so 123456789 becomes "12345-678".
    ''' </summary>
    Public Function FCep(wCep As Integer, Optional Obrigatorio As String = "O") As String
        If Obrigatorio = "N/O" And wCep = 0 Then
            Return ""
        Else
            Return wCep.ToString.PadLeft(8, "0").Insert(5, "-").Substring(0, 9)
        End If
    End Function

    Public Function FCepValido(ByRef wTextBox As TextBox, Optional Obrigatorio As String = "O") As Boolean
        If Obrigatorio = "N/O" And wTextBox.Text = "" Then
            Return True
        Else
            ' Pads or cuts the digits to 8. The check then requires the digits to be unchanged by
            ' that, so the input needs exactly 8 digits that do not start with "00". For example,
            ' "01310100" is valid and the box text is rewritten as "01310-100".
            Dim wCep As String = FSoAlgarismos(wTextBox.Text).PadLeft(8, "0").Substring(0, 8).Insert(5, "-")
            FCepValido = FSoAlgarismos(wTextBox.Text) = FSoAlgarismos(wCep) And Not wCep.StartsWith("00")
            If FCepValido Then wTextBox.Text = wCep
        End If
    End Function

    Public Function FCepValido(Cep As String, Cidade As String, Estado As String, Optional Pais As String = "BRASIL") As Boolean
        ' Non-Brazilian codes only need to be non-blank. Brazilian codes are compared as strings,
        ' character by character, in the "99999-999" layout.
        If {"BRASIL", "BRAZIL"}.Contains(Pais.ToUpper) Then
            Cidade = Cidade.ToUpper
            Estado = Estado.ToUpper
            If Cep.Length <> 9 Or Not Cep.Contains("-") Then
                Return False
            ElseIf Cep < "01000-000" Then
                Return False
            ElseIf FSoAlgarismos(Cep.Split("-")(0)).Length <> 5 Or FSoAlgarismos(Cep.Split("-")(1)).Length <> 3 Then
                Return False
            ElseIf Estado = "SP" And Cep >= "20000-000" Or Estado <> "SP" And Cep <= "19999-999" Then
                Return False
            ElseIf Estado = "SP" And Cidade <> "SÃO PAULO" And (Cep <= "059999-999" Or Cep >= "08000-000" And Cep <= "08499-999") Then
                Return False
            ElseIf Estado = "SP" And Cidade = "SÃO PAULO" And (Cep >= "06000-000" And Cep <= "07999-999" Or Cep >= "08500-000") Then
                Return False
            Else
                Return True
            End If
        Else
            Return Cep.Trim <> ""
        End If
    End Function

    ''' <summary>
    ''' An empty code passes only when it is optional. Otherwise the layout rules from the Brazilian
    ''' overload apply, without any state or city ranges.
    ''' </summary>
    Public Function FCepValido(Cep As String, Optional Obrigatorio As Boolean = True) As Boolean
        If Cep = "" Then
            Return Not Obrigatorio
        ElseIf Cep.Length <> 9 Or Not Cep.Contains("-") Then
            Return False
        ElseIf Cep < "01000-000" Then
            Return False
        Else
            Return FSoAlgarismos(Cep.Split("-")(0)).Length = 5 And FSoAlgarismos(Cep.Split("-")(1)).Length = 3
        End If
    End Function

    ''' <summary>
    ''' Guides other than the one named here always pass. For that guide the value has 3 characters:
    ''' A or B or a digit, then two digits. A allows 01 to 99, B allows 01 to 27, and all-digit
    ''' values allow 001 to 445, so "B28" and "446" fail.
    ''' </summary>
    Public Function FPagGuiaValida(Guia As String, PagGuia As String) As Boolean
        Dim wOk As Boolean = False
        If Guia.ToLower = "mapograf" Then
            Dim L As String = "AB"
            Dim N As String = "0123456789"
            If PagGuia.Length <> 3 Then Return wOk
            If Not (L & N).Contains(PagGuia.Substring(0, 1)) Or Not N.Contains(PagGuia.Substring(1, 1)) Or Not N.Contains(PagGuia.Substring(2, 1)) Then Return wOk
            If PagGuia.StartsWith("A") And (Val(PagGuia.Substring(1)) < 1 Or Val(PagGuia.Substring(1)) > 99) Then Return wOk
            If PagGuia.StartsWith("B") And (Val(PagGuia.Substring(1)) < 1 Or Val(PagGuia.Substring(1)) > 27) Then Return wOk
            If Not PagGuia.StartsWith("A") And Not PagGuia.StartsWith("B") And Val(PagGuia) < 1 Then Return wOk
            If Not PagGuia.StartsWith("A") And Not PagGuia.StartsWith("B") And Val(PagGuia) > 445 Then Return wOk
        End If
        wOk = True
        Return wOk
    End Function

    Public Function FCoordGuiaValida(Guia As String, CoordGuia As String) As Boolean
        Dim wOk As Boolean = False
        If Guia.ToLower = "mapograf" Then
            Dim L As String = "ABCDEFHJLMNOPRSTUVXZ"
            Dim N As String = "0123456789"
            If CoordGuia.Length <> 3 Then Return wOk
            ' The first character must be one of the listed letters, and G, I, K, Q, W and Y are
            ' not among them. It is followed by 01 to 30, so "C15" passes while "G10" and "A31"
            ' fail.
            If Not L.Contains(CoordGuia.Substring(0, 1)) Or Not N.Contains(CoordGuia.Substring(1, 1)) Or Not N.Contains(CoordGuia.Substring(2, 1)) Or Val(CoordGuia.Substring(1)) < 1 Or Val(CoordGuia.Substring(1)) > 30 Then Return wOk
        End If
        wOk = True
        Return wOk
    End Function

    ''' <summary>
    ''' An empty wState flips Enabled on each child that is not a Label. "TRUE" in any case enables
    ''' them, and any other text disables them. Only GroupBox children are walked into.
    ''' </summary>
    Public Sub FInverteEnabled(ByRef wControl As Control, Optional ByVal wState As String = "")
        For Each wObjeto In wControl.Controls
            If wState = "" Then
                If Not TypeOf wObjeto Is Label Then wObjeto.Enabled = (wObjeto.Enabled = False)
                If TypeOf wObjeto Is GroupBox Then FInverteEnabled(wObjeto)
            Else
                If Not TypeOf wObjeto Is Label Then wObjeto.Enabled = (wState.ToUpper = "TRUE")
                If TypeOf wObjeto Is GroupBox Then FInverteEnabled(wObjeto, wState)
            End If
        Next
    End Sub

    Public Function FSelect(ByRef SqlConnection As SqlConnection, SqlTable As String, SqlNumericField As String, SqlTextField As String, ByRef NumericControl As Control, ByRef TextControl As Control) As Boolean
        ' A number of zero in the numeric control, which includes empty or non-numeric text,
        ' searches the text field with a contains match. Otherwise it matches the numeric field
        ' exactly; {0} is the numeric field and {1} the text field.
        Dim SqlWhere As String = String.Format(If(Val(NumericControl.Text) = 0, "{1} like '%' + @Conteudo + '%'", "{0}=@Conteudo"), SqlNumericField, SqlTextField)
        Dim SqlSelect As String = $"select top 1 {SqlNumericField}, {SqlTextField} from {SqlTable} where {SqlWhere}"
        Dim wOk As Boolean = False
        Try
            Using SqlCommand As SqlCommand = New SqlCommand(SqlSelect, SqlConnection)
                ' A single parameter carries either the typed text or the typed number, following
                ' the same test used to build the where clause.
                SqlCommand.Parameters.AddWithValue("@Conteudo", If(Val(NumericControl.Text) = 0, TextControl.Text, NumericControl.Text))
                Using SqlDataReader As SqlDataReader = SqlCommand.ExecuteReader
                    If SqlDataReader.Read Then
                        ' The first row that matches overwrites both controls, which fills the
                        ' name from a code or the code from part of a name.
                        NumericControl.Text = SqlDataReader(SqlNumericField).ToString
                        TextControl.Text = SqlDataReader(SqlTextField).ToString
                        wOk = True
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' Any failure is reported with the Err values, and the function then returns False.
            MessageBox.Show("ERRO: " & Err.Number & " " & Err.Description, wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return wOk
    End Function

End Module
