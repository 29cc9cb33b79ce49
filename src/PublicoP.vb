''' <summary>
''' Enumerations and module-level variables shared across the program: debit types, Wappa connection
''' settings, import parameters, the two import sources, and positions for the EvraVex settings.
''' </summary>
Public Enum EFtmTipoDebito
    Quinzena1a = 1
    Quinzena2a = 2
    Mensalidade = 3
    Avulsos4 = 4
    Avulsos5 = 5
    Avulsos6 = 6
    ''' <summary>
    ''' Has no explicit value, so it continues from Avulsos6: Parcelamentos7 is 7, Parcelamentos8 is
    ''' 8 and Parcelamentos9 is 9.
    ''' </summary>
    Parcelamentos7
    Parcelamentos8
    Parcelamentos9
End Enum

Module PublicoP
    Public WappaIni As String
    Public WappaID As Integer
    Public WappaLogin As String
    Public WappaSenha As String
    Public WappaDDD As String
    Public WappaContrato As Integer
    Public ImportarEstasQrus As String
    Public ImportarComEstesParametros As String

    Public Enum EIblOrigem As Byte
        PastaLocal = 1
        EvraVexApp = 2
    End Enum

    Public Enum EEvraVex As Byte
        Servidor = 0
        Database = 1
        Usuario = 2
        Senha = 3
        View = 4
        TipoQru = 5
    End Enum

End Module
