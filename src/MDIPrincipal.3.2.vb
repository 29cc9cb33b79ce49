' Opens a child form chosen by a menu item's name. The click handler calls
' FVerificarDataHoraVersao and then hands the item's name to AbrirForm. AbrirForm maps the name's
' prefix to a form class and tags that form with the text after the first underscore. It then
' shows the form, runs an optional SQL text looked up under the form's name, and shows any message
' that SQL returns. Last, it resets the calling form's cursor and enables it, whatever happened
' before.
Partial Public Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The sender is typed as ToolStripMenuItem, and its Name alone decides which form opens.
    ''' FVerificarDataHoraVersao runs before every opening, ahead of any form being created.
    ''' </summary>
    Private Sub TSM_Click(TSM As ToolStripMenuItem, e As EventArgs)
        FVerificarDataHoraVersao()
        AbrirForm(Me, TSM.Name)
    End Sub

    ''' <summary>
    ''' Shared, so other forms can call it directly. Of wForm, only Cursor and Enabled are touched.
    ''' Names that don't start with "TSM" skip straight to that final reset.
    ''' </summary>
    Public Shared Sub AbrirForm(ByRef wForm As Form, ByVal wTsmName As String)
        ' If no prefix below matches, this plain, empty Form is the one tagged and shown. Its Name
        ' is then empty, so the lookup key becomes just "_AUTOEXEC".
        Dim SubForm = New Form
        If wTsmName.StartsWith("TSM") Then

            ' Every check runs, not just the first match. Because the codes are distinct
            ' eight-character strings, at most one can match. Extra text after the code still
            ' matches: "TSMCRFC1_ABC" opens FRMCRFC1.
            If wTsmName.StartsWith("TSMBLTI1") Then SubForm = New FRMBLTI1
            If wTsmName.StartsWith("TSMBLTI2") Then SubForm = New FRMBLTI2
            If wTsmName.StartsWith("TSMCDBI1") Then SubForm = New FRMCDBI1
            If wTsmName.StartsWith("TSMCLDI1") Then SubForm = New FRMCLDI1
            If wTsmName.StartsWith("TSMCRFC1") Then SubForm = New FRMCRFC1
            If wTsmName.StartsWith("TSMCRFC2") Then SubForm = New FRMCRFC2
            If wTsmName.StartsWith("TSMCRFC3") Then SubForm = New FRMCRFC3
            If wTsmName.StartsWith("TSMCRFC4") Then SubForm = New FRMCRFC4
            If wTsmName.StartsWith("TSMCRFC5") Then SubForm = New FRMCRFC5

            If wTsmName.StartsWith("TSMCRFI1") Then SubForm = New FRMCRFI1
            If wTsmName.StartsWith("TSMCRFI2") Then SubForm = New FRMCRFI2
            If wTsmName.StartsWith("TSMCRFI4") Then SubForm = New FRMCRFI4
            If wTsmName.StartsWith("TSMCRFI5") Then SubForm = New FRMCRFI5
            If wTsmName.StartsWith("TSMCRFI6") Then SubForm = New FRMCRFI6
            If wTsmName.StartsWith("TSMCRFI7") Then SubForm = New FRMCRFI7
            If wTsmName.StartsWith("TSMCRFI8") Then SubForm = New FRMCRFI8
            If wTsmName.StartsWith("TSMCRFL1") Then SubForm = New FRMCRFL1
            If wTsmName.StartsWith("TSMCRFT1") Then SubForm = New FRMCRFT1
            If wTsmName.StartsWith("TSMCTBC1") Then SubForm = New FRMCTBC1

            If wTsmName.StartsWith("TSMDBTB1") Then SubForm = New FRMDBTB1
            If wTsmName.StartsWith("TSMDBTB2") Then SubForm = New FRMDBTB2
            If wTsmName.StartsWith("TSMDBTC1") Then SubForm = New FRMDBTC1
            If wTsmName.StartsWith("TSMDBTC2") Then SubForm = New FRMDBTC2
            If wTsmName.StartsWith("TSMDBTC3") Then SubForm = New FRMDBTC3
            If wTsmName.StartsWith("TSMDBTC4") Then SubForm = New FRMDBTC4
            If wTsmName.StartsWith("TSMDBTE1") Then SubForm = New FRMDBTE1
            If wTsmName.StartsWith("TSMDBTI1") Then SubForm = New FRMDBTI1
            If wTsmName.StartsWith("TSMDBTR1") Then SubForm = New FRMDBTR1

            If wTsmName.StartsWith("TSMDMCI1") Then SubForm = New FRMDMCI1
            If wTsmName.StartsWith("TSMDMRM1") Then SubForm = New FRMDMRM1

            If wTsmName.StartsWith("TSMDPTC1") Then SubForm = New FRMDPTC1
            If wTsmName.StartsWith("TSMDPTI1") Then SubForm = New FRMDPTI1
            If wTsmName.StartsWith("TSMDPTI3") Then SubForm = New FRMDPTI3

            If wTsmName.StartsWith("TSMFTRC1") Then SubForm = New FRMFTRC1
            If wTsmName.StartsWith("TSMFTRC2") Then SubForm = New FRMFTRC2
            If wTsmName.StartsWith("TSMFTRR1") Then SubForm = New FRMFTRR1
            If wTsmName.StartsWith("TSMFTRV1") Then SubForm = New FRMFTRV1
            If wTsmName.StartsWith("TSMFTRW1") Then SubForm = New FRMFTRW1

            If wTsmName.StartsWith("TSMGRPI1") Then SubForm = New FRMGRPI1

            If wTsmName.StartsWith("TSMHTRI1") Then SubForm = New FRMHTRI1

            If wTsmName.StartsWith("TSMLDPC1") Then SubForm = New FRMLDPC1
            If wTsmName.StartsWith("TSMLDPI1") Then SubForm = New FRMLDPI1
            If wTsmName.StartsWith("TSMLDPI4") Then SubForm = New FRMLDPI4
            If wTsmName.StartsWith("TSMLDPP1") Then SubForm = New FRMLDPP1
            If wTsmName.StartsWith("TSMLDPP2") Then SubForm = New FRMLDPP2
            If wTsmName.StartsWith("TSMLDPP3") Then SubForm = New FRMLDPP3
            If wTsmName.StartsWith("TSMMTRI2") Then SubForm = New FRMMTRI2
            If wTsmName.StartsWith("TSMMTRI3") Then SubForm = New FRMMTRI3

            If wTsmName.StartsWith("TSMNFEC1") Then SubForm = New FRMNFEC1
            If wTsmName.StartsWith("TSMNFEG1") Then SubForm = New FRMNFEG1
            If wTsmName.StartsWith("TSMNFEG2") Then SubForm = New FRMNFEG2

            If wTsmName.StartsWith("TSMPFJI1") Then SubForm = New FRMPFJI1
            If wTsmName.StartsWith("TSMPFJI2") Then SubForm = New FRMPFJI2
            If wTsmName.StartsWith("TSMPGPI1") Then SubForm = New FRMPGPI1
            If wTsmName.StartsWith("TSMPGPI2") Then SubForm = New FRMPGPI2
            If wTsmName.StartsWith("TSMPGPI3") Then SubForm = New FRMPGPI3

            If wTsmName.StartsWith("TSMUSRI1") Then SubForm = New FRMUSRI1

            If wTsmName.StartsWith("TSMWEML1") Then SubForm = New FRMWEML1
            If wTsmName.StartsWith("TSMWENC1") Then SubForm = New FRMWENC1

            Try
                ' The appended underscore makes sure index 1 exists. "TSMCRFC1_ABC" becomes
                ' "TSMCRFC1_ABC_" and gives Tag "ABC". "TSMCRFC1" becomes "TSMCRFC1_" and gives
                ' Tag "". "TSMX_A_B" gives only "A".
                SubForm.Tag = $"{wTsmName}_".Split("_"c)(1)
                SubForm.Show()
            Catch ex As Exception
                ' If the form has already been disposed when the exception arrives, no message is
                ' shown.
                If Not SubForm.IsDisposed Then FMsg(ex.Message, MessageBoxIcon.Error)
            End Try
            ' This block is separate from the one above, so the stored query still runs when
            ' showing the form failed. Exceptions in this block are discarded without notice.
            Try
                ' Looks up a value keyed by the form's Name plus "_AUTOEXEC" and takes its first
                ' value as text. An empty result means there is nothing to run.
                Dim wAutoExec = FTexto(FOcrSelect($"{SubForm.Name}_AUTOEXEC"), 0)
                If wAutoExec <> "" Then
                    ' The looked-up text is itself executed as SQL. Only the first value of the
                    ' result is kept, as text.
                    Dim wMsg = FTexto(FSqlExecuteScalar(wAutoExec), 0)
                    If wMsg <> "" Then
                        ' A non-empty result is shown to the user as a warning. An empty one is
                        ' ignored.
                        FMsg(wMsg, MessageBoxIcon.Exclamation)
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
        ' Reached for every name, so the calling form always ends up enabled with the default
        ' cursor, even after errors or an unknown name.
        wForm.Cursor = Cursors.Default
        wForm.Enabled = True
    End Sub

End Class
