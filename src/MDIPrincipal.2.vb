' Declares part of the main MDI window form: shared flags and strings that every instance and
' other code reach through the class, per-instance settings with their starting values, and the
' constructor and disposal logic.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Runtime.CompilerServices
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Media
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.ServiceModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Public Shared wAtualizacao As String = "07/12/2026 07:00"
    Public Shared wTsmDados As String = ""

    Public wVersao As String = "JalviRen Solution Versão|05/08/2020 11:00"
    Public vMailAddress As New EmailAddressAttribute
    Private wEmpresas As String = "Selecione"
    ''' <summary>
    ''' The situation flag is kept as the text "False", not a Boolean.
    ''' </summary>
    Private wEmpresasSituacao As String = "False"
    Private lImpressorasNomes As New List(Of String)
    ''' <summary>
    ''' Shared flags start False and are common to every form instance.
    ''' </summary>
    Public Shared AtualizarIndicesNaHospedagem As Boolean = False
    Public Shared AtualizarPaginasNaHospedagem As Boolean = False
    Public Shared AtualizarAtendimentoNaHospedagem As Boolean = False
    Public Shared ComputadorMaster As Boolean = False
    Public Shared wOutroServidor As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from the finalizer, so managed components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
