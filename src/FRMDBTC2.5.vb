' Handles the buttons, grid events and closing of a partial form that shows billing summaries in
' several DataGridViews. The annual summary builds one SQL query over the last twelve full months
' and fills DvwTitulos with one column per month. It then computes, in place, each row's count of
' billed months, total, average and trailing idle months. SaldoMotoristasBtn turns the template in
' aQRT(0) into aQRT(1) and fills DvwQRT, and a double-click on DvwQRT's top-left header cell
' prints it. SairBtn works as a back button: it hides the result grids and shows DvwQRT again, and
' it closes the form only when none of the checked grids is visible.
Partial Public Class FRMDBTC2
    Inherits System.Windows.Forms.Form

    Private Sub ResumoAnualBtn_Click(sender As Object, e As EventArgs) Handles ResumoAnualBtn.Click
        Try
            DvwQRT.Visible = False
            ' Each of the twelve union branches puts FtrVrLiquido into one month column and 0.00
            ' into the others, so the outer sum per contract spreads billing across months.
            ' {1}-{12} are the MM/yy column names, {13}-{24} the first days and {25}-{36} the last
            ' days of each month, and {0} is the line break. The meses, total, média and parou
            ' columns are placeholders filled by the loop below, and the 99999999.99 literal gives
            ' total and média a decimal type with two places.
            Dim wModelo As String = "select CldEmpresa[empresa], [ct], CldNome[nome],{0}" & _
                "       sum([{1}])[{1}],sum([{2}])[{2}],sum([{3}])[{3}],sum([{4}])[{4}],sum([{5}])[{5}],sum([{6}])[{6}],{0}" & _
                "       sum([{7}])[{7}],sum([{8}])[{8}],sum([{9}])[{9}],sum([{10}])[{10}],sum([{11}])[{11}],sum([{12}])[{12}],{0}" & _
                "       0[meses], 99999999.99[total], 99999999.99[média], 0[parou] from ({0}select FtrContrato[ct], FtrVrLiquido[{1}], 0.00[{2}], 0.00[{3}], 0.00[{4}], 0.00[{5}], 0.00[{6}], 0.00[{7}], 0.00[{8}], 0.00[{9}], 0.00[{10}], 0.00[{11}],{0}" & _
                "       0.00[{12}] from TB_FTR where FtrFaturamento between {13} and {25} union all{0}select FtrContrato[ct], 0.00[{1}], FtrVrLiquido[{2}], 0.00[{3}], 0.00[{4}], 0.00[{5}], 0.00[{6}], 0.00[{7}], 0.00[{8}], 0.00[{9}], 0.00[{10}], 0.00[{11}],{0}" & _
                "       0.00[{12}] from TB_FTR where FtrFaturamento between {14} and {26} union all{0}select FtrContrato[ct], 0.00[{1}], 0.00[{2}], FtrVrLiquido[{3}], 0.00[{4}], 0.00[{5}], 0.00[{6}], 0.00[{7}], 0.00[{8}], 0.00[{9}], 0.00[{10}], 0.00[{11}],{0}" & _
                "       0.00[{12}] from TB_FTR where FtrFaturamento between {15} and {27} union all{0}select FtrContrato[ct], 0.00[{1}], 0.00[{2}], 0.00[{3}], FtrVrLiquido[{4}], 0.00[{5}], 0.00[{6}], 0.00[{7}], 0.00[{8}], 0.00[{9}], 0.00[{10}], 0.00[{11}],{0}" & _
                "       0.00[{12}] from TB_FTR where FtrFaturamento between {16} and {28} union all{0}select FtrContrato[ct], 0.00[{1}], 0.00[{2}], 0.00[{3}], 0.00[{4}], FtrVrLiquido[{5}], 0.00[{6}], 0.00[{7}], 0.00[{8}], 0.00[{9}], 0.00[{10}], 0.00[{11}],{0}" & _
                "       0.00[{12}] from TB_FTR where FtrFaturamento between {17} and {29} union all{0}select FtrContrato[ct], 0.00[{1}], 0.00[{2}], 0.00[{3}], 0.00[{4}], 0.00[{5}], FtrVrLiquido[{6}], 0.00[{7}], 0.00[{8}], 0.00[{9}], 0.00[{10}], 0.00[{11}],{0}" & _
                "       0.00[{12}] from TB_FTR where FtrFaturamento between {18} and {30} union all{0}select FtrContrato[ct], 0.00[{1}], 0.00[{2}], 0.00[{3}], 0.00[{4}], 0.00[{5}], 0.00[{6}], FtrVrLiquido[{7}], 0.00[{8}], 0.00[{9}], 0.00[{10}], 0.00[{11}],{0}" & _
                "       0.00[{12}] from TB_FTR where FtrFaturamento between {19} and {31} union all{0}select FtrContrato[ct], 0.00[{1}], 0.00[{2}], 0.00[{3}], 0.00[{4}], 0.00[{5}], 0.00[{6}], 0.00[{7}], FtrVrLiquido[{8}], 0.00[{9}], 0.00[{10}], 0.00[{11}],{0}" & _
                "       0.00[{12}] from TB_FTR where FtrFaturamento between {20} and {32} union all{0}select FtrContrato[ct], 0.00[{1}], 0.00[{2}], 0.00[{3}], 0.00[{4}], 0.00[{5}], 0.00[{6}], 0.00[{7}], 0.00[{8}], FtrVrLiquido[{9}], 0.00[{10}], 0.00[{11}],{0}" & _
                "       0.00[{12}] from TB_FTR where FtrFaturamento between {21} and {33} union all{0}select FtrContrato[ct], 0.00[{1}], 0.00[{2}], 0.00[{3}], 0.00[{4}], 0.00[{5}], 0.00[{6}], 0.00[{7}], 0.00[{8}], 0.00[{9}], FtrVrLiquido[{10}], 0.00[{11}],{0}" & _
                "       0.00[{12}] from TB_FTR where FtrFaturamento between {22} and {34} union all{0}select FtrContrato[ct], 0.00[{1}], 0.00[{2}], 0.00[{3}], 0.00[{4}], 0.00[{5}], 0.00[{6}], 0.00[{7}], 0.00[{8}], 0.00[{9}], 0.00[{10}], FtrVrLiquido[{11}],{0}" & _
                "       0.00[{12}] from TB_FTR where FtrFaturamento between {23} and {35} union all{0}select FtrContrato[ct], 0.00[{1}], 0.00[{2}], 0.00[{3}], 0.00[{4}], 0.00[{5}], 0.00[{6}], 0.00[{7}], 0.00[{8}], 0.00[{9}], 0.00[{10}], 0.00[{11}],{0}" & _
                "       FtrVrLiquido[{12}] from TB_FTR where FtrFaturamento between {24} and {36}) as tmp{0}" & _
                "left join TB_CLD on CldContrato=CT{0}" & _
                "group by CldEmpresa, [ct], CldNOme order by CldEmpresa, [ct]{0}"

            Dim dtInicio As Date
            ' Subtracting Day-1 days gives the first of the current month, and the result then
            ' goes 12 months back: on day 17 of month M, 1 - 17 = -16 gives day 1 of M, so the
            ' loop covers M-12 to M-1 and leaves the running month out.
            dtInicio = DateAdd(DateInterval.Day, 1 - Now.Date.Day, Now.Date).AddMonths(-12)

            Dim vPeriodo As String = ""
            Dim vDatas As String = ""
            Dim vDatas2 As String = ""
            ' Each pass records one month label, its first day and its last day (next month's
            ' first minus one day), so the between filters cover whole months inclusively. The
            ' three strings are joined with commas and split afterwards, which needs every piece
            ' to be free of commas.
            For n As Integer = 1 To 12
                vPeriodo += Format(dtInicio, "MM/yy") & If(n < 12, ",", "")
                vDatas += FSqlData(dtInicio, "") & If(n < 12, ",", "")
                vDatas2 += FSqlData(dtInicio.AddMonths(1).AddDays(-1), "") & If(n < 12, ",", "")
                dtInicio = dtInicio.AddMonths(+1)
            Next
            Dim aPeriodo2() As String = vPeriodo.Split(CChar(","))
            Dim aDatas() As String = vDatas.Split(CChar(","))
            Dim aDatas2() As String = vDatas2.Split(CChar(","))
            ' Argument order must match the placeholder numbers in wModelo: the line break, then
            ' 12 labels, 12 start dates and 12 end dates, oldest month first.
            wSelect = String.Format(wModelo, vbCrLf,
                                    aPeriodo2(0), aPeriodo2(1), aPeriodo2(2), aPeriodo2(3), aPeriodo2(4), aPeriodo2(5),
                                    aPeriodo2(6), aPeriodo2(7), aPeriodo2(8), aPeriodo2(9), aPeriodo2(10), aPeriodo2(11),
                                    aDatas(0), aDatas(1), aDatas(2), aDatas(3), aDatas(4), aDatas(5),
                                    aDatas(6), aDatas(7), aDatas(8), aDatas(9), aDatas(10), aDatas(11),
                                    aDatas2(0), aDatas2(1), aDatas2(2), aDatas2(3), aDatas2(4), aDatas2(5),
                                    aDatas2(6), aDatas2(7), aDatas2(8), aDatas2(9), aDatas2(10), aDatas2(11)
                                    )
            With JalviRenSql
                ' The left join on TB_CLD keeps contracts that have no TB_CLD row, leaving empresa
                ' and nome empty for them.
                FDvwFill(DvwTitulos, .Connection, String.Format(wSelect, vbCrLf))
            End With
            ' One style code per result column in query order: empresa, ct, nome, the twelve
            ' months, then meses, total, média and parou. Adding or removing a query column needs
            ' a matching change here.
            FDvwStyle(DvwTitulos, _
                 "I" & _
            "|I" & _
            "|T║200" & _
            "|V|V|V|V|V|V|V|V|V|V|V|V" & _
            "|I|V|V|I")

            DvwTitulos.Tag = "Resumo Anual"
            Dim wVlrM As Decimal
            Dim wMM As Integer
            Dim wTot As Decimal
            Dim wMed As Decimal
            Dim wQtdeParouZero As Integer
            ' Columns 3 to 14 are the twelve month columns, oldest first, because empresa, ct and
            ' nome take columns 0 to 2.
            For r As Integer = 0 To DvwTitulos.RowCount - 1
                wTot = 0
                wMM = 0
                wMed = 0
                ' The total sums every month, negatives included, while meses counts only months
                ' above zero.
                For c As Integer = 3 To 14
                    wVlrM = Fdecimal(DvwTitulos.Item(c, r).Value)
                    wTot += wVlrM
                    If wVlrM > 0 Then
                        wMM += 1
                    End If
                Next
                wQtdeParouZero = 0
                ' Walks back from the newest month, counting consecutive zero months until the
                ' first non-zero one: values 100, 0, 0 in the last three columns give parou 2, and
                ' a row of all zeros gives 12.
                For c As Integer = 14 To 3 Step -1
                    If Fdecimal(DvwTitulos.Item(c, r).Value) = 0 Then
                        wQtdeParouZero += 1
                    Else
                        Exit For
                    End If
                Next
                ' média divides by the billed months rather than by 12: a total of 300 over 3
                ' positive months gives 100. With no positive month it is 0, which avoids division
                ' by zero.
                wMed = If(wMM > 0, Math.Round(wTot / wMM, 2), 0)
                DvwTitulos.Item("meses", r).Value = wMM
                DvwTitulos.Item("total", r).Value = wTot
                DvwTitulos.Item("média", r).Value = wMed
                DvwTitulos.Item("parou", r).Value = wQtdeParouZero
            Next

        Catch ex As Exception

            FErro(ex, Me)

        End Try
    End Sub
    Private Sub SaldoMotoristasBtn_Click(sender As Object, e As EventArgs) Handles SaldoMotoristasBtn.Click
        Try

            ' aQRT(0) holds the query template with {0} marking line breaks, and the filled text
            ' goes to aQRT(1). The whole array is then passed to FDvwFill, and later to
            ' FDvwImpressao on double-click.
            aQRT(1) = String.Format(aQRT(0), vbCrLf)

            FDvwFill(Me, DvwQRT, aQRT)

        Catch ex As Exception

            FErro(ex, Me)

        End Try
    End Sub
    Private Sub DvwQRT_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DvwQRT.CellDoubleClick
        Try
            ' Both indexes are negative only for the top-left header cell, so printing starts only
            ' from that corner and not from data cells or other header cells.
            If e.ColumnIndex < 0 And e.RowIndex < 0 Then

                FDvwImpressao(Me, DvwQRT, aQRT, {}, 1024)

            End If
        Catch ex As Exception

            FErro(ex, Me)

        End Try
    End Sub

    Private Sub FRMDBTC2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Runs on every close, including the Me.Close call in SairBtn.
        FFrmSaveWLS(Me)


    End Sub
    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        ' Only these five grids decide whether the button goes back or closes the form.
        ' DvwBoletos, DvwOcorrencias and FechamentoPnl are hidden too, but any of them being
        ' visible on its own does not stop the form closing.
        If DvwResumo.Visible Or DvwResumoFaturas.Visible Or DvwLancamentos.Visible Or DvwRecebimentos.Visible Or DvwTitulos.Visible Then
            DvwResumo.Visible = False
            DvwResumoFaturas.Visible = False
            DvwLancamentos.Visible = False
            DvwRecebimentos.Visible = False
            DvwBoletos.Visible = False
            DvwTitulos.Visible = False
            DvwOcorrencias.Visible = False
            FechamentoPnl.Visible = False
            FTxtReadOnly(TotaisTxt, Not Master)
            ' DvwQRT is shown again only when it has rows, since ResumoAnualBtn hides it before
            ' filling DvwTitulos.
            If DvwQRT.Rows.Count > 0 Then
                DvwQRT.Visible = True
            End If
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Members take the default values 0 to 4 in declaration order, so reordering them changes
    ''' their numeric values.
    ''' </summary>
    Public Enum EResumirPor
        Vencimento
        Pagamento
        Credito
        Contrato
        Prefixo
    End Enum
    Public Enum ETipo
        Todos
        Contratos
        Prefixos
        Ocorrencias
    End Enum
    ''' <summary>DbtFormaPagamento of a settled title (3: settled by hand, credit in account, as FRMDBTB2 writes it).</summary>
    Public Enum EFtrFormaPagamento
        CadastroManual = 3
    End Enum
    Public Enum ECobrar
        Todos
        Cobrar
        NaoCobrar
    End Enum
    Public Enum EPrevias
        Desconsiderar
        Considerar
        SomentePrevias
    End Enum

End Class

''' <summary>
''' Holds the first and last date found in TB_DBT for one company index, debit type and situation,
''' and builds the full list of these entries from the database.
''' </summary>
Public Class ListaDeDatas
    Public Sub New()

    End Sub
    Public Shared Function FListaDeDatas() As List(Of ListaDeDatas)
        Dim mListaDeFaturas As New List(Of ListaDeDatas)
        ' Template for one top-1 lookup: {1} is the situação number, {2} the date column, {3} and
        ' {4} the company and type, and {5} the ordering. Ascending order yields the earliest date
        ' and desc the latest, and rows whose date is null are left out.
        Dim wSelect As String = "select * from (select top 1 FtrEmpresa[empresa], DbtTipo[tipo], {1}[situação], {2}[data] from TB_DBT{0}" & _
            "left join TB_FTR on DbtTipo=1 and FtrEmpresa=DbtEmpresa and FtrFatura=DbtDocumento{0}" & _
            "left join TB_CLD on CldContrato=FtrContrato{0}" & _
            "left join TB_FTM on DbtTipo=2 and FtmNumero=DbtDocumento{0}" & _
            "left join TB_MTR on MtrMatricula=FtmMatricula{0}" & _
            "where FtrEmpresa={3} and DbtTipo={4} and {2} is not null order by {5}) as tmp{0}"
        ' These arrays are indexed by r from 1 to 4, so element 0 is never used: r=1 gives the
        ' earliest DbtVencimento, r=2 the latest DbtVencimento, r=3 the earliest DbtPagamento and
        ' r=4 the latest DbtPagamento.
        Dim aRes1() As String = "0,1,1,2,2".Split(CChar(","))
        Dim aRes2() As String = ",DbtVencimento,DbtVencimento,DbtPagamento,DbtPagamento".Split(CChar(","))
        Dim aRes3() As String = ",DbtVencimento,DbtVencimento desc,DbtPagamento,DbtPagamento desc".Split(CChar(","))
        Dim wT As String
        Dim nFaturas As ListaDeDatas
        nFaturas = New ListaDeDatas
        ' Index 0 of aEmpresa and aDbtTipo is skipped. Each company and type pair costs four
        ' queries and adds two entries.
        For e As Integer = 1 To Publico.aEmpresa.Count - 1
            For t As Integer = 1 To Publico.aDbtTipo.Count - 1
                For r As Integer = 1 To 4
                    ' A new entry starts at r=1 and r=3 and is added at r=2 and r=4, so one object
                    ' carries the first and last date of the same column. Situacao is set to r,
                    ' which means 1 for due dates and 3 for payment dates; this differs from the 1
                    ' or 2 written into the query's situação column.
                    If {1, 3}.Contains(r) Then
                        nFaturas = New ListaDeDatas With {
                            .Empresa = e,
                            .Tipo = t,
                            .Situacao = r
                        }
                    End If
                    wT = String.Format(wSelect, vbCrLf, aRes1(r), aRes2(r), e, t, aRes3(r))
                    ' Uses the shared JalviRenSql connection as it is, so that connection must
                    ' already be open when this runs.
                    Using oCmd As New SqlClient.SqlCommand(wT, JalviRenSql.Connection)
                        Using oDbr As SqlClient.SqlDataReader = oCmd.ExecuteReader
                            ' When no row matches, the date keeps Date's default value instead of
                            ' raising an error.
                            If oDbr.Read Then
                                If {1, 3}.Contains(r) Then
                                    nFaturas.PrimeiraData = CDate(FData(oDbr("Data")))
                                Else
                                    nFaturas.UltimaData = CDate(FData(oDbr("Data")))
                                End If
                            End If
                        End Using
                    End Using
                    If {2, 4}.Contains(r) Then
                        mListaDeFaturas.Add(nFaturas)
                    End If
                Next
            Next
        Next

        FListaDeDatas = mListaDeFaturas
    End Function

    ''' <summary>
    ''' Backing fields for the properties below; Situacao holds 1 or 3 when filled by FListaDeDatas.
    ''' </summary>
    Private vEmpresa As Integer
    Private vTipo As Integer
    Private vSituacao As Integer
    Private vPrimeiraData As Date
    Private vUltimaData As Date

    Public Property Empresa() As Integer
        Get
            Return vEmpresa
        End Get
        Set(ByVal value As Integer)
            Me.vEmpresa = value
        End Set
    End Property
    Public Property Tipo As Integer
        Get
            Return vTipo
        End Get
        Set(ByVal value As Integer)
            Me.vTipo = value
        End Set
    End Property
    Public Property Situacao As Integer
        Get
            Return vSituacao
        End Get
        Set(ByVal value As Integer)
            Me.vSituacao = value
        End Set
    End Property
    Public Property PrimeiraData() As Date
        Get
            Return vPrimeiraData
        End Get
        Set(ByVal value As Date)
            Me.vPrimeiraData = value
        End Set
    End Property
    Public Property UltimaData As Date
        Get
            Return vUltimaData
        End Get
        Set(ByVal value As Date)
            Me.vUltimaData = value
        End Set
    End Property
End Class
