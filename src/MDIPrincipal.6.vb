Imports System.ComponentModel.DataAnnotations
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

#Region "Declarações"

#End Region

End Class
