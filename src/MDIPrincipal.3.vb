' Opens screens as MDI children from menu items. The click handler first calls
' FVerificarDataHoraVersao. It then passes the item's name to AbrirForm, which picks a screen
' class by the name's prefix and shows it inside the given form. AbrirForm then runs an optional
' per-screen query and shows any non-empty result as a warning. Under Mono it holds back closes
' requested during Show until Show returns, and it wires header clicks on grids through
' SCabecalhosDvwMono.
Imports SolnoLor.JalviRenFuncoes

Partial Public Class MDIPrincipal
    Inherits System.Windows.Forms.Form

#Region "Forms exibição"

    ''' <summary>
    ''' The sender is typed as ToolStripMenuItem, so only menu items can raise this handler, and its
    ''' Name selects the screen.
    ''' </summary>
    Private Sub TSM_Click(TSM As ToolStripMenuItem, e As EventArgs)
        FVerificarDataHoraVersao()
        AbrirForm(Me, TSM.Name)
    End Sub

    ''' <summary>
    ''' wForm becomes the MdiParent of the new screen and gets its cursor and Enabled state reset at
    ''' the end; it is only read, never reassigned.
    ''' </summary>
    Public Shared Sub AbrirForm(ByRef wForm As Form, ByVal wTsmName As String)

        ' Names not starting with "TSM" skip everything and only reach the reset below. Every
        ' prefix is eight characters and none repeats, so at most one line matches. A "TSM" name
        ' matching none still shows the plain Form created here.
        Dim wNewForm As New Form : If wTsmName.StartsWith("TSM") Then
            If wTsmName.StartsWith("TSMBLTI1") Then wNewForm = New FRMBLTI1
            If wTsmName.StartsWith("TSMBLTI2") Then wNewForm = New FRMBLTI2
            If wTsmName.StartsWith("TSMCDBI1") Then wNewForm = New FRMCDBI1
            If wTsmName.StartsWith("TSMCLDI1") Then wNewForm = New FRMCLDI1
            If wTsmName.StartsWith("TSMCRFC1") Then wNewForm = New FRMCRFC1
            If wTsmName.StartsWith("TSMCRFC2") Then wNewForm = New FRMCRFC2
            If wTsmName.StartsWith("TSMCRFC3") Then wNewForm = New FRMCRFC3
            If wTsmName.StartsWith("TSMCRFC4") Then wNewForm = New FRMCRFC4
            If wTsmName.StartsWith("TSMCRFC5") Then wNewForm = New FRMCRFC5
            If wTsmName.StartsWith("TSMCRFI1") Then wNewForm = New FRMCRFI1
            If wTsmName.StartsWith("TSMCRFI2") Then wNewForm = New FRMCRFI2
            If wTsmName.StartsWith("TSMCRFI4") Then wNewForm = New FRMCRFI4
            If wTsmName.StartsWith("TSMCRFI5") Then wNewForm = New FRMCRFI5
            If wTsmName.StartsWith("TSMCRFI6") Then wNewForm = New FRMCRFI6
            If wTsmName.StartsWith("TSMCRFI7") Then wNewForm = New FRMCRFI7
            If wTsmName.StartsWith("TSMCRFI8") Then wNewForm = New FRMCRFI8
            If wTsmName.StartsWith("TSMCRFL1") Then wNewForm = New FRMCRFL1
            If wTsmName.StartsWith("TSMCRFT1") Then wNewForm = New FRMCRFT1
            If wTsmName.StartsWith("TSMCTBC1") Then wNewForm = New FRMCTBC1
            If wTsmName.StartsWith("TSMDBTB1") Then wNewForm = New FRMDBTB1
            If wTsmName.StartsWith("TSMDBTB2") Then wNewForm = New FRMDBTB2
            If wTsmName.StartsWith("TSMDBTC1") Then wNewForm = New FRMDBTC1
            If wTsmName.StartsWith("TSMDBTC2") Then wNewForm = New FRMDBTC2
            If wTsmName.StartsWith("TSMDBTC3") Then wNewForm = New FRMDBTC3
            If wTsmName.StartsWith("TSMDBTC4") Then wNewForm = New FRMDBTC4
            If wTsmName.StartsWith("TSMDBTE1") Then wNewForm = New FRMDBTE1
            If wTsmName.StartsWith("TSMDBTI1") Then wNewForm = New FRMDBTI1
            If wTsmName.StartsWith("TSMDBTR1") Then wNewForm = New FRMDBTR1
            If wTsmName.StartsWith("TSMDMCI1") Then wNewForm = New FRMDMCI1
            If wTsmName.StartsWith("TSMDMRM1") Then wNewForm = New FRMDMRM1
            If wTsmName.StartsWith("TSMDPTC1") Then wNewForm = New FRMDPTC1
            If wTsmName.StartsWith("TSMDPTI1") Then wNewForm = New FRMDPTI1
            If wTsmName.StartsWith("TSMDPTI3") Then wNewForm = New FRMDPTI3
            If wTsmName.StartsWith("TSMFTRC1") Then wNewForm = New FRMFTRC1
            If wTsmName.StartsWith("TSMFTRC2") Then wNewForm = New FRMFTRC2
            If wTsmName.StartsWith("TSMFTRR1") Then wNewForm = New FRMFTRR1
            If wTsmName.StartsWith("TSMFTRV1") Then wNewForm = New FRMFTRV1
            If wTsmName.StartsWith("TSMFTRW1") Then wNewForm = New FRMFTRW1
            If wTsmName.StartsWith("TSMGRPI1") Then wNewForm = New FRMGRPI1
            If wTsmName.StartsWith("TSMHTRI1") Then wNewForm = New FRMHTRI1
            If wTsmName.StartsWith("TSMLDPC1") Then wNewForm = New FRMLDPC1
            If wTsmName.StartsWith("TSMLDPI1") Then wNewForm = New FRMLDPI1
            If wTsmName.StartsWith("TSMLDPI4") Then wNewForm = New FRMLDPI4
            If wTsmName.StartsWith("TSMLDPP1") Then wNewForm = New FRMLDPP1
            If wTsmName.StartsWith("TSMLDPP2") Then wNewForm = New FRMLDPP2
            If wTsmName.StartsWith("TSMLDPP3") Then wNewForm = New FRMLDPP3
            If wTsmName.StartsWith("TSMMTRI2") Then wNewForm = New FRMMTRI2
            If wTsmName.StartsWith("TSMMTRI3") Then wNewForm = New FRMMTRI3
            If wTsmName.StartsWith("TSMNFEC1") Then wNewForm = New FRMNFEC1
            If wTsmName.StartsWith("TSMNFEG1") Then wNewForm = New FRMNFEG1
            If wTsmName.StartsWith("TSMNFEG2") Then wNewForm = New FRMNFEG2
            If wTsmName.StartsWith("TSMPFJI1") Then wNewForm = New FRMPFJI1
            If wTsmName.StartsWith("TSMPFJI2") Then wNewForm = New FRMPFJI2
            If wTsmName.StartsWith("TSMPGPI1") Then wNewForm = New FRMPGPI1
            If wTsmName.StartsWith("TSMPGPI2") Then wNewForm = New FRMPGPI2
            If wTsmName.StartsWith("TSMPGPI3") Then wNewForm = New FRMPGPI3
            If wTsmName.StartsWith("TSMUSRI1") Then wNewForm = New FRMUSRI1
            If wTsmName.StartsWith("TSMWEML1") Then wNewForm = New FRMWEML1
            If wTsmName.StartsWith("TSMWENC1") Then wNewForm = New FRMWENC1

            ' Errors raised while showing the form are shown, and the auto-run query below is
            ' still attempted. Errors from the constructors above are outside this block and reach
            ' the caller.
            Try
                ' Tag gets the text after the first underscore, up to the next one. "TSMCRFC1_A_B"
                ' splits into "TSMCRFC1", "A", "B", "" and gives "A". The appended "_" makes index
                ' 1 exist, so "TSMCRFC1" gives "".
                wNewForm.Tag = (wTsmName & "_").Split("_"c)(1)
                wNewForm.MdiParent = wForm
                ' Its own BindingContext, as Windows gives every form: Mono's MDI child takes its
                ' parent's, so two screens bound to one global array moved each other's selection.
                wNewForm.BindingContext = New BindingContext
                ' A screen that closes itself in its Load (no permission, a missing setting, FErro)
                ' closes once shown: under Mono, a child disposed inside Show takes the main window
                ' down with it (its MDI window manager fails), where Windows closes only the screen.
                Dim wFecharAposShow As Boolean = False
                ' Handlers added in the screen's constructor run before this one. It records
                ' whether the close is still wanted after them, then cancels it.
                Dim wAdiarFechamento As FormClosingEventHandler = Sub(s, e)
                                                                      wFecharAposShow = Not e.Cancel
                                                                      e.Cancel = True
                                                                  End Sub
                ' The colon keeps both statements inside the single-line If, so the grid hooks are
                ' also installed only under Mono.
                If Type.GetType("Mono.Runtime") IsNot Nothing Then AddHandler wNewForm.FormClosing, wAdiarFechamento : SCabecalhosDvwMono(wNewForm)
                wNewForm.Show()
                ' Removed once Show returns, so later closes by the user go through normally. On
                ' Windows it was never added, and removing it does nothing.
                RemoveHandler wNewForm.FormClosing, wAdiarFechamento
                ' The close that was requested during Load is carried out here, after Show has
                ' finished.
                If wFecharAposShow Then wNewForm.Close()
            Catch ex As Exception
                ' A screen that closed itself while showing is already disposed, so no message is
                ' shown for it.
                If Not wNewForm.IsDisposed Then FMsg(ex.Message, MessageBoxIcon.Error)
            End Try

            Try
                ' The query is looked up by the screen's Name plus "_AUTOEXEC", for example
                ' "FRMCRFC1_AUTOEXEC". It runs even if showing the screen failed.
                Dim wSelect As String = FTexto(FOcrSelect(String.Format("{0}_AUTOEXEC", wNewForm.Name)), 0)
                ' An empty text means no query is set for this screen.
                If wSelect <> "" Then
                    ' The query's single scalar result is shown as a warning when it is not empty.
                    Dim xVal As String = FTexto(FSqlExecuteScalar(wSelect), 0)
                    If xVal <> "" Then
                        FMsg(xVal, MessageBoxIcon.Exclamation)
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' This reset is reached on every path except an exception thrown by one of the
        ' constructors above.
        wForm.Cursor = Cursors.Default
        wForm.Enabled = True

    End Sub

    ''' <summary>
    ''' Under Mono a click or double-click on a grid's top-left, column-header or row-header cell
    ''' raises no CellClick/CellDoubleClick, which Windows raises with -1 for the header's index;
    ''' Mono's OnCellClick/OnCellDoubleClick fail for -1, so the grid's handlers are called.
    ''' </summary>
    Private Shared Sub SCabecalhosDvwMono(wControle As Control)
        ' Children are searched first, so grids nested inside panels or tabs are hooked too. Only
        ' controls present before Show are reached.
        For Each wFilho As Control In wControle.Controls : SCabecalhosDvwMono(wFilho) : Next
        Dim wDvw = TryCast(wControle, DataGridView) : If wDvw Is Nothing Then Exit Sub
        Dim wEvento = Sub(wChave As String, e As MouseEventArgs)
                          ' Only hits on the top-left, column-header or row-header cells go on.
                          ' Clicks on ordinary cells keep their normal events.
                          Dim wHit = wDvw.HitTest(e.X, e.Y)
                          If wHit.Type <> DataGridViewHitTestType.TopLeftHeader And wHit.Type <> DataGridViewHitTestType.ColumnHeader And wHit.Type <> DataGridViewHitTestType.RowHeader Then Exit Sub
                          ' Reads the protected Events list of Component by reflection to reach
                          ' the handlers registered on this grid.
                          Dim lEventos = CType(GetType(ComponentModel.Component).GetProperty("Events", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(wDvw), ComponentModel.EventHandlerList)
                          ' The grid's private static key field, named by wChave, selects the
                          ' handler. The arguments carry the hit's indexes: a column-header hit
                          ' gives (column, -1) and the top-left cell gives (-1, -1). The ?. skips
                          ' the call when no handler is registered.
                          CType(lEventos(GetType(DataGridView).GetField(wChave, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)), DataGridViewCellEventHandler)?.Invoke(wDvw, New DataGridViewCellEventArgs(wHit.ColumnIndex, wHit.RowIndex))
                      End Sub
        ' Mouse events are used because they still fire on header cells, where CellClick does not.
        AddHandler wDvw.MouseClick, Sub(s, e) wEvento("CellClickEvent", e)
        AddHandler wDvw.MouseDoubleClick, Sub(s, e) wEvento("CellDoubleClickEvent", e)
    End Sub

#End Region

End Class
