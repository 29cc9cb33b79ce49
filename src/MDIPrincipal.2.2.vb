' Holds the main MDI form's version text, builds its controls through InitializeComponent, and
' releases designer components when it is disposed.
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.ServiceModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer

    Public wVersao As String = "JalviRen Solution Versão|05/08/2020 11:00" & ""
    ''' <summary>
    ''' Shared, so it can be read without a form instance and all instances see one value.
    ''' </summary>
    Public Shared wAtualizacao As String = "11/11/2026 14:00"

    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally, so the base form is still disposed if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
