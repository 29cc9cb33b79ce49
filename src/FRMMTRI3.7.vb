' Derives the Pix key for a driver form from its other fields when the key type changes, saves
' window settings on close, and steps back through the tabs when the exit button is pressed. Sair
' closes the form only from the first tab, and only when the panel's Tag converts to False.
' Otherwise it resets the first tab or moves back one tab. The enums give names to the tab
' indexes, operations, photo actions and search modes.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports SolnoLor.Funções

Partial Public Class FRMMTRI3
    Inherits System.Windows.Forms.Form

    Private Sub TipoPixCbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TipoPixCbx.SelectedIndexChanged
        Try
            If TipoPixCbx.SelectedIndex = 0 Then
                ChavePixTxt.Text = ""
            ElseIf Val(TipoPixCbx.SelectedItem) = lMTR(0).TipoPix Then
                ChavePixTxt.Text = lMTR(0).ChavePix
            ElseIf Val(TipoPixCbx.SelectedItem) = 21 Then
                ' Only a phone with exactly 11 digits, after non-digits are stripped, becomes a
                ' key, with +55 in front: (11) 91234-5678 gives +5511912345678. Any other length
                ' leaves the current text unchanged.
                If FSoAlgarismos(CelDddNumeroTxt.Text).Length = 11 Then ChavePixTxt.Text = $"+55{FSoAlgarismos(CelDddNumeroTxt.Text)}"
            ElseIf Val(TipoPixCbx.SelectedItem) = 22 Then
                ChavePixTxt.Text = EmailTxt.Text.ToLower
            ElseIf Val(TipoPixCbx.SelectedItem) = 23 Then
                ' PessoaCbx index 2 pads the digits to 14 with leading zeros and every other index
                ' pads to 11. For example, 1234567890 becomes 01234567890.
                ChavePixTxt.Text = FSoAlgarismos(CpfCnpjTxt.Text).PadLeft(If(PessoaCbx.SelectedIndex = 2, 14, 11), "0")
            ElseIf Val(TipoPixCbx.SelectedItem) = 24 Then   'Chave aleatória
                ' A random key can't be derived from other fields, so only the stored key is
                ' reused, and only when the stored type is also 24.
                ChavePixTxt.Text = If(lMTR(0).TipoPix = 24, lMTR(0).ChavePix, "")
            End If
        Catch ex As Exception
            FErro(ex, Me, "")
        End Try

    End Sub

    Private Sub FRMMTRI3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FFrmSaveWLS(Me, wPastaFotos)
    End Sub

    Private Sub SairBtn_Click(sender As Object, e As EventArgs) Handles SairBtn.Click
        Sair()
    End Sub

    Private Sub Sair()
        If Tbc.SelectedIndex = 0 Then
            ' Tag is converted from its string form to Boolean. True resets the first tab and the
            ' balances grid instead of closing the form.
            If MotoristaPnl.Tag.ToString Then
                Inicializar()
                FDvwClear(DvwSaldos)
                IncluirOsInativosChk.Visible = True
                SaldosBtn.Visible = True
            Else
                Close()
            End If
        ElseIf Tbc.SelectedIndex = 1 Then
            Tbc.SelectedIndex = 0
        ElseIf Tbc.SelectedIndex = 2 Then
            Tbc.SelectedIndex = 1

        Else
            Tbc.SelectedIndex = 0
        End If

    End Sub

    Enum EBltDdb
        BoletosAvulsos
        DetalhesDoDebito
    End Enum
    Enum EFoto
        ExibirFoto
        OcultarFoto
        AtualizarFoto
        ExcluirFoto
    End Enum
    ''' <summary>
    ''' NaoIndicada is -1, so the remaining members count from 0: Selecione is 0, Inclusao is 1, and
    ''' so on.
    ''' </summary>
    Enum EOperacao
        NaoIndicada = -1
        Selecione
        Inclusao
        Alteracao
        Desligamento
        Pesquisa
    End Enum
    Enum EPesquisa
        Prefixo
        Cpf
        Cnpj
        Nome
    End Enum
    Enum ETbc
        DadosDoMotorista
        DadosDaConta
        DadosDiversos
        Pesquisa
        Lancamentos
    End Enum


End Class
