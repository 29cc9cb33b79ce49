' Helpers for WinForms DataGridView grids: filling a grid from an ODBC query, reading the selected
' or checked rows as code lists and totals, summing columns, sorting, hiding rows, fitting column
' widths, plus one routine that turns text into a file-name-safe string. Several routines share
' one convention: a check box column named "_CheckBox", which FDvwFillOdbc adds as column 0 and
' which FDvwCheckBoxSet, FDvwSum and FDvwSelection read. The comma-separated row index string that
' FDvwSelection returns in Linhas is the format FDvwHideRows takes, so a caller can show only the
' chosen rows. Most helpers assume the grid has already been filled.
Imports System.ServiceModel.Description
Imports itext.kernel
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Data.Odbc
Partial Module Funções
    Function FDvwListaDeInteiros(ByRef Dvw As DataGridView, Campo As String, Optional SomenteSelecionados As Boolean = True, Optional CampoComparar As String = "", Optional Conteudo As String = "") As String
        Dim Lista As String = ""
        ' When SomenteSelecionados is False, FDvwSelectAll is called before SelectedRows is read,
        ' and the selection is cleared again at the end.
        If SomenteSelecionados = False Then FDvwSelectAll(Dvw)
        If Dvw.SelectedRows.Count > 0 Then
            For Each LinhaSel As DataGridViewRow In Dvw.SelectedRows
                If CampoComparar = "" Then
                    ' The values build up as a comma list before FListaDeInteiros is applied; for
                    ' example, rows holding 5 and 7 give "5,7".
                    Lista = Lista & If(Lista = "", "", ",") & FInteiro(Dvw(Campo, LinhaSel.Index).Value)
                Else
                    ' A row counts only when the text of CampoComparar equals Conteudo exactly; an
                    ' empty (Nothing) cell never matches.
                    If Dvw(CampoComparar, LinhaSel.Index).Value IsNot Nothing AndAlso Dvw(CampoComparar, LinhaSel.Index).Value.ToString = Conteudo Then
                        Lista = Lista & If(Lista = "", "", ",") & FInteiro(Dvw(Campo, LinhaSel.Index).Value)
                    End If
                End If
            Next
            Lista = FListaDeInteiros(Lista, True, 6)
            If SomenteSelecionados = False Then Dvw.ClearSelection()
        End If
        Return Lista
    End Function
    Function FDvwListaDeInteiros(ByRef Dvw As DataGridView, Campo As String, ByRef List As List(Of Long), Optional SomenteSelecionados As Boolean = True) As Boolean
        ' The list is replaced even when nothing is selected, so the caller gets an empty list
        ' rather than the old one.
        List = New List(Of Long)
        If SomenteSelecionados = False Then FDvwSelectAll(Dvw)
        If Dvw.SelectedRows.Count > 0 Then
            For Each LinhaSel As DataGridViewRow In Dvw.SelectedRows
                ' A Campo of "#" stores the row index instead of a cell value.
                List.Add(If(Campo = "#", LinhaSel.Index, FInteiro(Dvw(Campo, LinhaSel.Index).Value)))
            Next
            List.Sort()
            If SomenteSelecionados = False Then Dvw.ClearSelection()
        End If
        Return True
    End Function
    ''' <summary>
    ''' The first item is the Selecione placeholder, followed by one "code-name" text per row. For
    ''' example, a row (3, "Caixa") gives "3-Caixa".
    ''' </summary>
    Function FDvwListaCbx(ByRef dvw As DataGridView, Optional Codigo As String = "", Optional Nome As String = "", Optional Selecione As String = "Selecione") As List(Of String)
        Dim List As New List(Of String)
        List.Add(Selecione)
        For nPos = 0 To dvw.RowCount - 1
            ' With no Codigo, columns 0 and 1 are used by position; when Codigo is given, Nome
            ' must also name an existing column.
            If Codigo = "" Then
                List.Add(FTexto(dvw(0, nPos).Value, 0) + "-" + FTexto(dvw(1, nPos).Value, 0))
            Else
                List.Add(FTexto(dvw(Codigo, nPos).Value, 0) + "-" + FTexto(dvw(Nome, nPos).Value, 0))
            End If
        Next
        FDvwListaCbx = List
    End Function
    Function FDvwCheckBoxSet(ByRef Dvw As DataGridView, wState As String) As Boolean
        FDvwCheckBoxSet = False
        If Dvw.Columns.Contains("_CheckBox") = True And Dvw.RowCount > 0 Then
            Dvw.Parent.Cursor = Cursors.WaitCursor
            For CONTR = 0 To Dvw.Rows.Count - 1
                ' An empty wState toggles each box; otherwise wState is converted to Boolean, so
                ' it must be text such as "True" or "False". Dvw.Parent must be non-null for the
                ' cursor change.
                Dvw.Item("_CheckBox", CONTR).Value = If(wState = "", Not Dvw.Item("_CheckBox", CONTR).Value, CType(wState, Boolean))
            Next
            Dvw.Parent.Cursor = Cursors.Default
            Dvw.Refresh()
        End If
    End Function
    Sub FDvwSum(ByRef Dvw As DataGridView, wColuna As String, ByRef wValorAll As Decimal, ByRef wValorChecked As Decimal, ByRef wValorSelected As Decimal)
        wValorAll = 0
        wValorChecked = 0
        wValorSelected = 0
        Dim Valor As Decimal
        ' When the column is the check box column or does not exist, each row counts as 1. For
        ' example, 3 rows with 2 checked and 1 selected give 3, 2 and 1.
        Dim SomaQuantidade As Boolean = (wColuna.ToLower = "_CheckBox".ToLower Or Not Dvw.Columns.Contains(wColuna))
        For x As Integer = 0 To Dvw.RowCount - 1
            Valor = If(SomaQuantidade, 1, Dvw.Item(wColuna, x).Value)
            wValorAll += Valor
            ' The checked total stays 0 when the grid has no "_CheckBox" column.
            wValorChecked += If(Dvw.Columns.Contains("_CheckBox"), If(Dvw("_CheckBox", x).Value = True, Valor, 0), 0)
        Next
        For Each Linha As DataGridViewRow In Dvw.SelectedRows
            wValorSelected += If(SomaQuantidade, 1, Dvw.Item(wColuna, Linha.Index).Value)
        Next
    End Sub
    ''' <summary>
    ''' Checked rows are gathered first, then selected rows. Value and quantity are summed only for
    ''' the first row of each distinct code. For example, rows 0 and 2 checked with code 10 and row
    ''' 3 selected with code 11 give Codigos "10,11", Linhas "0,2,3" and a return of 2.
    ''' </summary>
    Function FDvwSelection(ByRef Dvw As DataGridView, ColunaCodigo As String, ByRef Codigos As String, Optional ByRef Linhas As String = "", Optional ColunaValor As String = "", Optional ByRef ValorTotal As Decimal = 0, Optional ColunaQuant As String = "", Optional ByRef QuantTotal As Integer = 0) As Integer
        Dim Codigo As Object
        Codigos = ""
        Linhas = ""
        ValorTotal = 0
        QuantTotal = 0
        If Dvw.Columns.Contains("_CheckBox") Then
            For x As Integer = 0 To Dvw.RowCount - 1
                If Dvw("_CheckBox", x).Value = True Then
                    Linhas &= x & ","
                    Codigo = Dvw(ColunaCodigo, x).Value
                    ' Duplicates are detected by splitting the string built so far; its trailing
                    ' comma is removed only after both loops.
                    If Array.IndexOf(Codigos.Split(","), Convert.ToString(Codigo)) < 0 Then
                        Codigos &= Codigo & ","
                        ValorTotal += If(Dvw.Columns.Contains(ColunaValor), Dvw(ColunaValor, x).Value, 0)
                        QuantTotal += If(Dvw.Columns.Contains(ColunaQuant), Dvw(ColunaQuant, x).Value, 0)
                    End If
                End If
            Next
        End If
        For Each Linha As DataGridViewRow In Dvw.SelectedRows
            ' A row that is both checked and selected is listed once in Linhas.
            If Array.IndexOf(Linhas.Split(","), Linha.Index.ToString) < 0 Then
                Linhas &= Linha.Index & ","
            End If
            Codigo = Dvw(ColunaCodigo, Linha.Index).Value
            If Array.IndexOf(Codigos.Split(","), Convert.ToString(Codigo)) < 0 Then
                Codigos &= Codigo & ","
                ValorTotal += If(Dvw.Columns.Contains(ColunaValor), Dvw(ColunaValor, Linha.Index).Value, 0)
                QuantTotal += If(Dvw.Columns.Contains(ColunaQuant), Dvw(ColunaQuant, Linha.Index).Value, 0)
            End If
        Next
        Codigos = If(Codigos = "", Codigos, Codigos.Remove(Codigos.Length - 1, 1))
        Linhas = If(Linhas = "", Linhas, Linhas.Remove(Linhas.Length - 1, 1))
        ' Returns the number of distinct codes, or 0 when none was collected.
        Return If(Codigos = "", 0, Codigos.Split(",").Length)
    End Function
    Function FDvwSoma(ByRef Dvw As DataGridView, Coluna As String) As Decimal
        Dim total As Decimal = 0
        For x As Integer = 0 To Dvw.RowCount - 1
            total += Fdecimal(Dvw.Item(Coluna, x).Value)
        Next
        Return total
    End Function
    ''' <summary>
    ''' Totals run parallel to Coluna, and a "#" entry counts rows. For example, Coluna
    ''' {"#","Valor"} over two matching rows holding 2 and 3 returns {2, 5}.
    ''' </summary>
    Function FDvwSoma(ByRef Dvw As DataGridView, Coluna As String(), Optional CampoComparar As String = "", Optional Conteudo As String = "") As Decimal()
        Dim Total(Coluna.Count - 1) As Decimal
        Dim Soma As Boolean
        For Linha As Integer = 0 To Dvw.RowCount - 1
            If CampoComparar = "" Then
                Soma = True
            Else
                Soma = (Dvw(CampoComparar, Linha).Value IsNot Nothing AndAlso Dvw(CampoComparar, Linha).Value.ToString = Conteudo)
            End If
            If Soma Then
                For col As Integer = 0 To Coluna.Count - 1
                    If Coluna(col) = "#" Then
                        Total(col) += 1
                    Else
                        Total(col) += Fdecimal(Dvw(Coluna(col), Linha).Value)
                    End If
                Next
            End If
        Next
        Return Total
    End Function
    Sub FDvwSort(ByRef Dvw As DataGridView, wColuna As String, Optional wOrdem As String = "A")
        ' "A" in any letter case sorts ascending; any other value sorts descending.
        Dvw.Sort(Dvw.Columns(wColuna), If(wOrdem.ToUpper = "A", System.ComponentModel.ListSortDirection.Ascending, System.ComponentModel.ListSortDirection.Descending))
        Dvw.Refresh()
    End Sub
    Function FDvwSortedBy(ByRef Dvw As DataGridView, wColuna As String) As Boolean
        If Dvw Is Nothing Then Return False
        If Dvw.SortedColumn Is Nothing Then Return False
        Return Dvw.SortedColumn.Name = wColuna
    End Function
    ''' <summary>
    ''' Returns True when the sorted column's name matches any of the given names; an unsorted or
    ''' Nothing grid gives False.
    ''' </summary>
    Function FDvwSortedBy(ByRef Dvw As DataGridView, ParamArray aColuna As String()) As Boolean
        If Dvw Is Nothing Then Return False
        If Dvw.SortedColumn Is Nothing Then Return False
        Return aColuna.Contains(Dvw.SortedColumn.Name)
    End Function
    Sub FDvwHideRows(ByRef Dvw As DataGridView, Optional Linhas As String = "")
        For x As Integer = 0 To Dvw.RowCount - 1
            ' Only rows whose index appears in Linhas stay visible, so an empty Linhas hides every
            ' row.
            Dvw.Rows(x).Visible = Array.IndexOf(Linhas.Split(","), x.ToString) >= 0 And Linhas <> ""
        Next
    End Sub
    Sub FDvwAutoSize(ByRef Dvw As DataGridView, Optional wRows As Integer = 1000)
        ' AllCells sizing measures every cell, so it is switched on only when the row count is at
        ' most wRows.
        If Dvw.Rows.Count <= wRows Then Dvw.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
    End Sub
    Function FDvwAutoWidth(ByRef Dvw As DataGridView, Optional Coluna As String = "", Optional QuantLinhas As Integer = 0) As Boolean
        Dim Proporcao As Double
        Dim TotalWidth As Integer
        Dim WidthColuna As Integer
        FDvwAutoWidth = False
        ' 18 extra pixels are reserved whenever RowCount exceeds QuantLinhas.
        TotalWidth = Dvw.RowHeadersWidth + If(Dvw.RowCount <= QuantLinhas, 0, 18)
        For nCol = 0 To Dvw.ColumnCount - 1
            TotalWidth += Dvw.Columns(nCol).Width
        Next
        If Dvw.Width <> TotalWidth Then
            If Coluna = "" Then 'AJUSTAR TODAS COLUNAS
                Dim V1 As Integer = Dvw.RowHeadersWidth + If(Dvw.RowCount <= QuantLinhas, 0, 18)
                ' Columns are scaled by the ratio of free width to current column width. For
                ' example, Width 500, V1 40 and columns 100 and 200 give TotalWidth 340 and ratio
                ' 460/300.
                Proporcao = ((Dvw.Width - V1) / (TotalWidth - V1))
                Dim v2 As Integer = V1
                For nCol = 0 To Dvw.ColumnCount - 1
                    ' Int truncates, so the last column takes the remainder minus 1. In the
                    ' example, column 0 becomes 153, v2 becomes 193 and the last column becomes
                    ' 500-193-1=306.
                    Dvw.Columns(nCol).Width = If(nCol < Dvw.ColumnCount - 1, Int(Dvw.Columns(nCol).Width * Proporcao), Dvw.Width - v2 - 1)
                    v2 += Dvw.Columns(nCol).Width
                Next
            Else
                WidthColuna = Dvw.Width - 1 - TotalWidth
                'Reduzir coluna
                If Dvw.Columns.Contains(Coluna) Then
                    ' The named column absorbs the difference only if its width stays positive.
                    ' For example, with Width 500 and TotalWidth 520, a 100-wide column shrinks to
                    ' 79.
                    If -WidthColuna < Dvw.Columns(Coluna).Width Then Dvw.Columns(Coluna).Width += WidthColuna
                End If
            End If
        End If
    End Function
    Function FDvwFillOdbc(ByRef Dvw As DataGridView, OdbcConnection As OdbcConnection, ByRef OdbcSelect As String, Optional WithCheckBox As Boolean = False, Optional CheckBoxTitle As String = "", Optional Checked As Boolean = True, Optional DvwVisible As Boolean = True, Optional wMensagem As String = "") As Boolean
        FDvwFillOdbc = False
        ' The grid stays hidden while it is cleared and loaded; it becomes visible again only when
        ' rows come back, and then only if DvwVisible is True.
        Dvw.Visible = False
        Dvw.Parent.Cursor = Cursors.WaitCursor
        Dvw.AllowUserToAddRows = False
        Dvw.AllowUserToDeleteRows = False
        Dvw.AllowUserToResizeRows = False
        Dvw.DataSource = Nothing
        Dvw.Rows.Clear()
        Dvw.Columns.Clear()
        Using dt As New DataTable
            Using da As New OdbcDataAdapter(OdbcSelect, OdbcConnection)
                ' OdbcDataAdapter.Fill opens and closes the connection itself if it is closed.
                da.Fill(dt)
            End Using
            If dt.Rows.Count > 0 Then
                If WithCheckBox Then
                    Dim cbxc As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn With {.Name = "_CheckBox", .HeaderText = CheckBoxTitle}
                    ' The check box column is added before DataSource is bound, so it becomes
                    ' column 0. That is why the grid is checked through index 0 below and why the
                    ' read-only loop starts at 1, leaving the boxes editable.
                    Dvw.Columns.Add(cbxc)
                End If
                Dvw.DataSource = dt
                If WithCheckBox Then
                    If Checked Then
                        For CONTR = 0 To Dvw.RowCount - 1
                            Dvw.Item(0, CONTR).Value = True
                        Next
                    End If
                End If
                Dvw.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                Dvw.Visible = DvwVisible
                Dvw.Parent.Cursor = Cursors.Default
                If Dvw.ColumnCount = 1 Then
                    ' A lone column, or the single data column next to the check box, is stretched
                    ' to the grid width minus 3.
                    Dvw.Columns(0).Width = Dvw.Width - 3
                End If
                If Dvw.ColumnCount = 2 And WithCheckBox Then
                    Dvw.Columns(1).Width = Dvw.Width - 3 - Dvw.Columns(0).Width
                End If
                For nCol = If(WithCheckBox, 1, 0) To Dvw.Columns.Count - 1
                    Dvw.Columns(nCol).ReadOnly = True
                Next
            Else
                Dvw.Parent.Cursor = Cursors.Default
            End If
        End Using
        If Dvw.RowCount = 0 And wMensagem <> "" Then
            MessageBox.Show(wMensagem, Publico.wpProjeto, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' Returns True only when at least one row was loaded; an empty result also shows wMensagem
        ' if one was given.
        FDvwFillOdbc = Dvw.RowCount > 0
    End Function
    Sub FDvwWidth(ByRef Dvw As DataGridView, aColunas As String())
        Dim aCampos As String()
        For nCampo = 0 To aColunas.Count - 1
            ' Each entry is pipe-separated, and its fifth field sets the width of the column at
            ' the same position. For example, "a|b|c|d|120" gives 120; entries with fewer fields
            ' leave the width unchanged.
            aCampos = aColunas(nCampo).Split("|")
            If aCampos.Length >= 5 Then
                Dvw.Columns(nCampo).Width = FInteiro(aCampos(4))
            End If
        Next
    End Sub
    Function FStringNomeArquivo(wString As String) As String
        ' Spaces, dots, slashes and colons become "_" before FSemAcentos; "[L]" and parentheses
        ' are replaced afterwards. The two "__" passes collapse runs of up to four underscores
        ' into one, so "Rel. 01/02" becomes "Rel__01_02" and then "Rel_01_02".
        Return FSemAcentos(wString.Replace(" ", "_").Replace(".", "_").Replace("/", "_").Replace(":", "_"), 0, False).Replace("[L]", "_").Replace("(", "_").Replace(")", "_").Replace("__", "_").Replace("__", "_")
    End Function
End Module
