Imports System.Drawing.Printing
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports DinkToPdf
Imports DinkToPdf.Contracts
Imports iText.Html2pdf
Imports iText.Kernel.Pdf
Imports SolnoLor.Funções

''' <summary>
''' Being a Module, every member is shared and callable without qualification; the grid handlers
''' below cooperate through the module-level FrmFocused and DvwFocused values that SDvwGotFocus
''' sets, and the save dialog SalvarComo is one instance reused by every caller.
''' </summary>
Module JalviRenFuncoes

#Region "SERVIDOR"
#Region "SQL"
    ''' <summary>
    ''' Builds a pt-BR culture with explicit separators and patterns and installs it on the calling
    ''' thread only, so other threads keep their own culture; later ToShortDateString, Format and
    ''' Date.TryParse calls on this thread read dates as dd/MM/yyyy.
    ''' </summary>
    Sub FSetDateTimeFormatPtBr()
        Try
            Dim wCultura As New System.Globalization.CultureInfo("pt-BR")
            With wCultura
                .DateTimeFormat.DateSeparator = "/"
                .DateTimeFormat.TimeSeparator = ":"
                .DateTimeFormat.FullDateTimePattern = "dddd, d' de 'MMMM' de 'yyyy HH:mm:ss" 'sexta-feira, 30 de outubro de 2020 11:30:48
                .DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
                .DateTimeFormat.ShortTimePattern = "HH:mm"
                .DateTimeFormat.LongTimePattern = "HH:mm:ss"

                .NumberFormat.CurrencyGroupSeparator = "."
                .NumberFormat.CurrencyDecimalSeparator = ","
                .NumberFormat.CurrencySymbol = "R$"
                .NumberFormat.NumberGroupSeparator = "."
                .NumberFormat.NumberDecimalSeparator = ","
                .NumberFormat.PositiveSign = "+"
                .NumberFormat.NegativeSign = "-"
                .NumberFormat.PercentSymbol = "%"
            End With
            ' Only CurrentCulture is replaced; CurrentUICulture is left as it was.
            Threading.Thread.CurrentThread.CurrentCulture = wCultura
        Catch ex As Exception
            ' If the culture cannot be created, the user is told and End stops the whole process
            ' at once, so no caller ever runs without this culture.
            MessageBox.Show("Este programa necessita da cultura PORTUGUÊS/BRASIL instalada para funcionar", wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try
    End Sub
    ''' <summary>
    ''' Returns a SQL literal with Separador appended. Nothing, empty or whitespace-only input gives
    ''' NULL (or '' when GerarNull is False); any other text is wrapped in quotes with each single
    ''' quote doubled. For example "d'agua" with the defaults becomes 'd''agua', including the
    ''' trailing comma.
    ''' </summary>
    Function FSqlStr(wCampo As String, Optional GerarNull As Boolean = True, Optional Separador As String = ",") As String
        FSqlStr = If(GerarNull, "NULL", "''") & Separador
        ' In VB a String compared with = Nothing is also True for "", so an empty string leaves
        ' here with the null marker already assigned above.
        If wCampo = Nothing Then
            Exit Function
        End If
        If IsDBNull(wCampo) Then
            Exit Function
        End If
        ' Each newline in the value is replaced by the literal text {0} before quoting, so the
        ' stored SQL text keeps that placeholder where line breaks were.
        FSqlStr = If(IsDBNull(wCampo), If(GerarNull, "NULL", "''") & Separador, If(wCampo.Trim = "", If(GerarNull, "NULL", "''") & Separador, "'" & wCampo.Replace(vbNewLine, "{0}").Replace("'", "''") & "'" & Separador))
    End Function
    ''' <summary>
    ''' Runs on the shared JalviRenSql.Connection; that connection must already be open, because
    ''' SqlCommand does not open it.
    ''' </summary>
    Function FSqlExecuteScalar(wSqlCommand As String) As Object
        Return FSqlExecuteScalar(wSqlCommand, JalviRenSql.Connection)
    End Function
    Function FSqlExecuteScalar(wSqlCommand As String, ByRef wSqlConnection As SqlClient.SqlConnection) As Object
        ' The command text is prefixed with "set dateformat ymd" so date literals in the batch are
        ' read as year-month-day whatever the server login language is. ExecuteScalar returns the
        ' first column of the first row, or Nothing when there are no rows.
        Using Cmm As New SqlClient.SqlCommand(String.Format("set dateformat ymd{0}{1}", vbNewLine, wSqlCommand), wSqlConnection)
            Return Cmm.ExecuteScalar()
        End Using
    End Function
    ''' <summary>
    ''' Reads only column 0 of each row and converts it with FInteiro. With AdicionarZero the list
    ''' starts with 0, so the query rows begin at index 1. Unlike FSqlExecuteScalar, no dateformat
    ''' prefix is added here.
    ''' </summary>
    Function FSqlSelectListInteger(wSqlCommand As String, Optional AdicionarZero As Boolean = False) As List(Of Integer)
        FSqlSelectListInteger = New List(Of Integer)
        If AdicionarZero Then
            FSqlSelectListInteger.Add(0)
        End If
        Using Cmm As New SqlClient.SqlCommand(wSqlCommand, JalviRenSql.Connection)
            Using Rdr As SqlClient.SqlDataReader = Cmm.ExecuteReader()
                Do While Rdr.Read()
                    FSqlSelectListInteger.Add(FInteiro(Rdr(0)))
                Loop
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Same row loop as FSqlSelectListInteger but for text via FTexto; a non-empty
    ''' AdicionarSelecione becomes item 0, ahead of the query rows.
    ''' </summary>
    Function FSqlSelectListString(wSqlCommand As String, Optional AdicionarSelecione As String = "") As List(Of String)
        FSqlSelectListString = New List(Of String)
        If AdicionarSelecione <> "" Then
            FSqlSelectListString.Add(AdicionarSelecione)
        End If
        Using Cmm As New SqlClient.SqlCommand(wSqlCommand, JalviRenSql.Connection)
            Using Rdr As SqlClient.SqlDataReader = Cmm.ExecuteReader()
                Do While Rdr.Read()
                    FSqlSelectListString.Add(FTexto(Rdr(0), 0))
                Loop
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Each row's first column becomes one line; AppendLine also ends the last line with a newline,
    ''' and no rows give an empty builder.
    ''' </summary>
    Function FSqlStringBuilder(wSqlCOmmand As String) As Text.StringBuilder
        FSqlStringBuilder = New Text.StringBuilder("")
        Using Cmm As New SqlClient.SqlCommand(wSqlCOmmand, JalviRenSql.Connection)
            Using Rdr As SqlClient.SqlDataReader = Cmm.ExecuteReader()
                Do While Rdr.Read()
                    FSqlStringBuilder.AppendLine(FTexto(Rdr(0), 0))
                Loop
            End Using
        End Using
        Return FSqlStringBuilder
    End Function
    ''' <summary>
    ''' Runs the stored procedure inside an explicit transaction and returns its return value. Any
    ''' error inside the batch rolls back and selects -1, so callers receive -1 instead of an
    ''' exception for database-side failures. The table name goes in through FSqlStr with no
    ''' separator, so an empty name is sent as NULL. Because the batch passes through
    ''' FSqlExecuteScalar, the dateformat prefix runs first.
    ''' </summary>
    Function FSqlProximoCodigo(wNomeTabela As String) As Integer
        Return FInteiro(FSqlExecuteScalar(String.Format("begin try{0}" _
                                                      & "    begin tran{0}" _
                                                      & "        declare @Return int{0}" _
                                                      & "        exec @Return=JALVIREN_PROXIMO_CODIGO_SELECT @NomeTabela={1}{0}" _
                                                      & "        commit tran{0}" _
                                                      & "        select @Return{0}" _
                                                      & "end try{0}" _
                                                      & "begin catch{0}" _
                                                      & "    rollback tran{0}" _
                                                      & "    select -1{0}" _
                                                      & "end catch", vbNewLine, FSqlStr(wNomeTabela, True, ""))))
    End Function
    ''' <summary>
    ''' Gives the same list shape as FSqlSelectListString: an optional title as item 0, then column
    ''' 0 of each row.
    ''' </summary>
    Function FSqlStringList(wSqlCommand As String, Optional Titulo As String = "") As List(Of String)
        FSqlStringList = New List(Of String)
        If Titulo <> "" Then
            FSqlStringList.Add(Titulo)
        End If
        Using Cmm As New SqlClient.SqlCommand(wSqlCommand, JalviRenSql.Connection)
            Using Rdr As SqlClient.SqlDataReader = Cmm.ExecuteReader()
                Do While Rdr.Read()
                    FSqlStringList.Add(FTexto(Rdr(0), 0))
                Loop
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Builds an IN clause from the list, each item quoted by FSqlStr with GerarNull False so empty
    ''' items become ''. With campo "UF" and items A and B it returns " and UF in ('A', 'B')"; wAnd
    ''' False drops the leading " and"; an empty list returns "".
    ''' </summary>
    Function FListOfStringToSqlWhere(wCampo As String, ByRef List As List(Of String), Optional wAnd As Boolean = True) As String
        FListOfStringToSqlWhere = ""
        For Each Str As String In List
            ' Only the first item opens the clause with the field name; every later item is
            ' prefixed with ", ".
            FListOfStringToSqlWhere += If(FListOfStringToSqlWhere = "", $"{If(wAnd, " and", "")} {wCampo} in (", ", ") & FSqlStr(Str, False, "")
        Next
        If FListOfStringToSqlWhere <> "" Then
            FListOfStringToSqlWhere += ")"
        End If
        Return FListOfStringToSqlWhere
    End Function
    Function FSqlIntegerList(wSqlCommand As String, wCampo As String) As String
        Return FSqlIntegerList(wSqlCommand, JalviRenSql.Connection, wCampo)
    End Function
    ''' <summary>
    ''' Joins the named column of every row with commas, e.g. rows 3 and 7 give "3,7"; no rows give
    ''' "". The column is read by name, so a missing column makes the reader throw.
    ''' </summary>
    Function FSqlIntegerList(wSqlCommand As String, ByRef wSqlConnection As SqlClient.SqlConnection, wCampo As String) As String
        FSqlIntegerList = ""
        Using Cmm As New SqlClient.SqlCommand(wSqlCommand, wSqlConnection)
            Using Rdr As SqlClient.SqlDataReader = Cmm.ExecuteReader()
                Do While Rdr.Read()
                    FSqlIntegerList += If(FSqlIntegerList = "", "", ",") & Rdr(wCampo).ToString()
                Loop
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Newlines are turned into commas, then each piece goes through Val, which reads only a
    ''' leading number; empty or non-numeric pieces therefore become 0, so "1,,2" yields 1, 0, 2.
    ''' </summary>
    Function FStringIntegerList(wString As String) As List(Of Long)
        FStringIntegerList = New List(Of Long)
        For Each wStr In wString.Replace(vbNewLine, ",").Split(",")
            FStringIntegerList.Add(Val(wStr))
        Next
    End Function
    ''' <summary>
    ''' Encoding failures, including Nothing input, do not throw: the text "ERRO: " plus the error
    ''' description is returned, so callers must check for that prefix.
    ''' </summary>
    Function FUTF8ToBase64(wString As String) As String
        Try
            Return Convert.ToBase64String(Encoding.UTF8.GetBytes(wString))
        Catch ex As Exception
            Return "ERRO: " + Err.Description
        End Try
    End Function
    ''' <summary>
    ''' No error handling: input that is not valid Base64 raises FormatException to the caller.
    ''' </summary>
    Function FBase64toUTF8(wString As String) As String
        Return System.Text.Encoding.UTF8.GetString(System.Convert.FromBase64String(wString))
    End Function
    ''' <summary>
    ''' Processes the text in pairs of characters. For each pair one code is shifted by 128 modulo
    ''' 256 and the other is mirrored as 255 minus its code, then the high and low nibbles of the
    ''' two results are recombined into two new characters. Pairs starting at i mod 4 = 0 and pairs
    ''' at i mod 4 = 2 use mirrored roles and output order. A final unpaired character is only
    ''' shifted by 128.
    ''' </summary>
    Function FEncrypt(wString As String) As String
        FEncrypt = ""
        Dim Num1, Num2 As Integer
        Dim chr1, chr2 As String
        ' desde is the largest even number not above the length, e.g. 5 characters give 4, so the
        ' loop never reads past the string and the odd last character is handled after it.
        Dim desde As Integer = Int(wString.Length / 2) * 2
        For i As Integer = 0 To desde - 1 Step 2
            Select Case i Mod 4
                Case 0
                    ' Worked pair "AB" at i = 0: Num1 = (65+128) mod 256 = 193, Num2 = 255-66 =
                    ' 189; chr1 = 12*16 + 11 = 203 and chr2 = 1*16 + 13 = 29.
                    Num1 = (Asc((wString.Substring(i + 0, 1))) + 128) Mod 256
                    Num2 = Math.Abs(255 - Asc((wString.Substring(i + 1, 1))))
                    chr1 = Chr(Int(Num1 / 16) * 16 + Int(Num2 / 16))
                    ' Mod binds tighter than + here, so this is (Num1 Mod 16)*16 plus (Num2 Mod
                    ' 16).
                    chr2 = Chr(((Num1 Mod 16) * 16 + Num2 Mod 16))
                Case Else
                    Num1 = Math.Abs(255 - Asc((wString.Substring(i + 0, 1))))
                    Num2 = (Asc((wString.Substring(i + 1, 1))) + 128) Mod 256
                    chr1 = Chr(((Num1 Mod 16) * 16 + Num2 Mod 16))
                    chr2 = Chr(Int(Num1 / 16) * 16 + Int(Num2 / 16))
            End Select
            FEncrypt += chr1 + chr2
        Next
        If desde < wString.Length Then
            ' Adding 128 modulo 256 twice returns the original code, so FDecrypt's matching step
            ' restores this trailing character.
            FEncrypt += (Chr((Asc(wString.Substring(desde, 1)) + 128) Mod 256))
        End If
        Return FEncrypt
    End Function
    ''' <summary>
    ''' Walks the text in pairs with the same even limit as FEncrypt. For each pair it first merges
    ''' the high nibbles of both input characters into chr1, then builds chr2 from the new chr1 and
    ''' the low nibble of the second input, and finally applies the +128 modulo 256 and 255-minus
    ''' steps; pairs at i mod 4 = 2 take the inputs in swapped order. The trailing odd character
    ''' gets the same +128 modulo 256 shift.
    ''' </summary>
    Function FDecrypt(wString As String) As String
        FDecrypt = ""
        Dim chr1, chr2 As String
        Dim desde As Integer = Int(wString.Length / 2) * 2
        For i As Integer = 0 To desde - 1 Step 2
            If i Mod 4 = 0 Then
                chr1 = wString.Substring(i + 0, 1)
                chr2 = wString.Substring(i + 1, 1)
                chr1 = Chr(Int(Asc(chr1) / 16) * 16 + Int(Asc(chr2) / 16))
                ' Asc(chr1) here reads the chr1 just rebuilt on the line above, not the input
                ' character; in VB, * binds tighter than Mod.
                chr2 = Chr(Asc(chr1) Mod 16 * 16 + Asc(chr2) Mod 16)
                chr1 = Chr((Asc(chr1) + 128) Mod 256)
                chr2 = Chr(Math.Abs(255 - Asc(chr2)))
            Else
                chr1 = wString.Substring(i + 0, 1)
                chr2 = wString.Substring(i + 1, 1)
                chr1 = Chr(Int(Asc(chr2) / 16) * 16 + Int(Asc(chr1) / 16))
                chr2 = Chr(Asc(chr2) Mod 16 * 16 + Asc(chr1) Mod 16)
                chr1 = Chr(Math.Abs(255 - Asc(chr2)))
                chr2 = Chr((Asc(chr1) + 128) Mod 256)
            End If
            FDecrypt += chr1 + chr2
        Next
        If desde < wString.Length Then
            FDecrypt += (Chr((Asc(wString.Substring(desde, 1)) + 128) Mod 256))
        End If
        Return FDecrypt
    End Function


#End Region
#End Region

#Region "DADOS DA EMPRESA"
#End Region

#Region "FUNÇÕES"


#Region "VISUAL"

#Region "Combo Box"
    ''' <summary>
    ''' Disabling is the only read-only state a ComboBox gets; with wClearText the first item is
    ''' selected, which is skipped when the list is empty.
    ''' </summary>
    Sub FCbxReadOnly(ByRef Cbx As ComboBox, Optional wReadOnly As Boolean = True, Optional wClearText As Boolean = False)
        Cbx.Enabled = Not wReadOnly
        If wClearText And Cbx.Items.Count > 0 Then
            Cbx.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Array form applying the same rule to every combo box.
    ''' </summary>
    Sub FCbxReadOnly(ByRef aCbx() As ComboBox, Optional wReadOnly As Boolean = True, Optional wClearText As Boolean = False)
        For Each Cbx As ComboBox In aCbx
            Cbx.Enabled = Not wReadOnly
            If wClearText And Cbx.Items.Count > 0 Then
                Cbx.SelectedIndex = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' Resets every non-empty combo box to its first item; empty ones are left as they are.
    ''' </summary>
    Sub FCbxSet(ByRef aComboBox() As ComboBox)
        For Each Cbx As ComboBox In aComboBox
            If Cbx.Items.Count > 0 Then
                Cbx.SelectedIndex = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' Compares wItem with Val of each item's text, so an item such as "12 - text" matches 12. The
    ''' first match is selected; if none matches, index 0 is selected, and with an empty list that
    ''' assignment throws ArgumentOutOfRangeException.
    ''' </summary>
    Sub FCbxSetItem(ByRef aComboBox As ComboBox, wItem As Integer)
        For i As Integer = 0 To aComboBox.Items.Count - 1
            If Val(aComboBox.Items(i)) = wItem Then
                aComboBox.SelectedIndex = i
                Exit Sub
            End If
        Next
        aComboBox.SelectedIndex = 0
    End Sub
#End Region
#Region "Object"
    ''' <summary>
    ''' Applies FReadOnly to each direct child; FReadOnly calls back here for GroupBox and Panel
    ''' children, so the whole nested tree is reached.
    ''' </summary>
    Sub FObjReadOnly(ByRef Controle As Control, Optional wReadOnly As Boolean = True, Optional wClearText As Boolean = False)
        For Each WControl In Controle.Controls
            FReadOnly(WControl, wReadOnly, wClearText)
        Next
    End Sub
    Sub FObjReadOnly(ByRef aObject() As Object, Optional wReadOnly As Boolean = True, Optional wClearText As Boolean = False)
        For Each WObject As Object In aObject
            FReadOnly(WObject, wReadOnly, wClearText)
        Next
    End Sub
#End Region

#Region "Read Only"
    ''' <summary>
    ''' Dispatches on the runtime type: TextBox goes to FTxtReadOnly with the defaults, which also
    ''' re-hooks the focus handlers; ComboBox, CheckBox and Button are only enabled or disabled;
    ''' GroupBox and Panel are recursed into. Any other control type, such as Label or
    ''' MaskedTextBox, is left untouched.
    ''' </summary>
    Sub FReadOnly(ByRef wObject As Object, Optional wReadOnly As Boolean = True, Optional wClearText As Boolean = False)
        If TypeOf (wObject) Is TextBox Then
            FTxtReadOnly(wObject, wReadOnly, wClearText)
        ElseIf TypeOf (wObject) Is ComboBox Then
            With DirectCast(wObject, ComboBox)
                .Enabled = Not wReadOnly
                If wClearText And .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
            End With
        ElseIf TypeOf (wObject) Is CheckBox Then
            With DirectCast(wObject, CheckBox)
                .Enabled = Not wReadOnly
                ' Clearing a check box means unchecking it.
                If wClearText Then
                    .Checked = False
                End If
            End With
        ElseIf TypeOf (wObject) Is Button Then
            DirectCast(wObject, Button).Enabled = Not wReadOnly
        ElseIf TypeOf (wObject) Is GroupBox Then
            FObjReadOnly(wObject, wReadOnly, wClearText)
        ElseIf TypeOf (wObject) Is Panel Then
            FObjReadOnly(wObject, wReadOnly, wClearText)
        End If
    End Sub
#End Region

#Region "Enabled"
    ''' <summary>
    ''' Changes only the direct children of each given container, not the containers themselves, and
    ''' wraps each child in a one-element array for FObjEnabled.
    ''' </summary>
    Sub FControlEnabled(ByRef Controles As Control(), Optional wEnabled As Boolean = True)
        For Each Controle As Control In Controles
            For Each Controle2 As Object In Controle.Controls
                FObjEnabled(New Object() {Controle2}, wEnabled)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sets Enabled on the listed control types only; anything else in the array is ignored without
    ''' error.
    ''' </summary>
    Sub FObjEnabled(ByRef wObjects() As Object, Optional wEnabled As Boolean = True)
        For Each WObject As Object In wObjects
            If TypeOf (WObject) Is Label Then
                DirectCast(WObject, Label).Enabled = wEnabled
            ElseIf TypeOf (WObject) Is TextBox Then
                DirectCast(WObject, TextBox).Enabled = wEnabled
            ElseIf TypeOf (WObject) Is ComboBox Then
                DirectCast(WObject, ComboBox).Enabled = wEnabled
            ElseIf TypeOf (WObject) Is GroupBox Then
                DirectCast(WObject, GroupBox).Enabled = wEnabled
            ElseIf TypeOf (WObject) Is Panel Then
                DirectCast(WObject, Panel).Enabled = wEnabled
            ElseIf TypeOf (WObject) Is CheckBox Then
                DirectCast(WObject, CheckBox).Enabled = wEnabled
            ElseIf TypeOf (WObject) Is Button Then
                DirectCast(WObject, Button).Enabled = wEnabled
            End If
        Next
    End Sub
#End Region

#Region "Label"
    ''' <summary>
    ''' Keeps the label's right edge fixed when its text changes: an AutoSize label whose width
    ''' grows from 40 to 55 moves its X from 100 to 85. If the label does not resize itself, the
    ''' width difference is 0 and it stays put.
    ''' </summary>
    Sub FLblTexto(ByRef Lbl As Label, Texto As String, Optional wDoisPontos As String = ":")
        Dim Width As Integer = Lbl.Size.Width
        Lbl.Text = Texto & wDoisPontos
        Lbl.Location = New Point(Lbl.Location.X - (Lbl.Size.Width - Width), Lbl.Location.Y)
    End Sub
#End Region

#Region "TextBox"
    ''' <summary>
    ''' Array form; each text box receives the same five options.
    ''' </summary>
    Sub FTxtReadOnly(ByRef aTextBox() As TextBox, Optional wReadOnly As Boolean = True, Optional wClearText As Boolean = False, Optional wEnabled As Boolean = True, Optional wVisible As Boolean = True, Optional wSetGotFocus As Boolean = True)
        For Each WTextBox In aTextBox
            FTxtReadOnly(WTextBox, wReadOnly, wClearText, wEnabled, wVisible, wSetGotFocus)
        Next
    End Sub
    ''' <summary>
    ''' Read-only boxes leave the tab order and show blue text; editable ones use the system text
    ''' colour. Every exception is swallowed, so a Nothing box is ignored silently.
    ''' </summary>
    Sub FTxtReadOnly(ByRef wTextBox As TextBox, Optional wReadOnly As Boolean = True, Optional wClearText As Boolean = False, Optional wEnabled As Boolean = True, Optional wVisible As Boolean = True, Optional wSetGotFocus As Boolean = True)
        Try
            wTextBox.ReadOnly = wReadOnly
            wTextBox.TabStop = If(wReadOnly, False, True)
            wTextBox.ForeColor = If(wReadOnly, Color.Blue, SystemColors.WindowText)
            wTextBox.BackColor = If(wClearText, SystemColors.Window, wTextBox.BackColor)
            ' The back colour ends as SystemColors.Window in every case, which also removes the
            ' yellow error colour that STxtLostFocus sets.
            wTextBox.BackColor = SystemColors.Window
            If wClearText Then
                wTextBox.Text = ""
            End If
            wTextBox.Enabled = wEnabled
            wTextBox.Visible = wVisible
            If wSetGotFocus Then
                ' With wSetGotFocus, FTxtGotFocus is called with no tag, so the box keeps its
                ' current Tag and its LostFocus validation is registered once more.
                FTxtGotFocus(wTextBox)
            End If
            wTextBox.Refresh()
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Button"
    ''' <summary>
    ''' Sets the same enabled and visible state on every button in the array.
    ''' </summary>
    Sub FBtnEnabled(ByRef aButton() As Button, Optional wEnabled As Boolean = True, Optional wVisible As Boolean = True)
        For Each WButton As Button In aButton
            WButton.Enabled = wEnabled
            WButton.Visible = wVisible
        Next
    End Sub
    Sub FBtnTabStop(ByRef aButton() As Button, Optional wTabStop As Boolean = True)
        For Each WButton As Button In aButton
            WButton.TabStop = wTabStop
        Next
    End Sub
#End Region


#End Region

#Region "CONVERSOR"
#Region "Data e Hora"
#End Region

#Region "CPF e CNPJ"
#End Region

#Region "Inss - Pis e Pasep - Nit - Ctps"
#End Region

#End Region

#Region "STRING"
#Region "TextBox"
    ''' <summary>
    ''' Completes the typed text in place through FCompletarData.
    ''' </summary>
    Sub FTxtCompletarData(ByRef DataTxt As TextBox)
        DataTxt.Text = FCompletarData(DataTxt.Text)
    End Sub
    ''' <summary>
    ''' Completes a partial date typed as digits. "+n" or "-n" become today plus n days. After
    ''' slashes are removed, two digits get the current month and year ("15" becomes 15/MM/yyyy),
    ''' four digits get the current year, and six digits (ddMMyy) get the current century inserted
    ''' before the year. Eight digits receive both slashes. Other lengths are returned without
    ''' slashes and otherwise unchanged.
    ''' </summary>
    Function FCompletarData(wData As String) As String
        If wData.StartsWith("+") Or wData.StartsWith("-") Then
            Dim WDate As Date = Today
            WDate = WDate.Date
            WDate = WDate.AddDays(Val(wData))
            ' ToShortDateString follows the thread culture; under FSetDateTimeFormatPtBr that is
            ' dd/MM/yyyy, which the steps below strip to eight digits and slash again into the
            ' same form.
            wData = WDate.ToShortDateString()
        End If
        wData = wData.Replace("/", "").Replace("000000", "")
        If wData.Length = 2 Then
            wData &= Today.Month.ToString().PadLeft(2, "0")
        End If
        If wData.Length = 4 Then
            wData &= Today.Year.ToString().PadLeft(4, "0")
        End If
        If wData.Length = 6 Then
            ' Substring(0, 2) of the four-digit current year is its century, so ddMMyy becomes
            ' ddMM, then the century, then yy.
            wData = wData.Insert(4, Today.Year.ToString().PadLeft(4, "0").Substring(0, 2))
        End If
        If wData.Length = 8 Then
            ' The second slash goes in at index 5 because the first slash has already shifted the
            ' text by one.
            wData = wData.Insert(2, "/")
        End If
        If wData.Length = 9 Then
            wData = wData.Insert(5, "/")
        End If
        Return wData
    End Function
    ''' <summary>
    ''' Turns an eight-character yyyyMMdd string into dd/MM/yyyy. Any other length, or AMD False, is
    ''' replaced by zeros, which become 00/00/0000, fail the parse and yield Date.MinValue as a
    ''' short date string.
    ''' </summary>
    Function FCompletarData(wData As String, AMD As Boolean) As String
        If wData.Length <> 8 Or Not AMD Then
            wData = "00000000"
        End If
        'AMD 20200209
        wData = $"{wData.Substring(6, 2)}/{wData.Substring(4, 2)}/{wData.Substring(0, 4)}"
        ' Date.TryParse only checks that the rearranged text is a valid date in the current
        ' culture; the parsed value itself is discarded.
        Return If(Date.TryParse(wData, Today.Date), wData, Date.MinValue.ToShortDateString())
    End Function
    ''' <summary>
    ''' Same idea for fourteen-character yyyyMMddHHmmss input, producing dd/MM/yyyy HH:mm:ss;
    ''' invalid input returns Date.MinValue.Date in its default ToString form, which includes a time
    ''' part.
    ''' </summary>
    Function FCompletarData(wData As String, AMD As Boolean, HMS As Boolean) As String
        'AMD 20200209153700
        If wData.Length <> 14 Or Not AMD Or Not HMS Then
            wData = "00000000000000"
        End If
        wData = $"{wData.Substring(6, 2)}/{wData.Substring(4, 2)}/{wData.Substring(0, 4)} {wData.Substring(8, 2)}:{wData.Substring(10, 2)}:{wData.Substring(12, 2)}"
        Return If(Date.TryParse(wData, Today.Date), wData, Date.MinValue.Date.ToString())
    End Function
    ''' <summary>
    ''' Empty text is left as it is. After removing separators, two digits get Today.Minute
    ''' appended; Today carries midnight, so that is always 00 and "14" becomes "14:00". Four digits
    ''' get a colon after the hour.
    ''' </summary>
    Sub FTxtCompletarHoraMinuto(ByRef HoraTxt As TextBox)
        If HoraTxt.Text = "" Then
            Exit Sub
        End If
        HoraTxt.Text = HoraTxt.Text.Replace("/", "").Replace(":", "")
        If HoraTxt.Text.Length = 2 Then
            HoraTxt.Text &= Today.Minute.ToString().PadLeft(2, "0")
        End If
        If HoraTxt.Text.Length = 4 Then
            HoraTxt.Text = HoraTxt.Text.Insert(2, ":")
        End If
    End Sub
    ''' <summary>
    ''' Two digits get 00 minutes and then 00 seconds; four digits get 00 seconds. A six-digit
    ''' result gets colons at index 2 and then 5, so "1430" becomes "143000", then "14:3000", then
    ''' "14:30:00".
    ''' </summary>
    Sub FTxtCompletarHoraMinutoSegundo(ByRef HoraTxt As TextBox)
        If HoraTxt.Text = "" Then
            Exit Sub
        End If
        HoraTxt.Text = HoraTxt.Text.Replace("/", "").Replace(":", "")
        If HoraTxt.Text.Length = 2 Then
            HoraTxt.Text &= Today.Minute.ToString().PadLeft(2, "0")
        End If
        If HoraTxt.Text.Length = 4 Then
            HoraTxt.Text &= Today.Second.ToString().PadLeft(2, "0")
        End If
        If HoraTxt.Text.Length = 6 Then
            HoraTxt.Text = HoraTxt.Text.Insert(2, ":")
        End If
        If HoraTxt.Text.Length = 7 Then
            HoraTxt.Text = HoraTxt.Text.Insert(5, ":")
        End If
    End Sub
    ''' <summary>
    ''' DBNull shows as empty text; any other value is formatted as dd/MM/yyyy by VB Format.
    ''' </summary>
    Sub FTxtData(ByRef wTextBox As TextBox, wData As Object)
        wTextBox.Text = If(IsDBNull(wData), "", Format(wData, "dd/MM/yyyy"))
    End Sub
#End Region

#Region "Panel"
#End Region
#End Region

#Region "BOOLEANO"
    ''' <summary>
    ''' DBNull counts as unchecked; any other value is converted to Boolean implicitly, and Nothing
    ''' converts to False.
    ''' </summary>
    Function FCheckBox(wCheckBox As DataGridViewCheckBoxCell) As Boolean
        Return If(IsDBNull(wCheckBox.Value), False, wCheckBox.Value)
    End Function
#End Region
#End Region

#Region "CRIPTOGRAFIA"
    ''' <summary>
    ''' Computes SHA-1 over the UTF-8 bytes, encodes the 20-byte hash as 28 Base64 characters, then
    ''' keeps only letters, digits, '.' and '_'. The trailing '=' and any '+' or '/' are dropped, so
    ''' the result has at most 27 characters and is the same for the same input.
    ''' </summary>
    Function FCrypto(wString As Object) As String
        Dim Cryptosp As New SHA1CryptoServiceProvider
        Dim utf8 As New UTF8Encoding
        Dim strReturnValue As New StringBuilder
        Dim stringCryptograf As String = Convert.ToBase64String(Cryptosp.ComputeHash(utf8.GetBytes(wString)))
        For Each c As Char In stringCryptograf
            If "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz._".Contains(c) Then
                strReturnValue.Append(c)
            End If
        Next
        FCrypto = strReturnValue.ToString
    End Function
#End Region

#Region "MENSAGENS"
    ''' <summary>
    ''' Handles an exception from a form: restores the form's cursor and enabled state, builds a
    ''' report with source, form, machine, Windows user, login and the current Err number and
    ''' description, optionally records it through FOcrInsert and a text file, shows it and closes
    ''' the form. Failures while recording are ignored; a failure while touching the form closes it
    ''' early.
    ''' </summary>
    Sub FErro(ByRef Ex As Exception, ByRef FRM As Form, Optional wSource As String = "")
        ' Erro starts with Err.Description so the message box still has text if building the full
        ' report fails.
        Dim Erro As String = Err.Description
        Dim GravouBanco As Boolean = False
        Try
            FRM.Cursor = Cursors.Default
            FRM.Enabled = True
            FRM.BringToFront()
            FRM.Refresh()
            Erro = $"{Ex.Source}\{FRM.Name}\{wSource}{L}Computador: {My.Computer.Name}{L}Usuário Windows: {My.User.Name}{L}Usuário JalviRen: {wpLogin}{L}{L}ERRO {Err.Number}: {Err.Description}"
            Try
                ' FOcrInsert is treated as successful when it returns an empty string;
                ' GravarErrosDaApp decides whether recording happens at all.
                If GravarErrosDaApp Then GravouBanco = FOcrInsert("ERRO", $"{FRM.Name}", wpLogin, Erro) = ""
            Catch exBanco As Exception

            End Try
            Try
                ' The file name carries a millisecond timestamp and the login with spaces turned
                ' into underscores, so each report gets its own file in the documents folder.
                If GravarErrosDaApp Then File.WriteAllText($"{wpPastaDocumentos}\_ERRO_{Format(Now, "yyyyMMdd.HHmmss.fff")}_{wpLogin.Replace(" ", "_")}.bmp", Erro)
            Catch exArquivo As Exception

            End Try
        Catch exForm As Exception
            FRM.Close()
        End Try
        ' The form is closed again after the message even if it was already closed in the Catch
        ' above.
        FMsg(Erro)
        FRM.Close()
    End Sub

#End Region


#Region "TEXTBOX"
    ''' <summary>
    ''' Decides which tag rule a text box uses: the wTag argument wins when the box has no tag, or
    ''' when wTag is non-empty and does not end with wTagDefault; otherwise the box's current tag is
    ''' kept. An empty result clears the Tag and skips validation hooks. The tag is a comma list
    ''' whose second field is the type and fourth the maximum length for type T.
    ''' </summary>
    Sub FTxtGotFocus(ByRef wTextBox As TextBox, Optional wTag As String = "")
        Dim TagTxtBox As String = ""
        If wTextBox.Tag IsNot Nothing Then
            TagTxtBox = wTextBox.Tag.ToString()
        End If
        wTag = If(TagTxtBox = "" Or (wTag <> "" And Not wTag.EndsWith(wTagDefault)), wTag, TagTxtBox)
        ' Removing before adding keeps a single SelectAll subscription however often this runs;
        ' RemoveHandler on a handler that is not attached does nothing.
        RemoveHandler wTextBox.GotFocus, AddressOf STxtGotFocus
        AddHandler wTextBox.GotFocus, AddressOf STxtGotFocus
        If wTag = "" Then
            wTextBox.Tag = Nothing
            Exit Sub
        End If
        wTextBox.Tag = wTag
        ' Three extra commas guarantee indexes 1 to 3 exist even for a tag holding only a name.
        Dim Tags() As String = $"{wTag},,,".Split(",")
        If Tags(1) = "T" And Val(Tags(3)) > 0 Then
            wTextBox.MaxLength = Val(Tags(3))
        End If
        ' Each call adds another LostFocus subscription, so repeated calls on the same box run the
        ' validation that many times.
        FTxtLostFocus(wTextBox)
    End Sub
    Sub STxtGotFocus(sender As Object, e As EventArgs)
        DirectCast(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' An empty tag leaves the combo box without validation; otherwise the tag is stored and
    ''' LostFocus validation is attached.
    ''' </summary>
    Sub FCbxGotFocus(ByRef wComboBox As ComboBox, Optional wTag As String = "")
        If wTag = "" Then
            Exit Sub
        End If
        wComboBox.Tag = wTag
        FCbxLostFocus(wComboBox)
    End Sub
    ''' <summary>
    ''' Unlike FTxtGotFocus, no RemoveHandler comes first, so repeated calls select the text once
    ''' per subscription.
    ''' </summary>
    Sub FMskGotfocus(ByRef wMaskedTextBox As MaskedTextBox)
        AddHandler wMaskedTextBox.GotFocus, AddressOf SMskGotFocus
    End Sub
    Sub SMskGotFocus(sender As Object, e As EventArgs)
        DirectCast(sender, MaskedTextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' The handler's first parameter is typed ComboBox, so the event sender must be a ComboBox.
    ''' </summary>
    Sub FCbxLostFocus(ByRef wComboBox As ComboBox)
        AddHandler wComboBox.LostFocus, AddressOf SCbxLostFocus
    End Sub
    Sub SCbxLostFocus(wComboBox As ComboBox, e As EventArgs)
        SCbxLostFocus(wComboBox)
    End Sub
    ''' <summary>
    ''' Writes a status after '|' in the Tag. A missing tag becomes the control name without "Cbx"
    ''' plus ",N,0". When index 0 is selected and the type field is O, the status is ERRO; when it
    ''' is A, ALERTA; every other case, including no selection (-1), is OK. Split("|")(0) drops the
    ''' previous status, so statuses replace each other instead of piling up.
    ''' </summary>
    Sub SCbxLostFocus(wComboBox As ComboBox)
        Dim Retorno As Boolean = True
        Try
            If wComboBox.Tag Is Nothing Then
                wComboBox.Tag = wComboBox.Name.Replace("Cbx", "") & ",N,0"
            End If
            Dim Tags() As String = $"{wComboBox.Tag.ToString().Split("|")(0)},,,".Split(",")
            If wComboBox.SelectedIndex = 0 And (Tags(1).ToUpper() = "O" Or Tags(1).ToUpper() = "A") Then
                If Tags(1).ToUpper() = "A" Then
                    wComboBox.Tag = wComboBox.Tag.ToString().Split("|")(0) & "|ALERTA"
                Else
                    wComboBox.Tag = wComboBox.Tag.ToString().Split("|")(0) & "|ERRO"
                End If
            Else
                wComboBox.Tag = wComboBox.Tag.ToString().Split("|")(0) & "|OK"
            End If
        Catch ex As Exception
            Retorno = False
        End Try
    End Sub
    ''' <summary>
    ''' Resets the back colour of every box, clearing yellow error marks.
    ''' </summary>
    Sub FTxtBackColor(ByRef aTextBox() As TextBox)
        For Each Txt As TextBox In aTextBox
            Txt.BackColor = SystemColors.Window
        Next
    End Sub
    ''' <summary>
    ''' Marks one box yellow and appends wMensagem to the caller's error text, which
    ''' FSemErrosAlertas can later show.
    ''' </summary>
    Sub FTxtIncorreto(ByRef wTextBox As TextBox, ByRef wErros As String, wMensagem As String)
        wTextBox.BackColor = Color.Yellow
        wErros &= wMensagem
        Exit Sub
    End Sub
    Sub FTxtLostFocus(ByRef wTextBox As TextBox)
        AddHandler wTextBox.LostFocus, AddressOf STxtLostFocus
    End Sub
    ''' <summary>
    ''' Makes the box editable, enabled and visible, re-hooks its handlers, then selects all text
    ''' and gives it focus.
    ''' </summary>
    Sub FTxtFocus(ByRef wTextBox As TextBox)
        FTxtReadOnly(wTextBox, False, False, True, True, True)
        wTextBox.SelectAll()
        wTextBox.Focus()
    End Sub
    ''' <summary>
    ''' Event adapter: the sender must be a TextBox.
    ''' </summary>
    Sub STxtLostFocus(wTextBox As TextBox, e As EventArgs)
        STxtLostFocus(wTextBox)
    End Sub
    Sub STxtLostFocus(aTextBox() As TextBox)
        For Each WTextBox As TextBox In aTextBox
            STxtLostFocus(WTextBox)
        Next
    End Sub
    ''' <summary>
    ''' Validates and normalises a text box from its Tag, laid out as name, type and type-specific
    ''' parameters, optionally followed by "|status". On return the Tag ends in |OK with the normal
    ''' back colour or |ERRO with yellow. Types not listed below leave retorno True, and any
    ''' exception, such as a numeric parameter that is empty, counts as a failure.
    ''' </summary>
    Sub STxtLostFocus(ByRef wTextBox As TextBox)
        Dim retorno As Boolean = True
        Dim wDDD As String = ""
        Try
            If wTextBox.Tag Is Nothing Then
                ' A missing tag becomes the control name without "Txt" plus wTagDefault, so every
                ' box has a rule.
                wTextBox.Tag = $"{wTextBox.Name.Replace("Txt", "")}{wTagDefault}"
            End If
            ' Seven extra commas ensure that a tag with at least a name and a type yields indexes
            ' up to 8, the highest one read below.
            Dim Tags() As String = $"{wTextBox.Tag.ToString().Split("|")(0)},,,,,,,".Split(",")
            If Tags(1).ToUpper = "T" Then
                ' texto
                wTextBox.Text = FTrim(wTextBox.Text, 0)
                ' Tags(2) and Tags(3) are minimum and maximum lengths, converted from text to
                ' numbers implicitly.
                retorno = wTextBox.Text.Length >= Tags(2) And wTextBox.Text.Length <= Tags(3)
            ElseIf Tags(1).ToUpper = "TA" Then
                ' texto em autocorreção (proper case)
                wTextBox.Text = FAjustarNome(wTextBox.Text, True)
                retorno = wTextBox.Text.Length >= Tags(2) And wTextBox.Text.Length <= Tags(3)
            ElseIf Tags(1).ToUpper = "TE" Then
                ' texto em autocorreção (proper case)
                wTextBox.Text = FAjustarNome(FAbreviarEndereco(wTextBox.Text), True)
                retorno = wTextBox.Text.Length >= Tags(2) And wTextBox.Text.Length <= Tags(3)
            ElseIf Tags(1).ToUpper = "TT" Then
                ' DDD-TELEFONE
                If wTextBox.Text <> "" And wTextBox.Text = FSoAlgarismos(wTextBox.Text) And {8, 9, 10, 11}.Contains(wTextBox.Text.Length) Then
                    wDDD = FTexto(Tags(4), 0)
                    If {8, 9}.Contains(wTextBox.Text.Length) Then
                        wTextBox.Text = wDDD & wTextBox.Text
                    End If
                    wTextBox.Text = FFormat(wTextBox.Text, If(wTextBox.Text.Length = 10, "(##)####-####", "(##)#####-####"), True, False)
                End If
                retorno = wTextBox.Text.Length >= Tags(2) And wTextBox.Text.Length <= Tags(3)
            ElseIf Tags(1).ToUpper = "TRTRIM" Then
                ' tira espaços à direita
                If wTextBox.Text.Trim() <> "" Then
                    ' Trailing spaces are removed one at a time, but text made only of spaces is
                    ' kept as it is.
                    While wTextBox.Text.EndsWith(" ")
                        wTextBox.Text = wTextBox.Text.Substring(0, wTextBox.Text.Length - 1)
                    End While
                End If
                retorno = wTextBox.Text.Length >= Tags(2) And wTextBox.Text.Length <= Tags(3)
            ElseIf Tags(1).ToUpper = "ESTADO" Then
                wTextBox.Text = wTextBox.Text.ToUpper()
                ' An empty Tags(2) is passed as Nothing rather than "".
                retorno = FEstadoValido(wTextBox.Text, If(Tags(2) = "", Nothing, Tags(2)), Tags(3))
            ElseIf Tags(1).ToUpper = "CEP" Then
                ''CEP
                retorno = FCepValido(wTextBox, Tags(2))
            ElseIf Tags(1).ToUpper = "DDD/TELEFONE" Then
                ''DDD/TELEFONE
                wTextBox.Text = FSoAlgarismos(wTextBox.Text)
                wDDD = FTexto(Tags(4), 0)
                ' Here non-digits are always stripped first, then 8 or 9 digits get the DDD
                ' prefix; validity comes from FDddTelefoneValido with the required flag and a
                ' CELULAR flag.
                If {8, 9}.Contains(wTextBox.Text.Length) Then
                    wTextBox.Text = wDDD & wTextBox.Text
                End If
                wTextBox.Text = FFormat(wTextBox.Text, If(FSoAlgarismos(wTextBox.Text).Length = 10, "(##)####-####", "(##)#####-####"), True, True)
                retorno = FDddTelefoneValido(wTextBox.Text, Tags(2).ToUpper() = "O", Tags(3).ToUpper() = "CELULAR")
            ElseIf Tags(1).ToUpper().StartsWith("D") Then
                ''DATA
                If wTextBox.Text.StartsWith("+") Or wTextBox.Text.StartsWith("-") Then
                    ' "+n" or "-n" is an offset from today: inserting "0" after the sign keeps a
                    ' bare sign valid (Val of "0" is 0), and the sign is applied separately, so
                    ' "-5" gives today minus 5 days.
                    Dim Soma As Integer = Val(wTextBox.Text.Insert(1, "0").Substring(1)) * If(wTextBox.Text.StartsWith("-"), -1, 1)
                    wTextBox.Text = Format(Today.Date.AddDays(Soma), "dd/MM/yyyy")
                End If
                FTxtCompletarData(wTextBox)
                If wTextBox.Text = "" Then
                    ' An empty date fails only when Tags(2) is O.
                    retorno = Tags(2).ToUpper <> "O"
                ElseIf Date.TryParse(wTextBox.Text, #1/1/2000#) Then
                    ' Tags(3) is the most days in the past and Tags(4) the most days ahead that
                    ' are allowed; an empty bound is not checked. For "Venc,D,O,30,60" the date
                    ' must fall from 30 days ago to 60 days ahead.
                    retorno = (Tags(3) = "" Or CDate(wTextBox.Text) >= Today.AddDays(-Val(Tags(3))))
                    retorno = retorno And (Tags(4) = "" Or CDate(wTextBox.Text) <= Today.AddDays(Val(Tags(4))))
                    ' Only the exact uppercase type D skips the business-day test; any other type
                    ' starting with D also needs FDiaUtil to accept the date against
                    ' aFeriadosFixos.
                    retorno = retorno And (Tags(1) = "D" Or
                                           FDiaUtil(CDate(wTextBox.Text), aFeriadosFixos))
                Else
                    retorno = False
                End If
            ElseIf Tags(1).ToUpper() = "HM" Then
                ''HORA HM
                If Tags(2).ToUpper = "O" Or wTextBox.Text <> "" Then
                    FTxtCompletarHoraMinuto(wTextBox)
                    retorno = DateTime.TryParse(wTextBox.Text, #1/1/2000#)
                End If
            ElseIf Tags(1).ToUpper() = "HMS" Then
                ''HORA hms
                If Tags(2).ToUpper = "O" Or wTextBox.Text <> "" Then
                    FTxtCompletarHoraMinutoSegundo(wTextBox)
                    retorno = DateTime.TryParse(wTextBox.Text, #1/1/2000#)
                End If
            ElseIf Tags(1).ToUpper() = "CPF" Then
                ''CPF
                wTextBox.Text = FFormat(FSoAlgarismos(wTextBox.Text), "###.###.###-##", True, False)
                retorno = FCpfValido(wTextBox.Text, Tags(2).ToUpper = "O")
            ElseIf Tags(1).ToUpper() = "CNPJ" Then
                ''CNPJ
                wTextBox.Text = wTextBox.Text.Replace(".", "").Replace("/", "").Replace("-", "").PadLeft(14, "0")
                If wTextBox.Text.Length = 14 Then
                    wTextBox.Text = wTextBox.Text.Insert(12, "-").Insert(8, "/").Insert(5, ".").Insert(2, ".")
                End If
                retorno = FCnpjValido(wTextBox.Text, Tags(2).ToUpper = "O")
            ElseIf Tags(1).ToUpper() = "CPF/CNPJ" Then
                ''CPF ou CNPJ
                If wTextBox.Text = "" And Tags(2).ToUpper <> "O" Then
                    retorno = True
                Else
                    ' Exactly 11 digits are treated as a CPF; anything else goes down the CNPJ
                    ' path.
                    If FSoAlgarismos(wTextBox.Text).Length = 11 Then
                        wTextBox.Text = FFormat(FSoAlgarismos(wTextBox.Text), "###.###.###-##", True, False)
                        retorno = FCpfValido(wTextBox.Text, Tags(2).ToUpper = "O")
                    Else
                        ' After PadLeft the length is at least 14, so this is True unless the
                        ' stripped text is longer than 14.
                        If wTextBox.Text.Replace(".", "").Replace("/", "").Replace("-", "").PadLeft(14, "0").Length = 14 Then
                            wTextBox.Text = wTextBox.Text.Replace(".", "").Replace("/", "").Replace("-", "").PadLeft(14, "0")
                            If wTextBox.Text.Length = 14 Then
                                wTextBox.Text = wTextBox.Text.Insert(12, "-").Insert(8, "/").Insert(5, ".").Insert(2, ".")
                            End If
                            retorno = FCnpjValido(wTextBox.Text, Tags(2).ToUpper = "O")
                        Else
                            retorno = (wTextBox.Text = "" And Tags(2).ToUpper <> "O")
                        End If
                    End If
                End If
            ElseIf Tags(1).ToUpper() = "INSS" Then
                ''Inss
                wTextBox.Text = If(FSoAlgarismos(wTextBox.Text) = "", "", FFormat(FSoAlgarismos(wTextBox.Text), "#.###.###.###-#", True, False))
                retorno = FInssValido(wTextBox.Text, Tags(2).ToUpper = "O")
            ElseIf Tags(1).ToUpper() = "EMAIL" Then
                ''EMAIL
                wTextBox.Text = FTrim(wTextBox.Text, 0).ToLower
                ' The length bounds are checked before the empty test, so an empty address passes
                ' only when the minimum length is 0.
                If wTextBox.Text.Length < Tags(2) Or wTextBox.Text.Length > Tags(3) Then
                    retorno = False
                    Exit Try
                End If
                If wTextBox.Text = "" Then
                    retorno = True
                    Exit Try
                End If
                retorno = FEmailValido(wTextBox.Text, False, Tags(4).ToLower() = "true")
            ElseIf Tags(1).ToUpper() = "SEXO" Then
                ''SEXO
                If Tags(2).ToUpper() <> "O" And wTextBox.Text = "" Then
                    retorno = True
                    Exit Try
                End If
                ' "1" and "2" are accepted as shortcuts for M and F; any other value except M or F
                ' fails.
                wTextBox.Text = If(wTextBox.Text = "1", "M", If(wTextBox.Text = "2", "F", wTextBox.Text))
                retorno = wTextBox.Text = "M" Or wTextBox.Text = "F"
            ElseIf Tags(1).ToUpper = "I" Then
                ' inteiro (nerrito do CadPhm: matrícula) 
                Dim wNumero As ULong
                ' PadLeft(1, "0") turns empty text into "0" so it parses; zero is shown as empty
                ' text. Tags(2) and Tags(3) are the inclusive range and Tags(4) an optional format
                ' for FFormat.
                If ULong.TryParse(FSoAlgarismos(wTextBox.Text.PadLeft(1, "0")), wNumero) Then
                    wTextBox.Text = If(wNumero = 0, "", If(Tags(4) = "", wNumero.ToString, FFormat(wNumero, Tags(4), True, False)))
                    retorno = wNumero >= Tags(2) And wNumero <= Tags(3)
                Else
                    retorno = False
                End If
            ElseIf Tags(1).ToUpper() = "N" Or Tags(1).ToUpper = "Z" Then
                ''NUMÉRICO
                Dim wIntegerDigitos As Integer = If(Tags(2) = "", 9, Tags(2))
                Dim wDecimalDigitos As Integer = If(Tags(3) = "", 2, Tags(3))
                Dim wFormatoNumeroTXT As String = Tags(4)
                Dim wNatureza As Boolean = Tags(5).ToUpper() = "TRUE"
                Dim wComplementoNaNatureza As Boolean = Tags(6).ToUpper() = "TRUE"
                Dim wFormatoData As String = Tags(7)
                Dim wValorMaximo As Decimal = Val(Tags(8))
                retorno = FValorValido(wTextBox, wIntegerDigitos, wDecimalDigitos, wFormatoNumeroTXT, wNatureza, wComplementoNaNatureza, wFormatoData, wValorMaximo)
                ' For Z without a date format the text is zero-padded to the integer digit count,
                ' so with 6 digits "42" becomes "000042".
                If Tags(1).ToUpper() = "Z" And wFormatoData = "" Then
                    wTextBox.Text = wTextBox.Text.PadLeft(wIntegerDigitos, "0")
                End If
            ElseIf Tags(1).ToUpper() = "PLACA" Then
                retorno = FPlacaValida(wTextBox.Text, Tags(2).ToUpper = "O")
            End If
        Catch ex As Exception
            retorno = False
        End Try

        If retorno Then
            wTextBox.BackColor = SystemColors.Window
            wTextBox.Tag = $"{wTextBox.Tag.ToString().Split("|")(0)}|OK"
        Else
            wTextBox.BackColor = Color.Yellow
            wTextBox.Tag = $"{wTextBox.Tag.ToString().Split("|")(0)}|ERRO"
        End If
    End Sub
    ''' <summary>
    ''' Revalidates every visible box; hidden boxes are neither checked nor reported. Each failure
    ''' adds the tag's first field plus " com erro" and a {0} placeholder that FSemErrosAlertas
    ''' formats. With ExibirErros False nothing is shown and only the result is returned.
    ''' </summary>
    Function FTxtCorretos(ByRef aTextBox() As TextBox, Optional ByVal ExibirErros As Boolean = True) As Boolean
        Dim wErros As String = ""
        For Each wTextBox As TextBox In aTextBox
            If wTextBox.Visible Then
                STxtLostFocus(wTextBox)
                If Not wTextBox.Tag.ToString().ToUpper().Contains("|OK") Then
                    wErros = wErros & wTextBox.Tag.ToString().Split("|")(0).Split(",")(0) & " com erro" & "{0}"
                End If
            End If
        Next
        If Not ExibirErros Then
            Return wErros = ""
        End If
        Return FSemErrosAlertas(wErros)
    End Function
    Function FObjCorretos(ByRef aObj() As Object, Optional ByVal ExibirErros As Boolean = True) As Boolean
        ' Text boxes and combo boxes are checked by their own rules; other controls pass.
        Dim wTxtCorretos As Boolean = FTxtCorretos(aObj.OfType(Of TextBox).ToArray, ExibirErros)
        Return FCbxCorretos(aObj.OfType(Of ComboBox).ToArray, ExibirErros) And wTxtCorretos
    End Function
    ''' <summary>
    ''' Like FTxtCorretos but for combo boxes, with ALERTA statuses collected apart from errors.
    ''' Without display it returns True only when there are neither errors nor alerts; with display,
    ''' alerts alone become a Yes/No question.
    ''' </summary>
    Function FCbxCorretos(ByRef aComboBox() As ComboBox, Optional ByVal ExibirErrosAlertas As Boolean = True) As Boolean
        Dim wErros As String = ""
        Dim wAlertas As String = ""
        For Each wComboBox As ComboBox In aComboBox
            If wComboBox.Visible Then
                SCbxLostFocus(wComboBox)
                If wComboBox.Tag.ToString().ToUpper().Contains("|ALERTA") Then
                    wAlertas = wAlertas & wComboBox.Tag.ToString().Split("|")(0).Split(",")(0) & " não selecionado" & "{0}"
                ElseIf Not wComboBox.Tag.ToString().ToUpper().Contains("|OK") Then
                    wErros = wErros & wComboBox.Tag.ToString().Split("|")(0).Split(",")(0) & " com erro" & "{0}"
                End If
            End If
        Next
        If Not ExibirErrosAlertas Then
            ' & binds tighter than =, so this compares the joined errors and alerts with "".
            Return wErros & wAlertas = ""
        End If
        Return FSemErrosAlertas(wErros, wAlertas)

    End Function
#End Region


#Region "DATAGRID"
    ''' <summary>
    ''' Prepares a grid: its GotFocus records it for the context menu actions, and clipboard copy
    ''' plus the shared context menu are given only when Master, Gestor or PodeCopiarDvw is set. The
    ''' grid is hidden, so the caller must show it later. An empty Tag gets the default file name
    ''' used by the save action.
    ''' </summary>
    Sub FDvwBotaoDireitoMouse(ByRef Dvw As DataGridView)
        AddHandler Dvw.GotFocus, AddressOf SDvwGotFocus
        If Master Or Gestor Or PodeCopiarDvw Then
            Dvw.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Dvw.ContextMenuStrip = MDIPrincipal.BotaoDireitoCmn
        Else
            Dvw.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
            Dvw.ContextMenuStrip = Nothing
        End If
        Dvw.Visible = False
        If Dvw.Tag = Nothing Then
            Dvw.Tag = "JalviRen.xls"
        End If
        Dvw.DefaultCellStyle.SelectionForeColor = Color.Blue
        Dvw.DefaultCellStyle.SelectionBackColor = Color.LightCyan
    End Sub
    ''' <summary>
    ''' Array form applying the same setup to each grid.
    ''' </summary>
    Sub FDvwBotaoDireitoMouse(ByRef aDvw() As DataGridView)
        For Each Dvw As DataGridView In aDvw
            FDvwBotaoDireitoMouse(Dvw)
        Next
    End Sub
    ''' <summary>
    ''' Same setup, then places and sizes the grid.
    ''' </summary>
    Sub FDvwBotaoDireitoMouse(ByRef Dvw As DataGridView, LocationX As Integer, LocationY As Integer, Width As Integer, Height As Integer)
        FDvwBotaoDireitoMouse(Dvw)
        Dvw.Location = New Point(LocationX, LocationY)
        Dvw.Size = New Size(Width, Height)
    End Sub
#End Region

#Region "WebBrowser"
    ''' <summary>
    ''' The browser is visible only for a non-empty URL; New Uri("") throws and the empty Catch
    ''' absorbs it, so an empty URL just hides the browser.
    ''' </summary>
    Sub FExibirUrlBrw(ByRef Brw As WebBrowser, Optional wUrl As String = "")
        Try
            Brw.Visible = wUrl <> ""
            Brw.Url = New Uri(wUrl)
            If wUrl <> "" Then
                Brw.BringToFront()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes an HTML page whose meta refresh sends the default browser to wURL after one second,
    ''' plus a batch file that opens that page, and runs the batch minimised. Both files live in the
    ''' documents folder and are overwritten on each call; the URL is inserted into the page as
    ''' given. Failures go to FErro, which closes Frm.
    ''' </summary>
    Sub FExibirUrlHtml(ByRef Frm As Form, wURL As String)
        Dim Html As String = {"<!doctype html>{0}" _
                            & "<html>{0}" _
                            & "  <head>{0}" _
                            & "    <title>(11)90000-0000 WhatsApp</title>{0}" _
                            & "    <meta http-equiv='refresh' content=1;url='[url]' />{0}" _
                            & "  </head>{0}" _
                            & "  <body>{0}" _
                            & "    <h3>JalviRen - Aguarde: localizando documento</h3>{0}" _
                            & "  </body>{0}" _
                            & "</html>"}(0).Replace("{0}", L).Replace("[url]", wURL)

        Try
            If wURL <> "" Then
                Dim ArqHtml As String = $"{wpPastaDocumentos}\ExibirUrl.html"
                File.WriteAllText(ArqHtml, Html)
                Dim Bat As String = $"@cho off{L}start """" ""{ArqHtml}""{L}exit{L}"
                Dim ArqBat As String = $"{wpPastaDocumentos}\ExibirUrl.bat"
                File.WriteAllText(ArqBat, Bat)
                Shell("""" & ArqBat & """", AppWinStyle.MinimizedNoFocus)
            End If
        Catch ex As Exception
            FErro(ex, Frm, "FExibirUrl")
        End Try
    End Sub
#End Region

#Region "BOTÃO DIREITO MOUSE : form1.DataGridView"
    ''' <summary>
    ''' Walks up the parent chain to the nearest Form, or Nothing if there is none, and stores it
    ''' with the grid in the module-level fields read by the context menu click handlers.
    ''' </summary>
    Private Sub SDvwGotFocus(DVW As DataGridView, e As EventArgs)
        Dim Parent As Object = DVW.Parent
        Do Until Parent Is Nothing Or TypeOf Parent Is Form
            Parent = Parent.Parent
        Loop
        FrmFocused = Parent
        DvwFocused = DVW
    End Sub
#End Region

#Region "NÃO USADO"
    ''' <summary>
    ''' Each call adds another MouseHover subscription that gives the box focus.
    ''' </summary>
    Sub FTxtMouseHoverFocus(Txt As TextBox)
        AddHandler Txt.MouseHover, AddressOf STxtMouseHoverFocus
    End Sub
    Sub STxtMouseHoverFocus(Txt As TextBox, e As EventArgs)
        Txt.Focus()
    End Sub
#End Region

#Region "IMPRESSÃO | LOGO | RODAPÉ"

#End Region

#Region "DADOS ALTERADOS PELO USUÁRIO"
    ''' <summary>
    ''' Copy acts on the last grid that had focus, passing Nothing as the third argument, while Save
    ''' passes that grid's Tag, the file name set by FDvwBotaoDireitoMouse.
    ''' </summary>
    Sub CopiarDvwTsm_Click(sender As Object, e As EventArgs)
        If DvwFocused IsNot Nothing Then
            FDvwContentCopy(FrmFocused, DvwFocused, Nothing)
        End If
    End Sub
    Sub SalvarDvwTsm_Click(sender As Object, e As EventArgs)
        If DvwFocused IsNot Nothing Then
            FDvwContentCopy(FrmFocused, DvwFocused, DvwFocused.Tag)
        End If
    End Sub
    Sub SelecionarTudoTsm_Click(sender As Object, e As EventArgs)
        If DvwFocused IsNot Nothing Then
            FDvwSelectAll(DvwFocused)
        End If
    End Sub
    ''' <summary>
    ''' One dialog instance is shared; its FileOk handler writes the clipboard's current text to the
    ''' chosen file as UTF-16 with a byte order mark, then asks cmd to start Excel on that file.
    ''' Write errors are shown in a message box.
    ''' </summary>
    Public WithEvents SalvarComo As New SaveFileDialog
    Sub FSalvarComo_FileOk(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles SalvarComo.FileOk
        Try
            File.WriteAllText(SalvarComo.FileName, Clipboard.GetText, New UnicodeEncoding)
            Shell($"cmd.exe /c start excel.exe ""{SalvarComo.FileName}""", AppWinStyle.MaximizedFocus)
        Catch ex As Exception
            MessageBox.Show("Não foi possível gravar o arquivo" & vbNewLine & vbNewLine & Err.Description, wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "TEXTO NA COR BACKCOLOR"
    ''' <summary>
    ''' Uses the normal window colour as background.
    ''' </summary>
    Sub FTxtTextoCor(ByRef TextBox As TextBox, Texto As String)
        FTxtTextoCor(TextBox, Texto, SystemColors.Window)
    End Sub
    ''' <summary>
    ''' Visible also drives Enabled. Tomato or black backgrounds get white text; otherwise read-only
    ''' boxes get blue and editable ones black.
    ''' </summary>
    Sub FTxtTextoCor(ByRef TextBox As TextBox, Texto As String, BackColor As Color, Optional Visible As Boolean = True)
        TextBox.Text = Texto
        TextBox.Visible = Visible
        TextBox.Enabled = Visible
        TextBox.BackColor = BackColor
        TextBox.ForeColor = If(BackColor = Color.Tomato Or BackColor = Color.Black, Color.White, If(TextBox.ReadOnly, Color.Blue, Color.Black))
        TextBox.Refresh()
    End Sub
    ''' <summary>
    ''' Members are late-bound, so any TextBox or MaskedTextBox is cleared and recoloured and any
    ''' CheckBox unchecked; other objects are ignored.
    ''' </summary>
    Sub FTxtMskChkClear(ByRef aTxtMskChk As Object, Optional Visible As Boolean = True)
        If TypeOf (aTxtMskChk) Is TextBox Or TypeOf (aTxtMskChk) Is MaskedTextBox Then
            aTxtMskChk.Text = ""
            aTxtMskChk.Visible = Visible
            aTxtMskChk.BackColor = SystemColors.Window
            aTxtMskChk.ForeColor = If(aTxtMskChk.ReadOnly, Color.Blue, SystemColors.WindowText)
            aTxtMskChk.Refresh()
        End If
        If TypeOf (aTxtMskChk) Is CheckBox Then
            aTxtMskChk.Checked = False
            aTxtMskChk.Visible = Visible
            aTxtMskChk.Refresh()
        End If
    End Sub
    Sub FTxtMskChkClear(ByRef aTxtMskChk() As Object, Optional Visible As Boolean = True)
        For Each TxtMskChk As Object In aTxtMskChk
            FTxtMskChkClear(TxtMskChk, Visible)
        Next
    End Sub
#End Region

#Region "PERGUNTA MENSAGENS DO SISTEMA"
    ''' <summary>
    ''' Each {0} in the question is replaced by L before display; the default button can be changed
    ''' by the caller.
    ''' </summary>
    Function FYesNo(wPergunta As String, Optional wButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As DialogResult
        Return MessageBox.Show(String.Format(wPergunta, L), wpProjeto, MessageBoxButtons.YesNo, MessageBoxIcon.Question, wButton)
    End Function
    ''' <summary>
    ''' Same question as FYesNo, reduced to True only when Yes is chosen.
    ''' </summary>
    Function FYes(wPergunta As String, Optional wButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As Boolean
        Return MessageBox.Show(String.Format(wPergunta, L), wpProjeto, MessageBoxButtons.YesNo, MessageBoxIcon.Question, wButton) = DialogResult.Yes
    End Function
    ''' <summary>
    ''' An empty message shows no box; otherwise each {0} is replaced by L.
    ''' </summary>
    Sub FMsg(wMsg As String, Optional Icon As MessageBoxIcon = MessageBoxIcon.Exclamation)
        If wMsg = "" Then
            Exit Sub
        End If
        MessageBox.Show(String.Format(wMsg, L), wpProjeto, MessageBoxButtons.OK, Icon)
    End Sub
    ''' <summary>
    ''' Assigns the given style to every cell of the row, looking each cell up by its column name.
    ''' </summary>
    Sub FDvwCellStyle(ByRef Dvw As DataGridView, wRowIndex As Integer, wCellStyle As DataGridViewCellStyle)
        For Each Col As DataGridViewColumn In Dvw.Columns
            Dvw(Col.Name, wRowIndex).Style = wCellStyle
        Next
    End Sub
    ''' <summary>
    ''' No text at all returns True without any dialog. Alerts only: a Yes/No box defaulting to No,
    ''' ending with "Prossegue?", whose Yes returns True. Any error: alerts and errors appear
    ''' together in an error box and the result is False. Each {0} in the texts is replaced by L.
    ''' </summary>
    Function FSemErrosAlertas(MsgErro As String, Optional MsgAlerta As String = "") As Boolean
        If MsgErro & MsgAlerta = "" Then
            Return True
        End If
        MsgAlerta = If(MsgAlerta = "", "", String.Format("ALERTA:{0}{0}" & MsgAlerta & "{0}" & If(MsgErro = "", "Prossegue?", ""), L))
        MsgErro = If(MsgErro = "", "", String.Format("ERRO:{0}{0}" & MsgErro, L))
        If MsgErro = "" Then
            Return MessageBox.Show(MsgAlerta, wpProjeto, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.Yes
        Else
            MessageBox.Show(MsgAlerta & MsgErro, wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

    End Function

#End Region

#Region "STRING"
#Region "SEM ACENTOS"
    ''' <summary>
    ''' Replaces each accented character with the one at the same position in the plain table (both
    ''' have 55 characters), so "Ação" becomes "Acao", ª becomes a, º and ° become '.', ¹²³ become
    ''' 123 and the en dash a hyphen. DBNull gives "". A positive wTamanho pads or cuts to exactly
    ''' that length before any uppercasing.
    ''' </summary>
    Function FSemAcentos(fComAcentos As Object, Optional wTamanho As Integer = 0, Optional wToUpper As Boolean = False) As String
        'copia do método MasterEpsImpressora.FSemAcentos em ECP FR
        'inclusão de wToUpper
        Dim fCaracteresAcentuados As String
        Dim fSemCaracteresAcentuados As String
        Dim fContador As Integer
        Dim fRetorno As String
        fCaracteresAcentuados = "áéíóúÁÉÍÓÚàèìòùÀÈÌÒÙâêîôûÂÊÎÔÛäëïöüÄËÏÖÜçñãõÇÑÃÕªº°¹²³–"
        fSemCaracteresAcentuados = "aeiouAEIOUaeiouAEIOUaeiouAEIOUaeiouAEIOUcnaoCNAOa..123-"
        If IsDBNull(fComAcentos) Then
            Return ""
        Else
            fRetorno = fComAcentos
            For fContador = 0 To fCaracteresAcentuados.Length - 1
                fRetorno = fRetorno.Replace(fCaracteresAcentuados(fContador), fSemCaracteresAcentuados(fContador))
            Next
        End If
        If wTamanho > 0 Then
            ' With wTamanho 3, "Acao" becomes "Aca" and "Ac" becomes "Ac" plus one space.
            fRetorno = fRetorno.PadRight(wTamanho).Substring(0, wTamanho)
        End If
        If wToUpper Then
            fRetorno = fRetorno.ToUpper()
        End If

        Return fRetorno
    End Function
    ''' <summary>
    ''' Expands printer tokens: [DCn] becomes the character with code n and [SPn] becomes n spaces
    ''' for n from 0 to 255, then [Esc], [L] and [FF] become escape, vbNewLine and a carriage return
    ''' plus form feed. The closing bracket keeps [DC1] from matching inside [DC10].
    ''' </summary>
    Function FTextoImpressora(wTexto As String) As String
        For i As Integer = 0 To 255
            wTexto = wTexto.Replace($"[DC{i.ToString}]", Chr(i)).Replace($"[SP{i.ToString}]", "".PadRight(i))
        Next
        Return wTexto.Replace("[Esc]", Chr(27)).Replace("[L]", vbNewLine).Replace("[FF]", vbCr & vbFormFeed)
    End Function
    ''' <summary>
    ''' Replaces each accented character found in the first array with the HTML entity at the same
    ''' index, so "Ação" becomes "A&amp;ccedil;&amp;atilde;o"; other characters, including &amp;,
    ''' &lt; and the en dash, pass through unchanged. DBNull gives "".
    ''' </summary>
    Function FAcentosHtml(fComAcentos As Object) As String
        Dim CaracteresAcentuados As String() = {"á", "é", "í", "ó", "ú", "Á", "É", "Í", "Ó", "Ú", "à", "è", "ì", "ò", "ù", "À", "È", "Ì", "Ò", "Ù", "â", "ê", "î", "ô", "û", "Â", "Ê", "Î", "Ô", "Û", "ä", "ë", "ï", "ö", "ü", "Ä", "Ë", "Ï", "Ö", "Ü", "ç", "ñ", "ã", "õ", "Ç", "Ñ", "Ã", "Õ", "ª", "º", "°", "¹", "²", "³"}
        Dim CaracteresHtml As String() = {"&aacute;", "&eacute;", "&iacute;", "&oacute;", "&uacute;", "&Aacute;", "&Eacute;", "&Iacute;", "&Oacute;", "&Uacute;", "&agrave;", "&egrave;", "&igrave;", "&ograve;", "&ugrave;", "&Agrave;", "&Egrave;", "&Igrave;", "&Ograve;", "&Ugrave;", "&acirc;", "&ecirc;", "&icirc;", "&ocirc;", "&ucirc;", "&Acirc;", "&Ecirc;", "&Icirc;", "&Ocirc;", "&Ucirc;", "&auml;", "&euml;", "&iuml;", "&ouml;", "&uuml;", "&Auml;", "&Euml;", "&Iuml;", "&Ouml;", "&Uuml;", "&ccedil;", "&ntilde;", "&atilde;", "&otilde;", "&Ccedil;", "&Ntilde;", "&Atilde;", "&Otilde;", "&ordf;", "&ordm;", "&deg;", "&sup1;", "&sup2;", "&sup3;"}
        Dim Original As String = ""
        If Not IsDBNull(fComAcentos) Then
            Original = fComAcentos.ToString()
        End If
        FAcentosHtml = ""
        Dim Index As Integer
        For i = 0 To Original.Length - 1
            Index = Array.IndexOf(CaracteresAcentuados, Original(i).ToString())
            FAcentosHtml += If(Index < 0, Original(i), CaracteresHtml(Index))
        Next
    End Function
#End Region

#Region "XML Find Field"

    ''' <summary>
    ''' Empty content gives a self-closing element written with a space, such as &lt;a /&gt;;
    ''' content is inserted without escaping.
    ''' </summary>
    Function FXmlSetField(Field As String, Optional Content As String = "") As String
        Return If(Content = "", $"<{Field} />", $"<{Field}>{Content}</{Field}>")
    End Function
    ''' <summary>
    ''' Field can be a comma-separated path, each name searched inside the previous result: with
    ''' "&lt;p&gt;&lt;n&gt;5&lt;/n&gt;&lt;/p&gt;" and "p,n" the first step yields
    ''' "&lt;n&gt;5&lt;/n&gt;" and the second "5". Only the first opening and first closing tag are
    ''' used; a missing closing tag takes the rest of the text, and a name that is absent, or
    ''' present as &lt;name/&gt;, makes the result "".
    ''' </summary>
    Function FXmlGetField(ByRef Xml As String, ByRef Field As String) As String
        FXmlGetField = ""
        ' This test is also True for "", so empty XML returns "" at once.
        If Xml = Nothing Then
            Exit Function
        End If
        If IsDBNull(Xml) Then
            Exit Function
        End If
        Dim wRetorno As String = Xml
        For Each wStr As String In Field.Split(",")
            Dim wField As String = $"<{wStr}/>", wInicio As String = $"<{wStr}>", wFinal As String = $"</{wStr}>"
            'se tem field "xxx" e NÂO tem field vazio "xxx/" então extrai o conteúdo, caso contrário retorna vazio
            If wRetorno.Contains(wInicio) And Not wRetorno.Contains(wField) Then
                Dim indiceInicio As Integer = wRetorno.IndexOf(wInicio) + wInicio.Length
                Dim indiceFinal As Integer = wRetorno.IndexOf(wFinal)
                Dim Tamanho As Integer = If(indiceFinal < 0, wRetorno.Length, indiceFinal) - indiceInicio
                wRetorno = wRetorno.Substring(indiceInicio, Tamanho)
            Else
                wRetorno = ""
            End If
        Next
        Return wRetorno
    End Function

#End Region


#End Region


    ''' <summary>
    ''' An unrooted file name with no folder is placed in the documents folder; a given wPasta is
    ''' joined directly, so it must end with a separator. The file is overwritten and run through
    ''' Shell, which blocks until the batch ends when Wait is True.
    ''' </summary>
    Sub FExecutarBat(ArquivoBat As String, ConteudoBat As String, Optional AppWinStyle As AppWinStyle = AppWinStyle.MinimizedFocus, Optional Wait As Boolean = False, Optional wPasta As String = "")
        Dim Arquivo As String = If(wPasta = "" And Not Path.IsPathRooted(ArquivoBat), wpPastaDocumentos & "\", wPasta) & ArquivoBat
        File.WriteAllText(Arquivo, ConteudoBat)
        Shell("""" & Arquivo & """", AppWinStyle, Wait)
    End Sub

    ''' <summary>
    ''' Only direct children are changed; failures on single controls are skipped, and the Tag
    ''' records the state as the text "True" or "False".
    ''' </summary>
    Sub FEnabledControl(ByRef wPanel As Panel, Optional wEnabled As Boolean = True)
        For Each Ctrl As Control In wPanel.Controls
            Try
                Ctrl.Enabled = wEnabled
            Catch

            End Try
        Next
        wPanel.Tag = wEnabled.ToString()
    End Sub

#Region "UpLoad DownLoad"
    ''' <summary>
    ''' Hides the progress bar once the upload call returns, whether it succeeded or not.
    ''' </summary>
    Function FFtpUpLoadFile(ByRef cEmpresa As EPR, wArquivoOrigem As String, Optional wArquivoDestino As String = "", Optional wOverwrite As Boolean = True, Optional ByRef Pgb As ProgressBar = Nothing) As String
        Dim Retorno As String = FFtpUpLoadFile(cEmpresa.FtpUrl, cEmpresa.FtpUsuario, cEmpresa.FtpSenha, wArquivoOrigem, wArquivoDestino, wOverwrite, Pgb)
        If Pgb IsNot Nothing Then Pgb.Visible = False
        Return Retorno
    End Function
    ''' <summary>
    ''' Uploads a local file to the FTP base URL plus the destination name, so the base must end
    ''' with '/'. An empty destination reuses the local file name. With wOverwrite the remote file
    ''' is deleted first, whatever the outcome. The result is "" on success or a failure header with
    ''' the error text; the progress bar counts kilobytes.
    ''' </summary>
    Function FFtpUpLoadFile(wFtpUrl As String, wFtpUsuario As String, wFtpSenha As String, wArquivoOrigem As String, Optional wArquivoDestino As String = "", Optional wOverwrite As Boolean = True, Optional ByRef Pgb As ProgressBar = Nothing) As String
        Dim TamanhoBuffer As Integer = 102400
        ' A VB array bound is its last index, so this buffer holds 102401 bytes while each read
        ' asks for 102400.
        Dim ByteBuffer(TamanhoBuffer) As Byte
        Dim LeuBuffer As Integer
        Dim TotalLeuBuffer As Long
        Dim ArqOrigem As FileStream
        Dim ArqDestino As Stream
        Dim Request As FtpWebRequest
        Dim Response As FtpWebResponse
        Dim File As FileInfo
        Dim Urlx As String
        Dim wRetHeader As String = ""
        FFtpUpLoadFile = ""
        Try
            wRetHeader = $"Falha no UpLoad: {wArquivoOrigem}{vbNewLine}"
            File = New FileInfo(wArquivoOrigem)
            'Se o nome de destino não foi informado, usar o mesmo nome de arquivo origem
            If wArquivoDestino = "" Then wArquivoDestino = File.Name
            'Apagar o arquivo destino se estiver setado o flag de overwrite e il arquivo de destino existir
            Try
                If wOverwrite Then
                    FFtpDeleteFile(wFtpUrl, wFtpUsuario, wFtpSenha, wArquivoDestino)
                End If
            Catch ex As Exception
            End Try
            'Decobrir o nome completo da URL de destino
            Urlx = wFtpUrl & wArquivoDestino
            'Cria a solicitaçao de UpLoad
            Request = WebRequest.Create(New Uri(Urlx))
            Request.Credentials = New NetworkCredential(wFtpUsuario, wFtpSenha)
            Request.KeepAlive = False
            Request.UseBinary = True
            Request.Method = WebRequestMethods.Ftp.UploadFile
            'Setar o tamanho e o buffer com a quantidade de bytes que será gravado por vez.
            Request.ContentLength = File.Length
            'Abre o arquivo source e o arquivo destino
            ArqOrigem = File.OpenRead
            ArqDestino = Request.GetRequestStream()
            'Copia do arquivo para o Buffer até chegar no fim do arquivo, fazendo o update do progresso do UpLoad
            LeuBuffer = ArqOrigem.Read(ByteBuffer, 0, TamanhoBuffer)
            If Pgb IsNot Nothing Then Pgb.Visible = True
            ' The maximum is the file size in kilobytes, rounded by CInt.
            If Pgb IsNot Nothing Then Pgb.Maximum = CInt(File.Length / 1024)
            TotalLeuBuffer = 0
            While LeuBuffer > 0
                ArqDestino.Write(ByteBuffer, 0, LeuBuffer)
                LeuBuffer = ArqOrigem.Read(ByteBuffer, 0, TamanhoBuffer)
                TotalLeuBuffer += LeuBuffer
                If Pgb IsNot Nothing Then Pgb.Value = CInt(TotalLeuBuffer / 1024)
            End While
            ArqDestino.Close()
            ArqOrigem.Close()
            ' Getting the response after the request stream is closed completes the upload and
            ' surfaces any server error as an exception.
            Response = Request.GetResponse()
            Response.Close()
            Request = Nothing
        Catch ex As Exception
            FFtpUpLoadFile &= wRetHeader & $"{vbNewLine}{vbNewLine}ERRO: {Err.Description}"
        End Try
    End Function
    ''' <summary>
    ''' Downloads under the same file name, adding no suffix.
    ''' </summary>
    Function FFtpDownloadFile(ByRef cEmpresa As EPR, wArquivo As String, wPastaDestino As String) As String
        Return FFtpDownloadFile(cEmpresa.FtpUrl, cEmpresa.FtpUsuario, cEmpresa.FtpSenha, wArquivo, wPastaDestino, "")
    End Function
    ''' <summary>
    ''' Downloads the remote file to the local folder, adding a '\' when missing; wArquivoDestino is
    ''' appended after the remote name as a suffix. Returns "" on success or a failure header with
    ''' the error.
    ''' </summary>
    Function FFtpDownloadFile(wFtpUrl As String, wFtpUsuario As String, wFtpSenha As String, wArquivo As String, wPastaDestino As String, Optional wArquivoDestino As String = "") As String
        Dim Request As FtpWebRequest
        Dim Response As FtpWebResponse
        Dim Source As Stream
        Dim Reader As BinaryReader
        Dim Writer As BinaryWriter
        Dim wRetHeader As String = ""
        FFtpDownloadFile = ""
        Try
            wRetHeader = $"Falha no download do arquivo: {wArquivo}{vbNewLine}"
            Request = WebRequest.Create(New Uri(wFtpUrl & wArquivo))
            Request.Credentials = New NetworkCredential(wFtpUsuario, wFtpSenha)
            Request.KeepAlive = False
            Request.UseBinary = True
            Request.Method = WebRequestMethods.Ftp.DownloadFile
            Response = Request.GetResponse()
            Source = Response.GetResponseStream()
            Writer = New BinaryWriter(New FileStream(wPastaDestino & If(wPastaDestino.EndsWith("\"), "", "\") & wArquivo & wArquivoDestino, FileMode.Create))
            Reader = New BinaryReader(Source)
            Do
                Try
                    ' ReadBytes keeps reading until it has 65535 bytes or the stream ends, so a
                    ' shorter block marks the end.
                    Dim Bytes() As Byte = Reader.ReadBytes(65535)
                    If Bytes.Length = 0 Then Exit Do
                    Writer.Write(Bytes)
                    If Bytes.Length < 65535 Then Exit Do
                Catch ex As Exception
                    ' A read or write error stops the loop, but the cleanup below still runs and
                    ' the partial local file is kept.
                    FFtpDownloadFile &= wRetHeader & $"{vbNewLine}{vbNewLine}ERRO: {Err.Description}"
                    Exit Do
                End Try
            Loop
            Reader.Close()
            Writer.Flush()
            Writer.Close()
            Source.Close()
            Response.Close()
            Reader = Nothing
            Writer = Nothing
            Source = Nothing
            Response = Nothing
            Request = Nothing
        Catch ex As Exception
            FFtpDownloadFile &= wRetHeader & $"{vbNewLine}{vbNewLine}ERRO: {Err.Description}"
        End Try
    End Function
    Function FFtpDeleteFile(ByRef cEmpresa As EPR, wArquivo As String) As String
        Return FFtpDeleteFile(cEmpresa.FtpUrl, cEmpresa.FtpUsuario, cEmpresa.FtpSenha, wArquivo)
    End Function
    ''' <summary>
    ''' Deletes one remote file. A reply other than FileActionOK returns the server's status text,
    ''' and exceptions return the header plus error text, so "" means success.
    ''' </summary>
    Function FFtpDeleteFile(wFtpUrl As String, wFtpUsuario As String, wFtpSenha As String, wArquivo As String) As String
        Dim wRetHeader As String = ""
        Dim Request As FtpWebRequest
        Dim Response As FtpWebResponse
        FFtpDeleteFile = ""
        Try
            wRetHeader = $"Falha ao tentar excluir o arquivo: {wArquivo}{vbNewLine}"
            Request = WebRequest.Create(New Uri(wFtpUrl & wArquivo))
            Request.Credentials = New NetworkCredential(wFtpUsuario, wFtpSenha)
            Request.KeepAlive = False
            Request.UseBinary = True
            Request.Method = WebRequestMethods.Ftp.DeleteFile
            Response = Request.GetResponse()
            If Response.StatusCode <> FtpStatusCode.FileActionOK Then
                FFtpDeleteFile = Response.StatusDescription
                Exit Function
            End If
            Response = Nothing
            Request = Nothing
        Catch ex As Exception
            FFtpDeleteFile &= wRetHeader & $"{vbNewLine}{vbNewLine}ERRO: {Err.Description}"
        End Try
    End Function
    Function FFtpCreateDirectory(ByRef cEmpresa As EPR, wFtpPasta As String) As String
        Return FFtpCreateDirectory(cEmpresa.FtpUrl, cEmpresa.FtpUsuario, cEmpresa.FtpSenha, wFtpPasta)
    End Function
    ''' <summary>
    ''' Creates a remote folder; success requires the PathnameCreated reply, otherwise the status
    ''' text or error text is returned.
    ''' </summary>
    Function FFtpCreateDirectory(wFtpUrl As String, wFtpUsuario As String, wFtpSenha As String, wFtpPasta As String) As String
        Dim wRetHeader As String = ""
        Dim Request As FtpWebRequest
        Dim Response As FtpWebResponse
        FFtpCreateDirectory = ""
        Try
            wRetHeader = $"Falha ao tentar criar a pasta: {wFtpPasta}{vbNewLine}"
            Request = WebRequest.Create(New Uri(wFtpUrl & wFtpPasta))
            Request.Credentials = New NetworkCredential(wFtpUsuario, wFtpSenha)
            Request.KeepAlive = False
            Request.UseBinary = True
            Request.Method = WebRequestMethods.Ftp.MakeDirectory
            Response = Request.GetResponse()
            If Response.StatusCode <> FtpStatusCode.PathnameCreated Then
                FFtpCreateDirectory = Response.StatusDescription
                Exit Function
            End If
            Response = Nothing
            Request = Nothing
        Catch ex As Exception
            FFtpCreateDirectory &= wRetHeader & $"{vbNewLine}{vbNewLine}ERRO: {Err.Description}"
        End Try
    End Function
    Function FFtpDeleteDirectory(ByRef cEmpresa As EPR, wFtpPasta As String) As String
        Return FFtpDeleteDirectory(cEmpresa.FtpUrl, cEmpresa.FtpUsuario, cEmpresa.FtpSenha, wFtpPasta)
    End Function
    ''' <summary>
    ''' Removes a remote folder, using the same result rules as FFtpDeleteFile.
    ''' </summary>
    Function FFtpDeleteDirectory(wFtpUrl As String, wFtpUsuario As String, wFtpSenha As String, wFtpPasta As String) As String
        Dim wRetHeader As String = ""
        Dim Request As FtpWebRequest
        Dim Response As FtpWebResponse
        FFtpDeleteDirectory = ""
        Try
            wRetHeader = $"Falha ao tentar excluir a pasta: {wFtpPasta}{vbNewLine}"
            Request = WebRequest.Create(New Uri(wFtpUrl & wFtpPasta))
            Request.Credentials = New NetworkCredential(wFtpUsuario, wFtpSenha)
            Request.KeepAlive = False
            Request.UseBinary = True
            Request.Method = WebRequestMethods.Ftp.RemoveDirectory
            Response = Request.GetResponse()
            If Response.StatusCode <> FtpStatusCode.FileActionOK Then
                FFtpDeleteDirectory = Response.StatusDescription
                Exit Function
            End If
            Response = Nothing
            Request = Nothing
        Catch ex As Exception
            FFtpDeleteDirectory &= wRetHeader & $"{vbNewLine}{vbNewLine}ERRO: {Err.Description}"
        End Try
    End Function
    ''' <summary>
    ''' Each call first shows an FMsg notice, then asks the server to rename wFtpFile to wRenameTo,
    ''' returning "" only on a FileActionOK reply.
    ''' </summary>
    Function FFtpRenameFile(wFtpUrl As String, wFtpUsuario As String, wFtpSenha As String, wFtpFile As String, wRenameTo As String) As String
        Dim wRetHeader As String = ""
        Dim Request As FtpWebRequest
        Dim Response As FtpWebResponse
        FFtpRenameFile = ""

        Try
            FMsg("Ainda não está funcionado. Verificar...")
            wRetHeader = $"Falha as tentar renomear o arquivo {wFtpFile} para {wRenameTo}{vbNewLine}"
            Request = WebRequest.Create(New Uri(wFtpUrl & wFtpFile))
            Request.Credentials = New NetworkCredential(wFtpUsuario, wFtpSenha)
            Request.KeepAlive = False
            Request.UseBinary = True
            Request.RenameTo = wRenameTo
            Request.Method = WebRequestMethods.Ftp.Rename
            Response = Request.GetResponse()
            If Response.StatusCode <> FtpStatusCode.FileActionOK Then
                FFtpRenameFile = Response.StatusDescription
                Exit Function
            End If
            Response = Nothing
            Request = Nothing
        Catch ex As Exception
            FFtpRenameFile &= wRetHeader & $"{vbNewLine}{vbNewLine}ERRO: {Err.Description}"
        End Try
    End Function
#End Region


    ''' <summary>
    ''' Checks a list of positive integers and ranges separated by spaces, tabs, newlines or commas:
    ''' "a-b" needs b greater than a, "a-" and "-b" are open ranges, and every value must be at most
    ''' 10^wTamanho - 1 (999999 by default). A single value that is 0 or not a number fails. A blank
    ''' list passes only with AceitarEmBranco.
    ''' </summary>
    Function FListaDeInteirosValida(wInteiros As String, Optional wTamanho As Integer = 6, Optional AceitarEmBranco As Boolean = True) As Boolean
        Dim Inteiro1, aInteiros, Inteiro2 As UInteger
        ' UInteger holds 10^9 - 1, so wTamanho above 9 overflows here.
        Dim MaxValue As UInteger = Math.Pow(10, wTamanho) - 1
        Dim aIntervalo() As String

        If wInteiros = "" And AceitarEmBranco Then
            Return True
        End If

        ' The two ",," passes shrink runs of up to four separators to one comma, so "1-10, 15"
        ' becomes "1-10,15". Longer runs, or a trailing comma, leave an empty entry, which then
        ' fails as a zero value.
        Dim aWTextBox() As String = wInteiros.Trim().Replace(" ", ",").Replace(vbTab, ",").Replace(vbNewLine, ",").Replace(",,", ",").Replace(",,", ",").Split(",")

        For i As Integer = 0 To aWTextBox.Count - 1
            If aWTextBox(i).Contains("-") Then
                Inteiro1 = 0 : Inteiro2 = 0
                aIntervalo = aWTextBox(i).Split("-")
                If aIntervalo(0) = "" And aIntervalo(1) = "" Then
                    Return False
                End If
                If aIntervalo(1) = "" And Not UInteger.TryParse(aIntervalo(0), Inteiro1) Then
                    Return False
                End If
                If aIntervalo(0) = "" And Not UInteger.TryParse(aIntervalo(1), Inteiro2) Then
                    Return False
                End If
                If aIntervalo(0) <> "" AndAlso aIntervalo(1) <> "" AndAlso (Not UInteger.TryParse(aIntervalo(0), Inteiro1) Or Not UInteger.TryParse(aIntervalo(1), Inteiro2)) Then
                    Return False
                End If

                If Inteiro1 > MaxValue Or Inteiro2 > MaxValue Then
                    Return False
                End If
                If Inteiro2 > 0 AndAlso Inteiro2 <= Inteiro1 Then
                    Return False
                End If
            Else
                ' A failed TryParse sets aInteiros to 0, so non-numeric entries are rejected by
                ' the zero test below.
                UInteger.TryParse(aWTextBox(i), aInteiros)
                If aInteiros = 0 Then
                    Return False
                End If
                If aInteiros > MaxValue Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Normalises a list of integers into sorted text: each piece is zero-padded to six characters
    ''' so text order matches number order up to six digits, then Val strips the padding. "10 2 7"
    ''' becomes "2, 7, 10".
    ''' </summary>
    Function FListaDeInteiros(wInteiros As String, Optional Ordenar As Boolean = True, Optional wTamanho As Integer = 6) As String
        Dim aWTextBox As Array = wInteiros.Trim().Replace(" ", ",").Replace(vbTab, ",").Replace(vbNewLine, ",").Replace(",,", ",").Replace(",,", ",").Split(",")
        For i As Integer = 0 To aWTextBox.Length - 1
            aWTextBox(i) = aWTextBox(i).ToString().PadLeft(6, "0")
        Next
        Array.Sort(aWTextBox)
        FListaDeInteiros = ""
        For i As Integer = 0 To aWTextBox.GetLength(0) - 1
            FListaDeInteiros += If(FListaDeInteiros = "", "", ", ") & CStr(Val(aWTextBox(i)))
        Next
    End Function
    ''' <summary>
    ''' Val reads the leading number and the invariant culture keeps '.' as the decimal mark under
    ''' pt-BR; non-numeric text becomes "0".
    ''' </summary>
    Private Function FSqlNumero(wValor As String) As String
        Return Val(wValor.Trim()).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' Builds a SQL condition from the same list syntax as FListaDeInteirosValida, with single
    ''' values first in one IN list and ranges after it. With campo c, "1 3 5-9 -2 20-" gives "c in
    ''' (1, 3) or c between 5 and 9 or c&lt;=2 or c&gt;=20". The result has top-level or/and, so
    ''' callers must wrap it in parentheses when combining.
    ''' </summary>
    Function FSqlInteiros(wInteiros As String, wCampo As String, Optional wConsiderar As Boolean = True) As String
        'wConsiderar
        '  true = in (....) or campo between x and y or ...
        '  false = not in (....) or campo not between x and y or ...
        If wInteiros = "" Then
            Return ""
        End If
        Dim aWTextBox() As String = wInteiros.Trim().Replace(" ", ",").Replace(vbTab, ",").Replace(vbNewLine, ",").Replace(",,", ",").Replace(",,", ",").Split(",")
        Dim Retorno As String = "", Intervalo As String = ""
        Dim wIn As String = If(wConsiderar, "in", "not in")
        Dim wBetween As String = If(wConsiderar, "between", "not between")
        ' The negated form joins with and, giving "c not in (1, 3) and c not between 5 and 9 and
        ' not c<=2".
        Dim wOr As String = If(wConsiderar, " or ", " and ")
        Dim wNot As String = If(wConsiderar, "", "not ")
        For i As Integer = 0 To aWTextBox.Count - 1
            If aWTextBox(i).Contains("-") Then
                Dim aIntervalo() As String = aWTextBox(i).Split("-")
                If aIntervalo(0).Trim() = "" Then
                    Intervalo &= If(Intervalo = "", "", wOr) & $"{wNot}{wCampo}<={FSqlNumero(aIntervalo(1))}"
                ElseIf aIntervalo(1) = "" Then
                    Intervalo &= If(Intervalo = "", "", wOr) & $"{wNot}{wCampo}>={FSqlNumero(aIntervalo(0))}"
                Else
                    Intervalo &= If(Intervalo = "", "", wOr) & $"{wCampo} {wBetween} {FSqlNumero(aIntervalo(0))} and {FSqlNumero(aIntervalo(1))}"
                End If
            Else
                Retorno &= $"{If(Retorno = "", $"{wCampo} {wIn} ({FSqlNumero(aWTextBox(i))}", $", {FSqlNumero(aWTextBox(i))}")}"
            End If
        Next
        Return Retorno & If(Retorno = "", "", ")" & If(Intervalo = "", "", wOr)) & Intervalo
    End Function
    ''' <summary>
    ''' Quotes each piece with FSqlStr, keeping its trailing comma, then swaps the last comma for
    ''' ")": "SP RJ" with campo uf gives "uf in ('SP','RJ')". An empty piece becomes NULL because
    ''' FSqlStr's default GerarNull is True.
    ''' </summary>
    Function FListaDeStringsSql(wStrings As String, wCampo As String) As String
        If wStrings = "" Then
            Return ""
        End If

        Dim aWTextBox() As String = wStrings.Trim().Replace(" ", ",").Replace(vbTab, ",").Replace(vbNewLine, ",").Replace(",,", ",").Replace(",,", ",").Split(",")
        FListaDeStringsSql = ""
        For i As Integer = 0 To aWTextBox.Count - 1
            FListaDeStringsSql += If(FListaDeStringsSql = "", $"{wCampo} in (", "") & FSqlStr(aWTextBox(i))
        Next
        FListaDeStringsSql = FListaDeStringsSql.Substring(0, FListaDeStringsSql.Length - 1) & ")"
        Return FListaDeStringsSql
    End Function

    ''' <summary>
    ''' Each name is looked up in the application's startup folder; the first missing file returns
    ''' False, and an empty array returns True.
    ''' </summary>
    Function FTemOsArquivosNecessarios(ByRef aArquivosNecessarios As String()) As Boolean
        For i As Integer = 0 To aArquivosNecessarios.Length - 1
            If Not File.Exists($"{Application.StartupPath}\{aArquivosNecessarios(i)}") Then
                Return False
            End If
        Next
        Return True
    End Function


#Region "mailto emitter"

    ''' <summary>
    ''' Splits addresses on ';' or ',' after lowercasing, keeps only entries containing '@', and
    ''' derives a display name from the local part by splitting on '.', '_' and '-' and capitalising
    ''' each piece: "vendas.norte" becomes "Vendas Norte". Each line is the name, the ║ separator
    ''' and the address in angle brackets. Two separators in a row in the local part leave an empty
    ''' piece, and Nome(0) then throws.
    ''' </summary>
    Function FDestinatariosLink(wEmails As String) As List(Of String)
        Dim wEmailsDestinatariosVetor As String() = wEmails.Trim().ToLower().Replace(";", ",").Split(",")
        FDestinatariosLink = New List(Of String)
        If wEmails.Trim() <> "" Then
            Dim wNome() As String
            Dim wNomeCompleto As String, wLinha As String
            For Each Email As String In wEmailsDestinatariosVetor
                If Email.Contains("@") Then
                    wNome = Email.Split("@")(0).Replace("_", ".").Replace("-", ".").Split(".")
                    wNomeCompleto = ""
                    For Each Nome As String In wNome
                        wNomeCompleto &= If(wNomeCompleto = "", "", " ") & Nome(0).ToString().ToUpper()
                        If Nome.Length > 1 Then
                            wNomeCompleto &= Nome.Substring(1)
                        End If
                    Next
                    wLinha = $"{wNomeCompleto}║<{Email}>"
                    FDestinatariosLink.Add(wLinha)
                End If
            Next
        End If
        Return FDestinatariosLink
    End Function
    ''' <summary>
    ''' Builds one mailto anchor from lines made by the other overload: the href joins
    ''' "Name"&lt;address&gt; pairs with ';', and the link text joins names with ", " and " e "
    ''' before the last, so A, B, C becomes "A, B e C". With Ordenar the caller's list is sorted in
    ''' place.
    ''' </summary>
    Function FDestinatariosLink(lDestinatarios As List(Of String), Optional Ordenar As Boolean = False, Optional UmEmCadaLinha As Boolean = False) As String
        Dim Email As String() = {}, Retorno As String = "", ListaDestinatarios As String = ""
        FDestinatariosLink = ""
        If Ordenar Then lDestinatarios.Sort()
        For i As Integer = 0 To lDestinatarios.Count - 1
            Email = lDestinatarios(i).Split("║")
            Retorno &= If(Retorno = "", "<a href='mailto:", ";") & $"""{Email(0)}""{Email(1)}"
            ListaDestinatarios &= If(ListaDestinatarios = "", "", If(i = lDestinatarios.Count - 1, " e ", ", ")) & $"{Email(0)}"
        Next
        Retorno &= $"'>{ListaDestinatarios}</a>"
        FDestinatariosLink = Retorno
    End Function
    ''' <summary>
    ''' Parses the address text and builds the anchor in one call.
    ''' </summary>
    Function FDestinatariosLink(wEmails As String, Ordenar As Boolean, UmEmCadaLinha As Boolean) As String
        Dim lDestinatarios As List(Of String) = FDestinatariosLink(wEmails)
        If Ordenar Then lDestinatarios.Sort()
        Return FDestinatariosLink(lDestinatarios, Ordenar, UmEmCadaLinha)
    End Function

#End Region

#Region "FTP Link / Get File List"

    Function FFtpGetFileList(ByRef cEmpresa As EPR, Optional wFtpPasta As String = "") As StringBuilder
        Return FFtpGetFileList(cEmpresa.FtpUrl, cEmpresa.FtpUsuario, cEmpresa.FtpSenha, wFtpPasta)
    End Function
    ''' <summary>
    ''' Asks the server for a detailed listing and returns its lines, each ending with vbNewLine.
    ''' Any error returns whatever was collected so far, possibly nothing, so an empty result does
    ''' not tell failure apart from an empty folder.
    ''' </summary>
    Function FFtpGetFileList(wFtpUrl As String, wFtpUsuario As String, wFtpSenha As String, Optional wFtpPasta As String = "") As StringBuilder
        Dim Retorno As New StringBuilder
        Dim WrLnExlcuir As String
        Try

            Dim RequestDir As FtpWebRequest = WebRequest.Create(New Uri(wFtpUrl & wFtpPasta))
            RequestDir.UseBinary = True
            RequestDir.Credentials = New NetworkCredential(wFtpUsuario, wFtpSenha)
            RequestDir.Method = WebRequestMethods.Ftp.ListDirectoryDetails

            Dim ResponseDir As WebResponse = RequestDir.GetResponse
            Dim ReaderDir As StreamReader = New StreamReader(ResponseDir.GetResponseStream())

            WrLnExlcuir = ReaderDir.ReadLine()
            ' ReadLine gives Nothing at the end, but an empty line also compares equal to Nothing
            ' in VB, so reading stops at the first blank line.
            Do Until WrLnExlcuir = Nothing

                Retorno.Append(WrLnExlcuir & vbNewLine)

                WrLnExlcuir = ReaderDir.ReadLine()

            Loop

            ReaderDir.Close()
            ResponseDir.Close()

            Return Retorno
        Catch ex As Exception
            Return Retorno
        End Try

    End Function
#End Region

#Region "Http Request - Get File"
    ''' <summary>
    ''' Reads the whole response decoded as UTF-8; any failure returns "", the same as an empty
    ''' body.
    ''' </summary>
    Function FHttp(wUrl As String) As String

        Try
            Dim Requestx As System.Net.WebRequest = System.Net.WebRequest.Create(wUrl)
            Using Responsex As System.Net.WebResponse = Requestx.GetResponse(), Readerx As New System.IO.StreamReader(Responsex.GetResponseStream, New System.Text.UTF8Encoding)
                Return Readerx.ReadToEnd()
            End Using
        Catch ex As Exception
            Return ""
        End Try


    End Function
    ''' <summary>
    ''' Sends a GET and returns the body; on any failure the builder is returned empty, or holding
    ''' whatever was appended before the error.
    ''' </summary>
    Function FHttpGet(wUrl As String) As Text.StringBuilder

        Dim retorno As New Text.StringBuilder
        Try
            Dim requestx As System.Net.WebRequest = System.Net.WebRequest.Create(wUrl)
            requestx.Method = "GET"
            Using Responsex As System.Net.WebResponse = requestx.GetResponse(), Readerx As New System.IO.StreamReader(Responsex.GetResponseStream)
                retorno.Append(Readerx.ReadToEnd())
            End Using

            Return retorno
        Catch ex As Exception

            Return retorno
        End Try

    End Function
    ''' <summary>
    ''' The file is written only when the body is non-empty, and the result reports exactly that, so
    ''' an empty reply and a failed request both give False.
    ''' </summary>
    Function FHttpGet(wUrl As String, wArquivo As String) As Boolean
        Dim Conteudo As Text.StringBuilder = FHttpGet(wUrl)
        If Conteudo.Length > 0 Then
            File.WriteAllText(wArquivo, Conteudo.ToString())
        End If
        Return Conteudo.Length > 0
    End Function

    ''' <summary>
    ''' Sends a POST with no body and returns the reply, under the same failure rules as FHttpGet.
    ''' </summary>
    Function FHttpPost(wUrl As String) As Text.StringBuilder

        Dim retorno As New Text.StringBuilder
        Try
            Dim requestx As System.Net.WebRequest = System.Net.WebRequest.Create(wUrl)
            requestx.Method = "POST"
            Using Responsex As System.Net.WebResponse = requestx.GetResponse(), Readerx As New System.IO.StreamReader(Responsex.GetResponseStream)
                retorno.Append(Readerx.ReadToEnd())
            End Using

            Return retorno
        Catch ex As Exception

            Return retorno
        End Try

    End Function
    ''' <summary>
    ''' Writes the POST reply to a file when it is non-empty; False covers both an empty reply and a
    ''' failure.
    ''' </summary>
    Function FHttpPost(wUrl As String, wArquivo As String) As Boolean
        Dim Conteudo As Text.StringBuilder = FHttpPost(wUrl)
        If Conteudo.Length > 0 Then
            File.WriteAllText(wArquivo, Conteudo.ToString())
        End If
        Return Conteudo.Length > 0
    End Function
#End Region

    ''' <summary>
    ''' Converts an HTML file to PDF with iText. Orientation "R" keeps width by height (630 by 891
    ''' points by default); any other value swaps them. An existing PDF is deleted before
    ''' conversion, so a failed conversion leaves no file, and the error is shown through FMsg with
    ''' a False result.
    ''' </summary>
    Function FGerarPdf(wArquivoHtml As String, wArquivoPdf As String, Optional wOrientacao As String = "R", Optional wWidth As Single = 630, Optional wHeight As Single = 891) As Boolean
        FGerarPdf = False

        Try
            Dim Size As iText.Kernel.Geom.PageSize = New iText.Kernel.Geom.PageSize(If(wOrientacao = "R", wWidth, wHeight), If(wOrientacao = "R", wHeight, wWidth))
            If File.Exists(wArquivoPdf) Then
                File.Delete(wArquivoPdf)
            End If
            Using stream As IO.Stream = File.Open(wArquivoHtml, FileMode.Open)
                Using destination = New PdfWriter(wArquivoPdf) ' destination
                    Using pdfDoc As PdfDocument = New PdfDocument(destination)
                        pdfDoc.SetDefaultPageSize(Size)

                        HtmlConverter.ConvertToPdf(stream, pdfDoc)
                        ' True is set only after ConvertToPdf returns without throwing.
                        FGerarPdf = True
                    End Using
                End Using
            End Using
        Catch ex As Exception
            FMsg($"Não foi possível gerar o PDF:{L}{L}ERRO: {Err.Description}")
        End Try
    End Function
    ''' <summary>
    ''' Same conversion from HTML text in memory, with default converter properties; on failure only
    ''' the error description is shown.
    ''' </summary>
    Function FGerarPdf(wStringHtml As Text.StringBuilder, wArquivoPdf As String, Optional wOrientacao As String = "R", Optional wWidth As Single = 630, Optional wHeight As Single = 891) As Boolean
        FGerarPdf = False

        Try
            Dim Size As iText.Kernel.Geom.PageSize = New iText.Kernel.Geom.PageSize(If(wOrientacao = "R", wWidth, wHeight), If(wOrientacao = "R", wHeight, wWidth))
            If File.Exists(wArquivoPdf) Then
                File.Delete(wArquivoPdf)
            End If
            Using destination = New PdfWriter(wArquivoPdf) ' destination
                Using pdfDoc As PdfDocument = New PdfDocument(destination)
                    pdfDoc.SetDefaultPageSize(Size)
                    HtmlConverter.ConvertToPdf(wStringHtml.ToString(), pdfDoc, New ConverterProperties())
                    FGerarPdf = True
                End Using
            End Using
        Catch ex As Exception
            FMsg($"ERRO: {Err.Description}")
        End Try
    End Function

End Module
