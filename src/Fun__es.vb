Imports System.Drawing.Imaging
Imports System.IO

Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Module Funções

    Public Sub Main()
        FSetDateTimeFormatPtBr()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(My.Forms.MDIPrincipal)
    End Sub

    ''' <summary>
    ''' Método que habilita ou desabilita os componentes dos formulários de acordo com o seu Tag
    ''' O Tag deverá conter a Letra do Modulo passada.
    ''' </summary>
    ''' <param name="Form"></param>
    ''' <param name="Letra"></param>
    Public Sub HabilitaTag(Form As Object, Letra As String)
        Dim wForm As Control

        ' Form is iterated late-bound, so it must be a collection of controls, such as a Controls
        ' collection; only its direct members are visited.
        For Each wForm In Form
            ' Apenas se tiver preenchido o Tag
            If Trim(wForm.Tag) <> "" Then

                ' Se for o tipo correto, então dah enable = true
                If Trim(wForm.Tag) = Letra Then
                    wForm.Enabled = True
                Else
                    wForm.Enabled = False
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Para facilitar o uso do Try.Parse para decimal. Se for null, DbNull ou string vazia, retorna 0
    ''' No caso do TextBox, se for "", atribui "0", para evitar retornar erro no Decimal.Parse (da mesma forma que o FDecimal(Object)
    ''' </summary>
    ''' <param name="wTextBox"></param>
    ''' <returns></returns>
    Public Function Fdecimal(ByRef wTextBox As TextBox) As Decimal

        ' The text box itself is changed to "0", so the screen shows the value used.
        If wTextBox.Text = "" Then wTextBox.Text = "0"
        Dim wDecimal As Decimal
        Decimal.TryParse(wTextBox.Text, wDecimal)
        Return wDecimal

    End Function

    ''' <summary>
    ''' Para facilitar o uso do Try.Parse para decimal. Se for null, DbNull ou string vazia, retorna 0
    ''' </summary>
    ''' <param name="wDecimal"></param>
    ''' <returns></returns>
    Public Function Fdecimal(wDecimal As Object) As Decimal
        Dim wReturn As Decimal

        If wDecimal Is Nothing Then
            wReturn = 0
        Else
            If IsDBNull(wDecimal) Then
                wReturn = 0
            Else
                Decimal.TryParse(wDecimal.ToString, wReturn)
            End If
        End If

        Return wReturn
    End Function

    ''' <summary>
    ''' Retorna valor default passado, caso o decimal seja 0 ou nothing ou dbnull
    ''' </summary>
    ''' <param name="wDecimal"></param>
    ''' <param name="wDecimalDefault"></param>
    ''' <returns></returns>
    Public Function FDecimalDefault(wDecimal As Object, wDecimalDefault As Decimal) As Decimal
        Dim wReturn As Decimal

        If wDecimal Is Nothing Then
            wReturn = wDecimalDefault
        Else
            If IsDBNull(wDecimal) Then
                wReturn = wDecimalDefault
            Else
                Decimal.TryParse(wDecimal, wReturn)
                ' A parsed zero or unparseable text also returns the default, so 0 comes back only
                ' when the default is 0.
                wReturn = If(wReturn = 0, wDecimalDefault, wReturn)
            End If
        End If

        Return wReturn

    End Function

    ''' <summary>
    ''' Converte decimal de acordo com a máscara ###,###,###,##0.00
    ''' tam>0, retorna a qtde de caracteres da direita para esquerda
    ''' </summary>
    ''' <param name="oDecimal"></param>
    ''' <param name="EmBrancoSeZero"></param>
    ''' <param name="wTamanho"></param>
    ''' <returns></returns>
    Public Function FdecimalMask(oDecimal As Object, Optional EmBrancoSeZero As Boolean = True, Optional Reais As Boolean = False, Optional wTamanho As Integer = 0) As String

        If oDecimal Is Nothing Then oDecimal = 0
        If IsDBNull(oDecimal) Then oDecimal = 0

        Dim wDecimal As Decimal
        Decimal.TryParse(oDecimal.ToString, wDecimal)

        ' Text that does not parse also becomes 0, and so is blank by default.
        If wDecimal = 0 And EmBrancoSeZero Then
            Return ""
        Else
            Dim wString As String = If(Reais, "R$ ", "") & Format(wDecimal, "###,###,###,##0.00")
            wString = wString.PadLeft(wTamanho)
            ' With wTamanho above zero the text is left-padded and only its rightmost wTamanho
            ' characters are kept, so longer values lose their leading characters: under pt-BR,
            ' 1234.5 formats as "1.234,50" and wTamanho 6 gives "234,50".
            wString = wString.Substring(If(wTamanho = 0, 0, wString.Length - wTamanho))
            Return wString
        End If

    End Function

    ''' <summary>
    ''' Converte controle TextBox para Inteiro. Se for null, DbNull ou string vazia, retorna 0
    ''' </summary>
    ''' <param name="wTextBox"></param>
    ''' <returns></returns>
    Public Function FInteiro(ByRef wTextBox As TextBox) As Long

        Return Val(FSoAlgarismos(wTextBox.Text))

    End Function


    ''' <summary>
    ''' Converte para Inteiro. Se for null, DbNull ou string vazia, retorna 0
    ''' </summary>
    ''' <param name="wInteiro"></param>
    ''' <returns></returns>
    Public Function FInteiro(wInteiro As Object) As Long
        Dim wReturn As Long

        If wInteiro Is Nothing Then
            wReturn = 0
        Else
            If IsDBNull(wInteiro) Then
                wReturn = 0
            Else
                Dim wInt As String = wInteiro.ToString
                Long.TryParse(If(wInt.StartsWith("-"), "-", "") & FSoAlgarismos(wInt), wReturn)
            End If
        End If

        Return wReturn
    End Function

    ''' <summary>
    ''' Retorna valor default passado, caso o inteiro seja 0 ou nothing ou dbnull
    ''' </summary>
    ''' <param name="wInteiro"></param>
    ''' <param name="wInteiroDefault"></param>
    ''' <returns></returns>
    Public Function FInteiroDefault(wInteiro As Object, wInteiroDefault As Long) As Long
        Dim wReturn As Long

        If wInteiro Is Nothing Then
            wReturn = wInteiroDefault
        Else
            If IsDBNull(wInteiro) Then
                wReturn = wInteiroDefault
            Else
                Long.TryParse(wInteiro, wReturn)
                ' As in FDecimalDefault, zero and unparseable text both return the default.
                wReturn = If(wReturn = 0, wInteiroDefault, wReturn)
            End If
        End If

        Return wReturn

    End Function

    ''' <summary>
    ''' Formata inteiro no formato ###,###,###,###,##0, retornando para direita com branco. 
    ''' A quantidade de caracteres é definida pelo wTamanho 
    ''' O wTamanho deve ser maior que zero  
    ''' </summary>
    ''' <param name="oInteiro"></param>
    ''' <param name="wTamanho"></param>
    ''' <param name="EmBrancoSeZero"></param>
    ''' <returns></returns>
    Public Function FInteiroMask(oInteiro As Object, Optional wTamanho As Integer = 0, Optional EmBrancoSeZero As Boolean = False) As String

        If oInteiro Is Nothing Then oInteiro = 0
        If IsDBNull(oInteiro) And EmBrancoSeZero Then Return ""
        If IsDBNull(oInteiro) Then oInteiro = 0

        Dim wInteiro As Long
        ' A leading minus on the raw text is prefixed to the FSoAlgarismos result, so negatives
        ' keep their sign.
        Long.TryParse(If(oInteiro.ToString.StartsWith("-"), "-", "") & FSoAlgarismos(oInteiro.ToString), wInteiro)

        ' Zero gives an empty string whenever wTamanho is 0, even with EmBrancoSeZero False; with
        ' wTamanho set, zero prints as a padded "0". EmBrancoSeZero only affects DBNull.
        If wInteiro = 0 And wTamanho = 0 Then Return ""

        Dim wString As String = Format(wInteiro, "###,###,###,###,##0")
        wString = wString.PadLeft(wTamanho)
        ' Under pt-BR, 1234567 formats as "1.234.567" and wTamanho 5 keeps "4.567".
        wString = wString.Substring(If(wTamanho = 0, 0, wString.Length - wTamanho))
        Return wString

    End Function


    ''' <summary>
    ''' Retorna valor default passado, caso o valor seja nulo ou vazio
    ''' </summary>
    ''' <param name="wString"></param>
    ''' <param name="wStringDefault"></param>
    ''' <returns></returns>
    Public Function FStringDefault(wString As Object, wStringDefault As String) As String

        If wString Is Nothing Then wString = ""
        If IsDBNull(wString) Then wString = ""
        ' Only an empty string is replaced; whitespace is kept as given.
        If wString = "" Then wString = wStringDefault

        Return wString

    End Function


    Public Function FBit(oBit As Object) As Byte
        Dim wByte As Byte = 2
        ' Nothing, DBNull, text that is not a byte and any byte other than 0 or 1 all become 2, so
        ' the result is always 0, 1 or 2: "1" gives 1, "5" and "abc" give 2.
        If Not Byte.TryParse(If(IsDBNull(If(oBit, 2)), 2, oBit), wByte) Then wByte = 2
        If Not {0, 1}.Contains(wByte) Then wByte = 2
        Return wByte
    End Function

    ''' <summary>
    ''' Para facilitar o uso do Date.Parse. Se for null, DbNull ou string vazia, retorna Date.Min
    ''' </summary>
    ''' <param name="wTextBox"></param>
    ''' <returns></returns>
    Public Function FDataHora(ByRef wTextBox As TextBox) As Date

        If wTextBox.Text = "" Then
            FDataHora = Nothing
        Else
            Dim wDate As Date
            Date.TryParse(wTextBox.Text, wDate)
            FDataHora = wDate
        End If

    End Function


    ''' <summary>
    ''' Para facilitar o uso do Date.Parse. Se for null, DbNull ou string vazia, retorna "" ou Nothing (wNothing=true)
    ''' </summary>
    ''' <param name="wDataHora"></param>
    ''' <returns></returns>
    Public Function FDataHora(wDataHora As Object, Optional wNothing As Boolean = False) As Object

        Dim wReturn As String

        wReturn = If(wNothing, CStr(Nothing), "")

        If IsDBNull(wDataHora) Then
            Return wReturn
        ElseIf wDataHora = Nothing Then
            Return wReturn
        Else
            ' Only an actual Date value gets the seven fractional-second digits; text is formatted
            ' to whole seconds.
            Return Format(CDate(wDataHora), "dd/MM/yyyy HH:mm:ss" & If(TypeOf (wDataHora) Is Date, ".fffffff", ""))
        End If

    End Function

    ''' <summary>
    ''' Para facilitar o uso do Date.Parse. Se for Min, retorna "".
    ''' </summary>
    ''' <param name="wDataHora"></param>
    ''' <returns></returns>
    Public Function FDataHora(wDataHora As Date) As String

        Return If(wDataHora = Date.MinValue, "", wDataHora.ToString)

    End Function


    ''' <summary>
    ''' Para facilitar o uso do Date.Parse. Se for null, DbNull ou string vazia, retorna Date.Min
    ''' </summary>
    ''' <param name="wTextBox"></param>
    ''' <returns></returns>
    Public Function FData(ByRef wTextBox As TextBox) As Date

        If wTextBox.Text = "" Then
            FData = Nothing
        Else
            Dim wDate As Date
            ' Unparseable text gives Date.MinValue, the same as an empty box.
            Date.TryParse(wTextBox.Text, wDate)
            FData = wDate
        End If

    End Function


    ''' <summary>
    ''' Para facilitar o uso do Date.Parse. Se for null, DbNull ou string vazia, retorna "" ou Nothing (wNothing=true)
    ''' </summary>
    ''' <param name="wData"></param>
    ''' <returns></returns>
    Public Function FData(wData As Object, Optional wNothing As Boolean = False) As Object

        Dim wReturn As String
        wReturn = If(wNothing, CStr(Nothing), "")

        If IsDBNull(wData) Then
            Return wReturn
        ElseIf wData = Nothing Then
            Return wReturn
        Else
            Return Format(CDate(wData), "dd/MM/yyyy")
        End If

    End Function

    ''' <summary>
    ''' Para facilitar o uso do Date.Parse. Se for Min, retorna "".
    ''' </summary>
    ''' <param name="wData"></param>
    ''' <returns></returns>
    Public Function FData(wData As Date) As String

        Return If(wData = Date.MinValue, "", wData.ToShortDateString)

    End Function


    ''' <summary>
    ''' Converte data para ano, mes e dia (8 caracteres) ou 00000000 se nulo
    ''' </summary>
    ''' <param name="wData"></param>
    ''' <returns></returns>
    Public Function FDataAMD(wData As Date) As String

        If IsDBNull(wData) Then wData = Date.MinValue
        If wData = Nothing Then wData = Date.MinValue
        Return If(wData = Date.MinValue, "00000000", Format(wData, "yyyyMMdd"))

    End Function

    ''' <summary>
    ''' Converte data para dia, mes e ano (8 caracteres) ou 00000000 se nulo
    ''' </summary>
    ''' <param name="wData"></param>
    ''' <returns></returns>
    Public Function FDataDMA(wData As Date) As String

        If IsDBNull(wData) Then wData = Date.MinValue
        If wData = Nothing Then wData = Date.MinValue
        Return If(wData = Date.MinValue, "00000000", Format(wData, "ddMMyyyy"))

    End Function

    ''' <summary>
    ''' Converte data para ano e mes (6 caracteres) ou 000000 se nulo
    ''' </summary>
    ''' <param name="wData"></param>
    ''' <returns></returns>
    Public Function FDataAM(wData As Date) As String

        If IsDBNull(wData) Then wData = Date.MinValue
        If wData = Nothing Then wData = Date.MinValue
        Return If(wData = Date.MinValue, "000000", Format(wData, "yyyyMM"))

    End Function

    ''' <summary>
    ''' Converte data para mes e ano (6 caracteres) ou 000000 se nulo
    ''' </summary>
    ''' <param name="wData"></param>
    ''' <returns></returns>
    Public Function FDataMA(wData As Date) As String

        If IsDBNull(wData) Then wData = Date.MinValue
        If wData = Nothing Then wData = Date.MinValue
        Return If(wData = Date.MinValue, "000000", Format(wData, "MMyyyy"))

    End Function

    ''' <summary>
    ''' Se alguma coisa for null, dbnull ou data vazia, retorna default
    ''' </summary>
    ''' <param name="wData"></param>
    ''' <param name="wDataDefault"></param>
    ''' <returns></returns>
    Public Function FDataDefault(wData As Object, wDataDefault As Date) As Date
        Dim wReturn As Date

        If wData Is Nothing Then
            wReturn = wDataDefault
        Else
            If IsDBNull(wData) Then
                wReturn = wDataDefault
            Else
                Date.TryParse(wData, wReturn)
                ' Text that does not parse, or parses to Date.MinValue, also gives the default.
                wReturn = If(wReturn = Nothing, wDataDefault, wReturn)
            End If
        End If

        Return wReturn
    End Function

    ''' <summary>
    ''' Para facilitar o uso do Hora.Parse. Se for null, DbNull ou string vazia, retorna TimeSpan.Zero
    ''' </summary>
    ''' <param name="wTextBox"></param>
    ''' <returns></returns>
    Public Function FHora(ByRef wTextBox As TextBox) As TimeSpan

        If wTextBox.Text = "" Then
            FHora = Nothing
        Else
            Dim wHora As TimeSpan
            ' Unparseable text gives TimeSpan.Zero, the same as an empty box.
            TimeSpan.TryParse(wTextBox.Text, wHora)
            FHora = wHora
        End If

    End Function

    ''' <summary>
    ''' Para facilitar o uso do Hora.Parse. Se for null, DbNull ou string vazia, retorna Nothing (wNothing=true) ou ""
    ''' </summary>
    ''' <param name="wHora"></param>
    ''' <returns></returns>
    Public Function FHora(wHora As Object, Optional IncluirSegundos As Boolean = True, Optional wNothing As Boolean = False) As Object

        Dim wReturn As String

        wReturn = If(wNothing, CStr(Nothing), "")

        If IsDBNull(wHora) Then
            Return wReturn
        ElseIf wHora Is Nothing OrElse wHora.ToString = "" Then
            Return wReturn
        Else
            ' Appending ":00:00" fills missing parts: "8" becomes 8 hours, 0 minutes and 0
            ' seconds, and "08:30" gets 0 seconds; parts past the third are ignored.
            Dim wTime() As String = (wHora.ToString & ":00:00").Split(":")
            Dim wTimeSpan As New TimeSpan(wTime(0), wTime(1), wTime(2))
            ' TimeSpan text is "hh:mm:ss", so 8 characters keep the seconds and 5 drop them,
            ' giving "08:30".
            Return wTimeSpan.ToString.Substring(0, If(IncluirSegundos, 8, 5))
        End If

    End Function

    ''' <summary>
    ''' Converte DateTime para Hora, minuto e Segundo (6 caracteres) ou 000000 se nulo
    ''' </summary>
    ''' <param name="wHora"></param>
    ''' <returns></returns>
    Public Function FHoraHMS(wHora As Date) As String

        If IsDBNull(wHora) Then wHora = Date.MinValue
        If wHora = Nothing Then wHora = Date.MinValue
        Return If(wHora = Date.MinValue, "000000", Format(wHora, "HHmmss"))

    End Function

    ''' <summary>
    ''' Retorna parte de Milisegundos, incluindo o separador, se o dbnull for um datetime com parte de Milisegundos
    ''' </summary>
    ''' <param name="wDateTime"></param>
    ''' <param name="wSeparador"></param>
    ''' <returns></returns>
    Public Function FMilisegundos(wDateTime As Object, Optional wSeparador As String = "") As String
        Dim wReturn As String = ""

        ' Only a boxed Date yields milliseconds; text never does.
        If TypeOf (wDateTime) Is Date Then
            If wDateTime IsNot Nothing Then
                If Not IsDBNull(wDateTime) Then
                    ' Millisecond is written without zero padding, so 5 ms gives "5".
                    wReturn = wSeparador & CDate(wDateTime).Millisecond.ToString
                End If
            End If
        End If
        Return wReturn

    End Function

    ''' <summary>
    ''' Função para padronizar a gravação de textos vazios, Null ou com {0} gera \r\n, trimAll(), bem como corta conforme tamanho máximo permitido, sem mensagem.
    ''' </summary>
    ''' <param name="wString"></param>
    ''' <param name="wTamanho"></param>
    ''' <returns></returns>
    Public Function FTexto(wString As Object, Optional wTamanho As Integer = 0) As String

        If wString Is Nothing Then
            FTexto = ""
            Exit Function
        End If

        If IsDBNull(wString) Then
            FTexto = ""
            Exit Function
        End If

        ' Trim runs before "{0}" becomes a line break, and each break counts as two characters
        ' toward wTamanho. With wTamanho above zero the result is exactly that long, padded with
        ' spaces or cut: "abc" with 5 gives "abc  ".
        FTexto = wString.ToString.Trim.Replace("{0}", vbNewLine).PadRight(wTamanho)
        FTexto = FTexto.Substring(0, If(wTamanho = 0, FTexto.Length, wTamanho))

    End Function

    ''' <summary>
    ''' Retorna um boolean, de acordo com o objeto convertido para string, podendo ser "1" ou "true" (ignorando maiúsculo/minúsculo), ou False para qualquer outra string
    ''' </summary>
    ''' <param name="wBoolean"></param>
    ''' <returns></returns>
    Public Function FBoolean(wBoolean As Object) As Boolean

        If wBoolean Is Nothing OrElse IsDBNull(wBoolean) Then
            Return False
        Else
            ' Lowercasing lets a Boolean True, whose text is "True", match; "-1", "yes" or "S"
            ' give False.
            Return {"1", "true"}.Contains(wBoolean.ToString.ToLower)
        End If

    End Function

    ''' <summary>
    ''' Converte o campo para Image 
    ''' </summary>
    ''' <param name="wImagem"></param>
    ''' <returns></returns>
    Public Function FImagem(wImagem As Object) As Image

        If wImagem Is Nothing OrElse IsDBNull(wImagem) Then
            Return Nothing
        End If

        ' Only a Byte() is accepted; any other non-null type throws InvalidCastException.
        Dim oImagem As Byte() = DirectCast(wImagem, Byte())

        ' The MemoryStream is not disposed, because GDI+ may read from it for as long as the image
        ' is in use.
        Return Image.FromStream(New MemoryStream(oImagem))

    End Function


#Region " Verifica Cpf/Cpnj/Inss "

    ''' <summary>
    ''' Verifica validade do Cpf
    ''' </summary>
    ''' <param name="wCpf"></param>
    ''' <returns></returns>
    Public Function FCpfValido(wCpf As String, Optional Obrigatorio As Boolean = False) As Boolean

        Dim wDigitos As String
        Dim wNumero As String

        wCpf = FSoAlgarismos(wCpf).PadLeft(11, "0")
        wDigitos = Right(wCpf, 2)
        wNumero = wCpf.Substring(0, 9)

        ' When the first nine digits are all zero the CPF counts as blank and is valid only if
        ' Obrigatorio is False. Otherwise it must have exactly 11 digits after padding, and both
        ' recomputed check digits must equal the last two.
        FCpfValido = (Int(Val(wCpf) / 100) = 0 And Obrigatorio = False) Or (Int(Val(wCpf) / 100) > 0 And wCpf.Length = 11 And ((FDcCpf(wNumero) & FDcCpf(wCpf.Substring(0, 10))) = wDigitos))

    End Function

    ''' <summary>
    ''' Retorna os Digitos de Confirmação do Cpf
    ''' </summary>
    ''' <param name="wCpf"></param>
    ''' <returns></returns>
    Public Function FDcCpf(wCpf As String) As String

        Dim ldSoma, wv As Integer

        wCpf = wCpf.PadLeft(10, "0")

        ldSoma = 0
        For wv = 2 To 11
            ' The text is padded to 10 characters and read from the right with weights 2 to 11, so
            ' one loop serves both check digits. For the 9-digit base the padded leading zero
            ' takes weight 11 and adds nothing, leaving weights 10 down to 2; for the base plus
            ' the first check digit all ten weights apply.
            ldSoma += CDbl(Mid(wCpf.Substring(0, 10), 12 - wv, 1)) * (wv)
        Next

        ' A remainder of 0 or 1 gives digit 0, otherwise the digit is 11 minus the remainder: a
        ' sum of 162 leaves 162 Mod 11 = 8, so the digit is 3.
        FDcCpf = IIf((ldSoma Mod 11 <= 1), 0, 11 - ldSoma Mod 11).ToString

    End Function

    ''' <summary>
    ''' Verifica validade do CNPJ (pode ter letras e números)
    ''' </summary>
    ''' <param name="wCnpj"></param>
    ''' <returns></returns>
    Public Function FCnpjValido(wCnpj As String, Optional Obrigatorio As Boolean = False) As Boolean

        ' Nothing compares equal to "" in VB, so both return here; the integer 1 or 0 becomes True
        ' or False.
        If wCnpj = "" Then Return If(Obrigatorio, 0, 1)

        Dim ldC As String
        Dim lv As Integer

        ' Only ".", "/" and "-" are removed; any other separator, such as a space, fails the
        ' character test below.
        wCnpj = wCnpj.Replace(".", "").Replace("/", "").Replace("-", "").PadLeft(14, "0")
        If wCnpj = "00000000000000" Or wCnpj.Length > 14 Then Return False

        For lv = 0 To 13
            ' The first twelve positions may be digits or uppercase letters A to Z; lowercase
            ' letters are rejected because nothing converts case. The two check positions must be
            ' digits.
            If lv <= 11 And Not (wCnpj.Substring(lv, 1) >= "0" And wCnpj.Substring(lv, 1) <= "9" Or wCnpj.Substring(lv, 1) >= "A" And wCnpj.Substring(lv, 1) <= "Z") Then Return False
            If lv >= 12 And Not (wCnpj.Substring(lv, 1) >= "0" And wCnpj.Substring(lv, 1) <= "9") Then Return False
        Next

        ldC = FDcModulo11(wCnpj.Substring(0, 12))
        ' The second check digit is computed over the twelve base characters followed by the first
        ' check digit, and the pair is compared as a two-character string.
        ldC += FDcModulo11(wCnpj.Substring(0, 12) & ldC)

        Return (ldC = wCnpj.Substring(12, 2))

    End Function

    ''' <summary>
    ''' Retorna o CPF ou CNPJ formatado com pontos e barras, de acordo com o número passado (string), ou vazio, se invalido. Pode uncluir o título CPF ou CNPJ
    ''' </summary>
    ''' <param name="wPessoa"></param>
    ''' <param name="wCpfCnpj"></param>
    ''' <param name="ComTitulo"></param>
    ''' <returns></returns>
    Public Function FCpfCnpj(wPessoa As String, wCpfCnpj As String, Optional ComTitulo As Boolean = False) As String

        FCpfCnpj = wCpfCnpj

        ' Only person type 1 (CPF) or 2 (CNPJ) is formatted; any other type returns the input
        ' unchanged.
        If Val(wPessoa) = 1 Or Val(wPessoa) = 2 Then
            ' An alphanumeric CNPJ keeps its letters and leading zeros; only the separators are removed.
            If Val(wPessoa) = 2 AndAlso wCpfCnpj Like "*[A-Z]*" Then
                Dim wCnpj As String = wCpfCnpj.Replace(".", "").Replace("/", "").Replace("-", "").PadLeft(14, "0")
                Return If(ComTitulo, "CNPJ: ", "") & wCnpj.Substring(0, 2) & "." & wCnpj.Substring(2, 3) & "." & wCnpj.Substring(5, 3) & "/" & wCnpj.Substring(8, 4) & "-" & wCnpj.Substring(12)
            End If
            ' Val drops formatting and leading zeros, so an all-zero number gives an empty result
            ' below.
            wCpfCnpj = Val(FSoAlgarismos(wCpfCnpj))
            FCpfCnpj = If(ComTitulo And wCpfCnpj > 0, If(wPessoa = 1, "CPF: ", If(wPessoa = 2, "CNPJ: ", "")), "") &
                    If(wCpfCnpj = 0, "", FFormat(FSoAlgarismos(wCpfCnpj), If(wPessoa = 1, "###.###.###-##", "##.###.###/####-##"), True, False))
        End If

    End Function

    ''' <summary>
    ''' Validação de CPF/CNPJ dado o tipo de pessoa. O CPF deve vir formatado com "." ou "-" e o CNPJ com ".", "/" ou "-"
    ''' Se o parâmetro Obrigatorio for falso, então, quando CPF/CNPJ não for preenchido, não há validação
    ''' </summary>
    ''' <param name="wPessoa"></param>
    ''' <param name="wCpfCnpj"></param>
    ''' <param name="Obrigatorio"></param>
    ''' <returns></returns>
    Public Function FCpfCnpjValido(wPessoa As Integer, wCpfCnpj As String, Optional Obrigatorio As Boolean = True) As Boolean

        ' For CPF, Val removes formatting and leading zeros, which FCpfValido pads back; for CNPJ
        ' only the separators are removed, so letters are kept.
        Dim wCpfCnpjAux As String = If(wPessoa = 1, Val(FSoAlgarismos(wCpfCnpj)), wCpfCnpj.Replace(".", "").Replace("/", "").Replace("-", ""))
        If Obrigatorio = False And (wCpfCnpjAux = "0" Or wCpfCnpjAux = "") Then Return True

        Return (wPessoa = 1 And FCpfValido(wCpfCnpjAux, False)) Or (wPessoa = 2 And FCnpjValido(wCpfCnpjAux, False))

    End Function

    ''' <summary>
    ''' Retorna o RG/Inscr. Estadual, podendo ou não vir com o título "RG: " ou "IE: "
    ''' </summary>
    ''' <param name="wPessoa"></param>
    ''' <param name="wRgInscr"></param>
    ''' <param name="ComTitulo"></param>
    ''' <returns></returns>
    Public Function FRgInscr(wPessoa As String, wRgInscr As String, Optional ComTitulo As Boolean = True) As String

        ' wPessoa must be exactly "1" or "2", and the title is added only when there is a value.
        If {"1", "2"}.Contains(wPessoa) Then
            Return If(ComTitulo And wRgInscr <> "", (If(wPessoa = 1, "RG: ", "IE: ")) & wRgInscr, wRgInscr)
        Else
            Return wRgInscr
        End If

    End Function

    ''' <summary>
    ''' Verifica validade do Numero de Seguro Social (11 Caracteres Numéricos)
    ''' </summary>
    ''' <param name="wInss"></param>
    ''' <returns></returns>
    Public Function FInssValido(wInss As String, Optional Obrigatorio As Boolean = False) As Boolean

        FInssValido = False

        wInss = FSoAlgarismos(wInss).PadLeft(11, "0")

        ' Valid when blank and not required, or with exactly 11 digits, a non-zero first digit and
        ' a last digit equal to the modulo-11 digit of the first ten. Any shorter non-zero input
        ' fails, because padding puts a zero first.
        FInssValido = (Val(wInss) = 0 And Obrigatorio = False) Or (wInss.Length = 11 And (wInss.StartsWith("0") = False) And wInss.EndsWith(FDcModulo11(wInss.Substring(0, 10))))

    End Function

    ''' <summary>
    ''' Retorna o digito de controle do número passado, com o módulo 11
    ''' </summary>
    ''' <param name="wNumero"></param>
    ''' <returns></returns>
    Public Function FDcModulo11(wNumero As String) As String

        Dim wSoma As Integer
        Dim ix As Integer
        Dim wMult As Integer = 2

        For ix = wNumero.Length - 1 To 0 Step -1
            ' Each character is weighted by its code minus the code of "0", so digits keep their
            ' value and letters of an alphanumeric CNPJ also count ("A" is 17). Weights run 2, 3,
            ' ..., 9 from the rightmost character and then start again at 2.
            wSoma += Val(Asc(wNumero.Substring(ix, 1)) - Asc("0")) * wMult
            wMult += IIf(wMult = 9, -7, 1)
        Next

        ' Remainder 0 or 1 maps to 0, so the result is always a single character from "0" to "9".
        Return (If(wSoma Mod 11 <= 1, 0, 11 - wSoma Mod 11)).ToString

    End Function

    ''' <summary>
    ''' Retorna o digito de controle do número passado, com o módulo 10
    ''' </summary>
    ''' <param name="wNumero"></param>
    ''' <returns></returns>
    Public Function FDcModulo10(wNumero As String) As String

        ' Monta string com os pesos
        Dim wMult As String = "2121212121212121212121212121212121212121212"
        Dim wNuPeso As Integer
        Dim wSoma As Integer
        Dim wDv As Integer
        Dim ix As Integer

        ' Trata o numero para testar (43) e multiplica
        wNumero = FSoAlgarismos(wNumero).PadLeft(43, "0").Substring(0, 43)

        ' Weights alternate 2, 1 from the left over 43 positions. Input is left-padded with zeros
        ' and position 42 has weight 2, so the rightmost digit always gets weight 2 whatever the
        ' input length; longer input keeps only its leftmost 43 digits.
        For ix = 0 To 42
            wNuPeso = Val(wNumero(ix)) * Val(wMult(ix))
            If wNuPeso >= 10 Then
                ' A two-digit product has its digits added: 7 * 2 = 14 gives 1 + 4 = 5, and the
                ' largest product, 18, gives 9.
                wNuPeso = Int(wNuPeso / 10) + wNuPeso Mod 10
            End If
            wSoma += wNuPeso
        Next
        ' The outer Mod 10 turns a sum that is already a multiple of 10 into 0 instead of 10: a
        ' sum of 40 gives 0, a sum of 43 gives 7.
        wDv = (10 - wSoma Mod 10) Mod 10

        Return wDv.ToString

    End Function

#End Region

#Region " Funções SQL "

    ''' <summary>
    ''' Zero is written as NULL, the same as DBNull, so an actual 0 cannot be stored through this.
    ''' </summary>
    Public Function SqlNumeric(campo As Object) As String
        '(Se nulo, dbnull ou VAL = 0, retorna NULL, senão o valor numérico)

        SqlNumeric = If(IsDBNull(campo), "NULL", If(Val(campo) = 0, "NULL", Str(Val(campo)).Trim))

    End Function

    ''' <summary>
    ''' A partir do wCampo e de uma lista de números inteiros positivos, gera uma instrução SQL para uso em cláusula Where.
    ''' Retorna uma string vazia, se a lista estiver vazia
    ''' Cada integer pode ser único, ou com um numero apenas precedido de um "x", indicando not in, ou pode ser um intervalo de números com um "-" no meio
    ''' EX:
    ''' Resultado =  "(Cod_Mod_ICMS in (0,20,40,51) or Cod_Mod_ICMS between 10 and 15) and Cod_Mod_ICMS not between 100 and 200 and Cod_Mod_ICMS not in (51,53)"
    ''' Select * 
    ''' from For i In Doc_Fiscal
    ''' Where """ & FSqlWhereInteiros(Parametros1, "Cod_Mod_ICMS") & """
    ''' </summary>
    ''' <param name="wListaDeInteiros"></param>
    ''' <param name="wCampo"></param>
    ''' <param name="wTamanho"></param>
    ''' <returns></returns>
    Public Function FSqlWhereInteiros(wListaDeInteiros As String, wCampo As String, Optional wTamanho As Integer = 9, Optional IncluirAND As Boolean = False) As String
        Dim wListArray() As String
        Dim wIntervArray() As String
        Dim inteiroUnico As ULong
        Dim inteiro1 As ULong
        Dim inteiro2 As ULong
        Dim wUnico As String = ""
        Dim wIntervUnico As String = ""
        Dim wNaoUnico As String = ""
        Dim wNaoIntervUnico As String = ""
        Dim wErro As String = ""

        If wListaDeInteiros = "" Then Return wListaDeInteiros
        ' Items are separated by commas. Each is a number or a range "a-b", either one optionally
        ' preceded by "x" to exclude it; the "x" must be the item's first character.
        wListArray = wListaDeInteiros.Split(",")

        ' Para cada Item do ArrayGeneric
        For ix = 0 To wListArray.Length - 1
            wIntervArray = wListArray(ix).Split("-")

            ' Se não contém "-" então é um inteiro único
            If wIntervArray.Count = 1 Then
                ' The wTamanho limit counts digits of the parsed value, so leading zeros do not
                ' count.
                If Not ULong.TryParse(wIntervArray(0).Substring(If(wIntervArray(0).ToLower.StartsWith("x"), 1, 0)), inteiroUnico) Or inteiroUnico.ToString.Length > wTamanho Then
                    wErro &= If(wErro = "", "Erro(s) encontrado(s): ", " ") & wListArray(ix).Trim
                Else
                    If wIntervArray(0).ToLower.StartsWith("x") Then wNaoUnico &= If(wNaoUnico <> "", ", ", "") & inteiroUnico
                    If Not wIntervArray(0).ToLower.StartsWith("x") Then wUnico &= If(wUnico <> "", ", ", "") & inteiroUnico
                End If

                ' Se contém "-" então é um intervalo
            ElseIf wIntervArray.Count = 2 Then
                If wIntervArray(0) = "" Then wIntervArray(0) = "0"
                ' An open start means 0 and an open end means wTamanho nines, 999999999 with the
                ' default of 9.
                If wIntervArray(1) = "" Then wIntervArray(1) = "".PadLeft(wTamanho, "9")
                If Not ULong.TryParse(wIntervArray(0).Substring(If(wIntervArray(0).ToLower.StartsWith("x"), 1, 0)), inteiro1) Or
                   Not ULong.TryParse(wIntervArray(1), inteiro2) Or
                   inteiro1.ToString.Length > wTamanho Or
                   inteiro2.ToString.Length > wTamanho Or
                   inteiro1 + inteiro2 = 0 Or
                   inteiro2 < inteiro1 Then
                    wErro &= If(wErro = "", "Erro(s) encontrado(s): ", " ") & wListArray(ix).Trim
                Else
                    If wIntervArray(0).ToLower.StartsWith("x") Then wNaoIntervUnico &= If(wNaoIntervUnico <> "", " and ", "") & $"[{wCampo}] not between {inteiro1} and {inteiro2}"
                    If Not wIntervArray(0).ToLower.StartsWith("x") Then wIntervUnico &= If(wIntervUnico <> "", " or ", "(") & $"[{wCampo}] between {inteiro1} and {inteiro2}"
                End If

            Else 'Se não é unico nem intervalo, dá erro
                wErro &= If(wErro = "", "Erro(s) encontrado(s): ", " ") & wListArray(ix).Trim
            End If
        Next

        ' Se não teve erro, retorna String gerado, com os int. separando pipes de ands com x
        If wErro = "" Then
            ' Plain values and included ranges are ORed inside one pair of parentheses, and
            ' exclusions are ANDed after it. With wCampo "Cod", "0,20,10-15,x51,x100-200" gives
            ' "([Cod] between 10 and 15 or [Cod] in (0, 20)) and [Cod] not in (51) and [Cod] not
            ' between 100 and 200".
            If wUnico <> "" Then wIntervUnico &= If(wIntervUnico <> "", " or ", "(") & $"[{wCampo}] in ({wUnico})"
            If wIntervUnico <> "" Then wIntervUnico &= ")"
            If wNaoUnico <> "" Then wIntervUnico &= If(wIntervUnico <> "", " and ", "") & $"[{wCampo}] not in ({wNaoUnico})"
            If wNaoIntervUnico <> "" Then wIntervUnico &= If(wIntervUnico <> "", " and ", "") & wNaoIntervUnico

            If wIntervUnico = "" Then Return ""
            Return If(IncluirAND, " and ", "") & wIntervUnico
        Else
            ' On any bad item the whole result is a message listing those items, not SQL, so
            ' callers must tell the two apart before putting it into a statement.
            Return wErro
        End If

    End Function

    ''' <summary>
    ''' Recebe o numérico e retorna o valor para o insert, mais o separador (Virgula ou Senao).
    ''' Se o número for nothing, DbNull ou zero, e GerarNull = false, então ", " é gerado como 0 (zero). Já se GerarNull = true, é gerado como "NULL".
    ''' </summary>
    ''' <param name="wNumero"></param>
    ''' <param name="Separador">Por default, gera uma vírgula ","</param>
    ''' <returns></returns>
    Public Function FSqlNumeric(wNumero As Object, Optional Separador As String = ",", Optional GerarNull As Boolean = True) As String

        Dim wNULL As String = If(GerarNull, "NULL", "0")

        If wNumero Is Nothing Then
            FSqlNumeric = wNULL & Separador
        ElseIf IsDBNull(wNumero) Then
            FSqlNumeric = wNULL & Separador
        ElseIf wNumero = Nothing Then
            FSqlNumeric = wNULL & Separador
        Else
            ' Zero is written like a missing value: NULL, or 0 when GerarNull is False. Str always
            ' uses a period as decimal separator and puts a space before non-negative numbers,
            ' hence the Trim: 12.5 gives "12.5,".
            FSqlNumeric = If(IsDBNull(wNumero), wNULL, If(Val(wNumero) = 0, wNULL, Str(wNumero).Trim)) & Separador
        End If

    End Function


    ''' <summary>
    ''' Recebe o numérico e retorna o valor para o insert/update. (Se for nulo, retorna NULL, senão o valor).
    ''' Preencher ult_campo como false, se não for o último campo, para acrescentar o separador de campos ",". Default é true.
    ''' </summary>
    ''' <param name="campo"></param>
    ''' <param name="ult_campo"></param>
    ''' <returns></returns>
    Public Function F_SqlNumero(campo As Object, Optional ult_campo As Boolean = True) As String

        ' Zero becomes NULL here too; the comma is added only when ult_campo is False.
        F_SqlNumero = If(IsDBNull(campo), "NULL", If(Val(campo) = 0, "NULL", Str(Val(campo)).Trim)) & If(ult_campo, "", ",")

    End Function

    ''' <summary>
    ''' Recebe um Bit ou nulo ou vazio e retorna o valor para o insert, mais o Separador. 
    ''' Se o CampoBit não for possível converter em 0 ou 1, então grava 2 como valor default
    ''' Em seguida, se não for 0 ou 1, então, usa "null" como valor
    ''' </summary>
    ''' <param name="wBit"></param>
    ''' <param name="Separador">Default ","</param>
    ''' <returns></returns>
    Public Function FSqlBit(wBit As Object, Optional Separador As String = ",") As String
        ' Nothing and DBNull become 2 and end up as null: "1" gives "1," and "7" gives "null,".
        Dim CampoBit As String = If(IsDBNull(If(wBit, 2)), 2, wBit)
        Dim wByte As Byte
        Dim wResult As Boolean
        wResult = Byte.TryParse(CampoBit, wByte)
        wBit = wByte
        ' A failed parse leaves wByte at 0, so resetting to 2 keeps unreadable text from being
        ' written as 0; 2, like any value other than 0 or 1, is then written as null.
        If Not wResult Then wBit = 2

        Return $"{If({0, 1}.Contains(wBit), wBit, "null")}{Separador}"

    End Function

    ''' <summary>
    ''' Insere 1 (True) ou NULL (qualquer outro valor)
    ''' </summary>
    ''' <param name="wBoolean"></param>
    ''' <param name="Separador"></param>
    ''' <returns></returns>
    Public Function FSqlBoolean(wBoolean As Object, Optional Separador As String = ",") As String

        ' Nothing and DBNull are turned into False first, so the comparison below never sees them.
        wBoolean = If(wBoolean, False)
        wBoolean = If(IsDBNull(wBoolean), False, wBoolean)

        ' Only a value equal to True gives 1; False and missing values both give NULL, never 0.
        Return If(wBoolean = "True", "1", "NULL") & Separador

    End Function

#End Region

    ''' <summary>
    ''' Função para evitar Iif
    ''' </summary>
    ''' <param name="wCampo"></param>
    ''' <returns></returns>
    Public Function FSimNao(wCampo As Short) As String
        Dim lresult As String() = {"Não", "Sim", "Não"}

        ' Indexes 0 and 2 give "Não" and 1 gives "Sim", matching the 0, 1 and 2 of FBit; any other
        ' value throws IndexOutOfRangeException.
        Return lresult(wCampo)

    End Function

    ''' <summary>
    ''' Função para evitar Iif
    ''' </summary>
    ''' <param name="wCampo"></param>
    ''' <returns></returns>
    Public Function FSimNao(wCampo As Boolean) As String

        Return If(wCampo, "Sim", "Não")

    End Function


End Module
