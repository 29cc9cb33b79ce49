' Opens a DBF table file for reading, checks its 32-byte header and then reads fixed-length
' records by number from the same open stream. The constructor opens the file, leaves the stream
' open only when the header is accepted, and records the outcome in StatusArquivo and Status.
' LerRegistro seeks in that stream using the header's sizes. ToTXT builds a reader, writes one
' text line per record and closes the stream. An empty Status is the sign that the file is usable.
Imports System.IO

Public Class DBF
    Public Property Arquivo As String
    Public Property ComDbt As Boolean
    Public Property QtRegistros As Long
    Public Property TamanhoHeader As Integer
    Public Property TamanhoRegistro As Integer
    Public Property StatusArquivo As Integer
    Public Property Status As String
    Public Property FI As FileInfo
    Public Property Fs As FileStream
    Public ReadOnly Property ABuffer1 As Byte()
    Public ReadOnly Property ABuffer2 As Byte()
    Public ReadOnly Property WBytesLidos1 As Integer

#Region " NOVO "
    Public Sub New(ByVal wArquivo As String, Optional ByVal wPasta As String = "")
        ' Joins folder and file name, adding a backslash only when needed: "C:\dados" with "x.dbf"
        ' gives "C:\dados\x.dbf", and an empty folder leaves just the name.
        Me.Arquivo = String.Format("{0}{1}{2}", wPasta, If(wPasta = "" Or wPasta.EndsWith("\"), "", "\"), wArquivo)

        If File.Exists(Me.Arquivo) Then
            Me.FI = New FileInfo(Me.Arquivo)
            Me.StatusArquivo = 1
            Me.Status = ""

            Try
                Me.Fs = File.Open(Me.Arquivo, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

                ' The buffer has exactly wTamanho bytes because a space is one byte in code page
                ' 850.
                Me._ABuffer2 = BufferBytes(32)
                Me._WBytesLidos1 = Fs.Read(ABuffer2, 0, 32)

                ' A short read or a first byte other than &H3 or &H83 marks the structure as wrong
                ' (status 3).
                If WBytesLidos1 = 32 And (ABuffer2(0) = &H3 Or ABuffer2(0) = &H83) Then
                    Me.ComDbt = ABuffer2(0) = &H83
                    ' Little-endian 32-bit record count from bytes 4 to 7: bytes 10,27,00,00 (hex)
                    ' give 16 + 39*256 = 10000.
                    Me.QtRegistros = (CLng(ABuffer2(7)) * 16777216) + (CLng(ABuffer2(6)) * 65536) + (CLng(ABuffer2(5)) * 256) + CLng(ABuffer2(4))
                    ' Header and record lengths are little-endian 16-bit values from bytes 8-9 and
                    ' 10-11: bytes C1,00 give 193.
                    Me.TamanhoHeader = (ABuffer2(9) * 256) + ABuffer2(8)
                    Me.TamanhoRegistro = (ABuffer2(11) * 256) + ABuffer2(10)
                Else
                    Me.StatusArquivo = 3
                    Me.Status = $"Estrutura do arquivo {wArquivo} com erro"
                    Me.Fs.Close()
                End If
            Catch ex As Exception
                Me.StatusArquivo = 2
                Me.Status = $"Arquivo {wArquivo} inacessível{L}{L}{Err.Description}"
            End Try

        Else
            Me.StatusArquivo = 0
            Me.Status = $"Arquivo {wArquivo} inexistente"
        End If
    End Sub


#End Region

    Shared Function BufferBytes(ByVal wTamanho As Integer) As Byte()
        Return System.Text.Encoding.GetEncoding(850).GetBytes(Space(wTamanho))
    End Function

    Shared Function LerRegistro(ByRef cDBF As DBF, ByVal wRegistro As Long) As String
        Dim wBytesLidos As Integer, ABuffer2 As Byte(), wRet As String = ""

        ' Records are numbered from 1, and a number past QtRegistros yields an empty string.
        If wRegistro > cDBF.QtRegistros Then
            Return ""
        Else
            ABuffer2 = DBF.BufferBytes(cDBF.TamanhoRegistro)
            ' Offset skips the header and the preceding records: header 193, record size 50,
            ' record 3 gives 193 + 100 = 293.
            cDBF.Fs.Position = cDBF.TamanhoHeader + (cDBF.TamanhoRegistro * (wRegistro - 1))
            wBytesLidos = cDBF.Fs.Read(ABuffer2, 0, cDBF.TamanhoRegistro)

            ' A partial read at the end of the file returns an empty string, not a truncated
            ' record.
            If wBytesLidos = cDBF.TamanhoRegistro Then
                wRet = System.Text.Encoding.GetEncoding(850).GetString(ABuffer2).Substring(0, wBytesLidos)
            Else
                wRet = ""
            End If

            Return wRet
        End If
    End Function

    Shared Function ToTXT(ByVal wDBF As String, Optional ByVal wTXT As String = "") As String
        Dim cDBF As New DBF(wDBF), wSW As StreamWriter = Nothing

        If cDBF.Status = "" Then
            Try
                If wTXT = "" Then
                    ' Without an explicit target, the last extension is replaced with .txt. A dot
                    ' is appended first when the name has none, so "C:\d\CLI" becomes
                    ' "C:\d\CLI.txt".
                    wTXT = $"{cDBF.FI.FullName}{If(cDBF.FI.Name.Contains("."), "", ".")}"
                    wTXT = $"{wTXT.Substring(0, wTXT.LastIndexOf("."))}.txt"
                End If

                wSW = New StreamWriter(wTXT, False, System.Text.Encoding.UTF8)

                ' One output line per record, so record numbers match line numbers; unreadable
                ' records become blank lines.
                For I As Integer = 1 To CInt(cDBF.QtRegistros)
                    wSW.WriteLine(LerRegistro(cDBF, I))
                Next I

                wSW.Flush()
                wSW.Close()
                wSW.Dispose()

                cDBF.Fs.Close()
            Catch ex As Exception
                ' On failure the caller gets this message instead of the reader's status.
                Return $"Não foi possível gerar o arquivo {wTXT}{L}{L}ERRO: {Err.Description}"
            Finally
                If wSW IsNot Nothing Then wSW.Dispose()
                cDBF.Fs.Close()
            End Try
        End If

        ' Empty on success; otherwise the constructor's message explains why nothing was written.
        Return cDBF.Status
    End Function


End Class
