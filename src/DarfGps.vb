''' <summary>
''' Represents one federal payment slip, either a GPS (type 7) or a DARF, and renders it as
''' printable HTML. The string constructor parses one text record: a record starting with a space
''' and at least 120 characters is read by fixed positions, and any other record is read field by
''' field, in order, through Funções.FExtrairTexto. The four shared functions build one HTML
''' document together: IDarfGpsHtml opens it, DarfGpsHtml is called once per slip with QDarfGpsHtml
''' between slips to force a page break, and FDarfGpsHtml closes it. StatusRegistro records whether
''' a parsed record was accepted as Adaptado.
''' </summary>
Public Class DarfGps

  ''' <summary>
  ''' Read from the first character of a standard record; 7 selects the GPS layout both when parsing
  ''' and when rendering, and every other value is treated as a DARF.
  ''' </summary>
  Public Property TributoId As Short
  Public Property Nome As String
  Public Property Endereco As String
  Public Property Cep As String
  Public Property Estado As String
  Public Property Cidade As String
  Public Property Bairro As String
  ''' <summary>
  ''' Paired with CpfCnpj when the rendered slip formats the taxpayer number.
  ''' </summary>
  Public Property Pessoa As Short
  Public Property CpfCnpj As Long
  Public Property Telefone As String
  Public Property Pagamento As Date
  Public Property Autenticado As String
  Public Property VrPrincipal As Decimal
  Public Property VrEncargos As Decimal
  Public Property VrOutros As Decimal
  Public Property VrMulta As Decimal
  Public Property VrJuros As Decimal
  Public Property VrTotal As Decimal
  Public Property Vencimento As Date
  Public Property CodigoReceita As Short
  Public Property Historico As Short
  Public Property TipoDeGuia As String
  Public Property Apuracao As Date
  Public Property Competencia As Date
  Public Property PercentualSimples As Decimal
  Public Property NumeroReferencia As String
  Public Property VrReceita As Decimal
  ''' <summary>
  ''' Read from two characters in GPS records, then has its values 1 and 2 swapped.
  ''' </summary>
  Public Property PessoaTomador As Short
  Public Property CpfCnpjTomador As Long
  Public Property NomeTomador As String
  Public Property UsoEmpresa As String
  Public Property UsoFuturo As String
  ''' <summary>
  ''' Holds an eStatusRegistro value: Original by default, and Adaptado once a record passes the
  ''' checks in the string constructor.
  ''' </summary>
  Public Property StatusRegistro As Integer

  ''' <summary>
  ''' An empty slip only gets the default status; every other property keeps its type default.
  ''' </summary>
  Sub New()
    StatusRegistro = eStatusRegistro.Original
  End Sub

  ''' <summary>
  ''' Parses one text line. Any exception during parsing is swallowed, so the object keeps whatever
  ''' fields were set before the failure and StatusRegistro stays Original.
  ''' </summary>
  Sub New(ByVal wRegistro As String)

    Try
      StatusRegistro = eStatusRegistro.Original
      ' Only the DARF branch uses this, to hold the sum that the record's total is checked
      ' against.
      Dim fvrTotal As Decimal

      ' A line with a leading space and at least 120 characters is parsed by absolute positions,
      ' not through the sequential extractor. All positions used below end by index 119, so the
      ' length test keeps Substring in range.
      If wRegistro.StartsWith(" ") And wRegistro.Length >= 120 Then
        '***************************************
        '* Guia de recolhimento não padronizada
        '***************************************
        Dim _erros As Boolean = False
        ' Only the code, the two dates and two amounts are parsed in this layout. Name, address
        ' and the other amounts are left unset, so the rendered slip shows blanks or zeros for
        ' them.
        If UInt32.TryParse(wRegistro.Substring(1, 4), CodigoReceita) = False Then _erros = True
        If Date.TryParse(wRegistro.Substring(24, 10), Apuracao) = False Then _erros = True
        If Date.TryParse(wRegistro.Substring(36, 10), Vencimento) = False Then _erros = True
        If Decimal.TryParse(wRegistro.Substring(70, 10), VrPrincipal) = False Then _erros = True
        If Decimal.TryParse(wRegistro.Substring(110, 10), VrTotal) = False Then _erros = True

        ' The record is accepted only when all five parses succeed, the three 10-character amount
        ' slots at 53, 70 and 110 hold identical text, and columns 80 to 109 are blank. For
        ' example, a line with "    150,00" in all three slots and blanks between them is
        ' accepted, with the type text from columns 8 to 23.
        If _erros = False And wRegistro.Substring(53, 10) = wRegistro.Substring(70, 10) And wRegistro.Substring(53, 10) = wRegistro.Substring(110, 10) And wRegistro.Substring(80, 30).Trim = "" Then
          TipoDeGuia = wRegistro.Substring(8, 16).Trim
          StatusRegistro = eStatusRegistro.Adaptado
        End If

      Else

      ' Every extraction from here on passes only a width, so the record layout depends on the
      ' order of these calls. Moving or resizing any field shifts every field after it.
      TributoId = Funções.FExtrairTexto(wRegistro, 1, "")

      ' For reference, the widths after the type character sum to 454 in this GPS layout and to
      ' 450 in the DARF layout.
      If TributoId = 7 Then     '1-GPS 
        'a-Nome / b-Endereço / c-Cep / d-Estado / e-Cidade / f-Bairro (Totalizar letras e pular o mesmo numero de brancos.)
        Nome = Funções.FExtrairTexto(wRegistro, 40, "")
        Endereco = Funções.FExtrairTexto(wRegistro, 40, "")
        Cep = Funções.FExtrairTexto(wRegistro, 8, "")
        Estado = Funções.FExtrairTexto(wRegistro, 2, "")
        Cidade = Funções.FExtrairTexto(wRegistro, 20, "")
        Bairro = Funções.FExtrairTexto(wRegistro, 20, "")
        'g-Pessoa Física (1) ou Pessoa Jurídica (2)
        Pessoa = Funções.FExtrairTexto(wRegistro, 1, "")
        'h-Cpf ou Cnpj
        CpfCnpj = Funções.FExtrairTexto(wRegistro, 15, "")
        'i-Telefone
        Telefone = Funções.FExtrairTexto(wRegistro, 20, "")
        'j-Pagamento
        Pagamento = Funções.FExtrairTexto(wRegistro, 8, "amd")
        'k-Autenticado?
        Autenticado = Funções.FExtrairTexto(wRegistro, 1, "")
        'l-Valor Principal (No caso do DARF, representa o valor original do tributo, atualizado monetariamente, quando for o caso. No caso da GPS, representa o valor da contribuição ou importância a recolher, referente à parcela não compreendida ao código de outras entidades ou fundos, constante no campo 37).
        VrPrincipal = Funções.FExtrairTexto(wRegistro, 13, 2)
        'm-Valor Encargos (No caso do DARF, representa o valor da multa + juros/encargos. No caso da GPS, representa o valor da atualização monetária e dos juros e/ou multa, devidos no recolhimento em atraso).
        VrEncargos = Funções.FExtrairTexto(wRegistro, 13, 2)
        ' A third amount, rendered in the GPS box for other entities. VrTotal below is taken as
        ' given here; unlike in the DARF branch, it is not checked against the parts.
        VrOutros = Funções.FExtrairTexto(wRegistro, 13, 2)
        'n-Valor Total
        VrTotal = Funções.FExtrairTexto(wRegistro, 13, 2)
        'o-Código receita
        CodigoReceita = Funções.FExtrairTexto(wRegistro, 4, "")
        ' These two fields describe a second party (tomador) and are read right after the payment
        ' code.
        PessoaTomador = Funções.FExtrairTexto(wRegistro, 2, "")
        CpfCnpjTomador = Funções.FExtrairTexto(wRegistro, 14, "")
        ' Year (4 characters) and month (2 characters) are read as numbers so they can be combined
        ' into a date on the next line.
        Dim fwAno As Short = Funções.FExtrairTexto(wRegistro, 4, "")
        Dim fwMes As Short = Funções.FExtrairTexto(wRegistro, 2, "")
        ' Competencia is set to day 1 of the read month and year. A month outside 1 to 12 makes
        ' CDate throw, the outer handler swallows it, and every later field stays unread.
        Competencia = CDate(String.Format("01/{0}/{1}", fwMes, fwAno))
        UsoEmpresa = Funções.FExtrairTexto(wRegistro, 80, "")
        NomeTomador = Funções.FExtrairTexto(wRegistro, 40, "")
        UsoFuturo = Funções.FExtrairTexto(wRegistro, 81, "")

        ' An 8-digit CEP gets a hyphen after the fifth digit, so "12345678" becomes "12345-678";
        ' any other length is kept as read.
        If Cep.Length = 8 Then Cep = Cep.Insert(5, "-")
        ' Maps 2 to 1 and 1 to 2, and leaves other values unchanged.
        PessoaTomador = If(PessoaTomador = 2, 1, If(PessoaTomador = 1, 2, PessoaTomador))

        ' The status becomes Adaptado only if wRegistro is empty once all fields have been
        ' extracted.
        If wRegistro = "" Then StatusRegistro = eStatusRegistro.Adaptado

        Else                      '2-Darf
          'a-Nome / b-Endereço / c-Cep / d-Estado / e-Cidade / f-Bairro (Totalizar letras e pular o mesmo numero de brancos.)
          Nome = Funções.FExtrairTexto(wRegistro, 40, "")
          ' The first eleven fields match the GPS layout in order and width. After the principal
          ' amount, the two layouts diverge: this one reads fine and interest where GPS reads
          ' charges and other entities.
          Endereco = Funções.FExtrairTexto(wRegistro, 40, "")
          Cep = Funções.FExtrairTexto(wRegistro, 8, "")
          Estado = Funções.FExtrairTexto(wRegistro, 2, "")
          Cidade = Funções.FExtrairTexto(wRegistro, 20, "")
          Bairro = Funções.FExtrairTexto(wRegistro, 20, "")
          'g-Pessoa Física (1) ou Pessoa Jurídica (2)
          Pessoa = Funções.FExtrairTexto(wRegistro, 1, "")
          'h-Cpf ou Cnpj
          CpfCnpj = Funções.FExtrairTexto(wRegistro, 15, "")
          'i-Telefone
          Telefone = Funções.FExtrairTexto(wRegistro, 20, "")
          'j-Pagamento
          Pagamento = Funções.FExtrairTexto(wRegistro, 8, "amd")
          'k-Autenticado?
          Autenticado = Funções.FExtrairTexto(wRegistro, 1, "")
          'l-Valor Principal (No caso do DARF, representa o valor original do tributo, atualizado monetariamente, quando for o caso. No caso da GPS, representa o valor da contribuição ou importância a recolher, referente à parcela não compreendida ao código de outras entidades ou fundos, constante no campo 37).
          VrPrincipal = Funções.FExtrairTexto(wRegistro, 13, 2)
          'm-Valor Multa
          VrMulta = Funções.FExtrairTexto(wRegistro, 13, 2)
          'n-Valor Juros
          VrJuros = Funções.FExtrairTexto(wRegistro, 13, 2)
          'o-Valor Total
          VrTotal = Funções.FExtrairTexto(wRegistro, 13, 2)

          'Verificação do arquivo TXT
          fvrTotal = VrPrincipal + VrMulta + VrJuros
          ' The total in the file is checked against principal + fine + interest. For example,
          ' 100.00 + 2.00 + 1.50 = 103.50; if the file says 104.00, a warning shows both values
          ' and the total becomes 103.50.
          If VrTotal <> fvrTotal Then
            JalviRenFuncoes.FMsg("Guia com total divergente" & Publico.L & Publico.L &
                 "Informado: " & Funções.FdecimalMask(VrTotal, True, False, 0) & Publico.L &
                 "Apurado: " & Funções.FdecimalMask(fvrTotal, True, False, 0) & Publico.L & Publico.L &
                 "(será considerado o apurado)", MessageBoxIcon.Exclamation)
            ' Overwriting here means the rendered slip always shows a DARF total equal to its
            ' three parts.
            VrTotal = fvrTotal
          End If


          'p-Vencimento
          Vencimento = Funções.FExtrairTexto(wRegistro, 8, "amd")
          'q-Código receita
          CodigoReceita = Funções.FExtrairTexto(wRegistro, 4, "")
          ' Left blank for standard DARF records, so the [TipoDarf] slot of the rendered slip is
          ' empty. Only the fixed-position layout fills it.
          TipoDeGuia = ""
          'r-Data da apuração
          Apuracao = Funções.FExtrairTexto(wRegistro, 8, "amd")
          'SE 1-PF (Pessoa física), SE 2-PJ (Pessoa jurídica):
          PercentualSimples = Funções.FExtrairTexto(wRegistro, 2, 2)
          ' Read as text, so leading zeros and letters are kept for the reference box.
          NumeroReferencia = Funções.FExtrairTexto(wRegistro, 17, "")
          'SE 1-PF (Pessoa física), SE 2-PJ (Pessoa jurídica):
          VrReceita = Funções.FExtrairTexto(wRegistro, 13, 2)
          ' The trailing filler here is 91 characters, against 81 in the GPS layout, after a
          ' 40-character tomador name.
          UsoEmpresa = Funções.FExtrairTexto(wRegistro, 80, "")
          UsoFuturo = Funções.FExtrairTexto(wRegistro, 91, "")
          ' The same end-of-record test as in the GPS branch sets Adaptado.
          If wRegistro = "" Then StatusRegistro = eStatusRegistro.Adaptado
        End If
      End If

    Catch ex As Exception
    End Try
  End Sub

  '----------------------------------------------------------------------------------------------------------------
  '
  '----------------------------------------------------------------------------------------------------------------
  Shared Function DarfGpsHtml(cDarfGps As DarfGps) As String
    ' Filled by exactly one of the two template chains below.
    Dim vHtml As String
    ' The gross revenue line is appended after a blank line only when VrReceita is positive. The
    ' "###,###,##0.00" pattern uses the current culture's separators, so 1234.5 renders as
    ' 1,234.50 or 1.234,50.
    Dim fwVrReceita As String = If(cDarfGps.VrReceita > 0, String.Format("<br /><br />Receita bruta: R$ {0}", Format(cDarfGps.VrReceita, "###,###,##0.00")), "")
    ' DARF template. Each [Name] token is replaced by a field, and [L] marks a line break. The
    ' class names refer to the styles emitted by IDarfGpsHtml, so renaming a class in one place
    ' breaks the layout.
    Dim _wModelo0 As String =
    "    <table class='mb100 w780'>[L]" &
    "      <tr><td class='w80 brn' rowspan=3><img style='width: 80px;' src='http://www.imagens.example/brasaop.jpeg' /></td>[L]" &
    "          <td class='bln bbn' rowspan=2><b>MINISTÉRIO DA FAZENDA</b><br />[L]" &
    "              SECRETARIA DA RECEITA FEDERAL DO BRASIL<br />[L]" &
    "              Documento de Arrecadação de Receitas Federais</td>[L]" &
    "          <td class='h20 w170'><b>02</b> Período de Apuração</td>[L]" &
    "          <td class='w170 c'>[Apuracao]</td></tr>[L]" &
    "      <tr><td class='h20'><b>03</b> Número CPF ou CNPJ</td>[L]" &
    "          <td class='c'>[CpfCnpj]</td></tr>[L]" &
    "      <tr><td class='h20 f18 btn bln'>DARF</td>[L]" &
    "          <td><b>04</b> Código da Receita</td>[L]" &
    "          <td class='c'>[CodigoReceita]</td></tr>[L]" &
    "      <tr><td rowspan=2 colspan=2 class='t'><b>01</b> Nome / Telefone[L]" &
    "          <div style='padding-top: 10px; padding-left: 25px;'>[Nome]<br />[Telefone]</div></td>[L]" &
    "          <td class='h20'><b>05</b> Número de Referência</td>[L]" &
    "          <td class='c'>[NumeroReferencia]</td></tr>[L]" &
    "      <tr><td class='h20'><b>06</b> Data de Vencimento</td>[L]" &
    "          <td class='c'>[Vencimento]</td></tr>[L]" &
    "      <tr><td rowspan=5 colspan=2 class='t'>[L]" &
    "          <table class='n'>[L]" &
    "            <tr><td class='n h20'>Atenção:</td><td colspan=3 class='n'>- Preenchimento, conforme Instrução Normativa: RFB 736/07</td></tr>[L]" &
    "            <tr><td class='n h20'></td><td colspan=3 class='n'>- Fica vedado o recolhimento de valor inferior a R$ 10,00</td></tr>[L]" &
    "            <tr><td class='n h20'></td><td colspan=3 class='n'>&nbsp;</td></tr>[L]" &
    "            <tr><td class='n h20'></td><td colspan=3 class='n'>[TipoDarf][VrReceita]</td></tr>[L]" &
    "          </table>[L]" &
    "          </td>[L]" &
    "          <td class='h20'><b>07</b> Valor do Principal</td>[L]" &
    "          <td class='r'>[VrPrincipal]</td></tr>[L]" &
    "      <tr><td class='h20'><b>08</b> Valor da Multa</td>[L]" &
    "          <td class='r'>[VrMulta]</td></tr>[L]" &
    "      <tr><td><b>09</b> Valor dos Juros e/ou<br />&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Encargos DL-1025/69</td>[L]" &
    "          <td class='r'>[VrJuros]</td></tr>[L]" &
    "      <tr><td class='h20'><b>10</b> Valor Total</td>[L]" &
    "          <td class='r'>[VrTotal]</td></tr>[L]" &
    "      <tr><td colspan=2 class='t h50'><b>11</b> Autenticação bancária (somente 1ª e 2ª vias)</td></tr>[L]" &
    "    </table>[L]"

    ' GPS template. It has no reference number or multa/juros slots, but adds address,
    ' competência, other entities and charges.
    Dim _wModelo1 As String =
    "    <table class='mb100 w780'>[L]" &
    "      <tr><td class='w80 brn' rowspan=3><img style='width: 80px;' src='http://www.imagens.example/previdencia.jpeg' /></td>[L]" &
    "          <td class='bln bbn' rowspan=2><b>MINISTÉRIO DA PREVIDÊNCIA SOCIAL - MPS</b><br />[L]" &
    "              INSTITUTO NACIONAL DO SEGURO SOCIAL - INSS<br />[L]" &
    "              SECRETARIA DA RECEITA PREVIDENCIÁRIA - SRP</td>[L]" &
    "          <td class='h20 w170'><b>3</b>-Código de pagamento</td>[L]" &
    "          <td class='w170 c'>[CodigoReceita]</td></tr>[L]" &
    "      <tr><td class='h20'><b>4</b>-Competência</td>[L]" &
    "          <td class='c'>[Competencia]</td></tr>[L]" &
    "      <tr><td class='btn bln'><b>GUIA DA PREVIDÊNCIA SOCIAL - GPS</b></td>[L]" &
    "          <td><b>5</b>-Identificador</td>[L]" &
    "          <td class='c'>&nbsp;</td></tr>[L]" &
    "      <tr><td rowspan=2 colspan=2 class='t'>1-Nome ou razão social / fone / endereço[L]" &
    "          <div style='padding-top: 10px; padding-left: 25px;'>[CpfCnpj]<br />[Nome]<br />[Telefone]<br />[Endereco]<br />[Bairro] [Cidade]-[Estado]<br />2-Vencimento: [Vencimento]</div></td>[L]" &
    "          <td class='h20'><b>6</b>-Valor do INSS</td>[L]" &
    "          <td class='r'>[VrPrincipal]</td></tr>[L]" &
    "      <tr><td class='h20'><b>7</b>-</td>[L]" &
    "          <td class='c'>&nbsp;</td></tr>[L]" &
    "      <tr><td rowspan=5 colspan=2 class='t'>[L]" &
    "          <table class='n'>[L]" &
    "            <tr><td colspan=4 class='n'>ATENÇÃO:</td></tr>[L]" &
    "            <tr><td colspan=4 class='n'>&nbsp;</td></tr>[L]" &
    "            <tr><td colspan=4 class='n'>É vedada a utiização de GPS para recolhimento de receita de valor inferior</td></tr>[L]" &
    "            <tr><td colspan=4 class='n'>ao estipulado em resolução publicada pelo INSS. A receita que resultar</td></tr>[L]" &
    "            <tr><td colspan=4 class='n'>valor inferior deverá ser adicionada à contribuição ou importância</td></tr>[L]" &
    "            <tr><td colspan=4 class='n'>correspondente nos meses subsequentes, até que o total seja igual ou</td></tr>[L]" &
    "            <tr><td colspan=4 class='n'>superior ao valor mínimo fixado.</td></tr>[L]" &
    "          </table>[L]" &
    "          </td>[L]" &
    "          <td class='h20'><b>8</b>-</td>[L]" &
    "          <td class='r'>&nbsp;</td></tr>[L]" &
    "      <tr><td class='h20'><b>9</b>Valor outras entidades</td>[L]" &
    "          <td class='r'>[VrOutros]</td></tr>[L]" &
    "      <tr><td><b>10</b>-ATM/multa e juros</td>[L]" &
    "          <td class='r'>[VrEncargos]</td></tr>[L]" &
    "      <tr><td class='h20'><b>11</b>-Total</td>[L]" &
    "          <td class='r'>[VrTotal]</td></tr>[L]" &
    "      <tr><td colspan=2 class='t h50'><b>11</b> Autenticação bancária (somente 1ª e 2ª vias)</td></tr>[L]" &
    "    </table>[L]"

    ' Uses the same type test as the constructor, so a slip parsed as GPS always gets the GPS
    ' template.
    If cDarfGps.TributoId = 7 Then
      ' The GPS due-date slot is filled from Pagamento, because the GPS parse never sets
      ' Vencimento. "#0000" pads the code to four digits (7 becomes "0007"). Competencia shows as
      ' a two-digit month, a slash and the year.
      vHtml = _wModelo1.Replace("[L]", vbCrLf) _
      .Replace("[CpfCnpj]", Funções.FCpfCnpj(cDarfGps.Pessoa, cDarfGps.CpfCnpj, False)) _
      .Replace("[Nome]", cDarfGps.Nome) _
      .Replace("[Telefone]", cDarfGps.Telefone) _
      .Replace("[Endereco]", cDarfGps.Endereco) _
      .Replace("[Bairro]", cDarfGps.Bairro) _
      .Replace("[Cidade]", cDarfGps.Cidade) _
      .Replace("[Estado]", cDarfGps.Estado) _
      .Replace("[Vencimento]", cDarfGps.Pagamento.ToShortDateString) _
      .Replace("[CodigoReceita]", Format(cDarfGps.CodigoReceita, "#0000")) _
      .Replace("[Competencia]", String.Format("{0}/{1}", cDarfGps.Competencia.Month.ToString.PadLeft(2, "0"), cDarfGps.Competencia.Year.ToString)) _
      .Replace("[VrPrincipal]", Format(cDarfGps.VrPrincipal, "###,###,##0.00")) _
      .Replace("[VrOutros]", Format(cDarfGps.VrOutros, "###,###,##0.00")) _
      .Replace("[VrEncargos]", Format(cDarfGps.VrEncargos, "###,###,##0.00")) _
      .Replace("[VrTotal]", Format(cDarfGps.VrTotal, "###,###,##0.00"))

    Else
      ' DARF slips carry no address, so only name and phone are placed. Dates use the current
      ' culture's short date format.
      vHtml = _wModelo0.Replace("[L]", vbCrLf) _
     .Replace("[Nome]", cDarfGps.Nome) _
     .Replace("[Telefone]", cDarfGps.Telefone) _
     .Replace("[TipoDarf]", cDarfGps.TipoDeGuia) _
     .Replace("[VrReceita]", fwVrReceita) _
     .Replace("[Apuracao]", cDarfGps.Apuracao.ToShortDateString) _
     .Replace("[CpfCnpj]", Funções.FCpfCnpj(cDarfGps.Pessoa, cDarfGps.CpfCnpj, False)) _
     .Replace("[CodigoReceita]", Format(cDarfGps.CodigoReceita, "#0000")) _
     .Replace("[NumeroReferencia]", cDarfGps.NumeroReferencia) _
     .Replace("[Vencimento]", cDarfGps.Vencimento.ToShortDateString) _
     .Replace("[VrPrincipal]", Format(cDarfGps.VrPrincipal, "###,###,##0.00")) _
     .Replace("[VrMulta]", Format(cDarfGps.VrMulta, "###,###,##0.00")) _
     .Replace("[VrJuros]", Format(cDarfGps.VrJuros, "###,###,##0.00")) _
     .Replace("[VrTotal]", Format(cDarfGps.VrTotal, "###,###,##0.00"))
    End If
    ' Returns one slip's table only; the caller must wrap it with IDarfGpsHtml and FDarfGpsHtml to
    ' get a complete page.
    Return vHtml
  End Function

  '---------------
  Shared Function IDarfGpsHtml() As String
    ' Emits the document head and opens body. The CSS classes here are the ones both slip
    ' templates rely on, and .FF is the page-break class used by QDarfGpsHtml.
    Dim vHtml As String =
      "<!DOCTYPE html>[L]" &
      "<html lang='pt-BR'>[L]" &
      "  <head>[L]" &
      "    <meta charset='utf-8' />[L]" &
      "    <title>DARF_GPS</title>[L]" &
      "    <style>[L]" &
      "      @charset 'UTF-8';[L]" &
      "      @page    {margin: 1cm; size: portrait}[L]" &
      "      .FF      {page-break-after:always;}[L]" &
      "      *        {font-size: 10pt;}[L]" &
      "      table    {border-collapse: collapse;}[L]" &
      "      td       {border: 1px solid black; padding: 5px;}[L]" &
      "      *.n      {border: 0px; padding: 0px;}[L]" &
      "      *.t      {vertical-align: text-top;}[L]" &
      "      *.l      {text-align: left;}[L]" &
      "      *.c      {text-align: center;}[L]" &
      "      *.r      {text-align: right;}[L]" &
      "      *.j      {text-align: justify;}[L]" &
      "      *.btn    {border-top: none;}[L]" &
      "      *.bbn    {border-bottom: none;}[L]" &
      "      *.bln    {border-left: none;}[L]" &
      "      *.brn    {border-right: none;}[L]" &
      "      *.f18    {font-size: 18pt;}[L]" &
      "      *.h20    {height: 20px;}[L]" &
      "      *.h50    {height: 50px;}[L]" &
      "      *.mb100  {margin-bottom: 100px;}[L]" &
      "      *.w80    {width: 80px;}[L]" &
      "      *.w170   {width: 170px;}[L]" &
      "      *.w780   {width: 780px;}[L]" &
      "    </style>[L]" &
      "  </head>[L]" &
      "  <body>[L]"

    ' [L] is turned into CRLF so the emitted HTML has one element per line.
    Return vHtml.Replace("[L]", vbCrLf)
  End Function

  '---------------
  Shared Function QDarfGpsHtml() As String
    ' An empty heading with class FF forces a page break after it, so calling this between slips
    ' prints each slip on its own page.
    Dim vHtml As String =
      "    <h6 class='FF'></h6>[L]"

    Return vHtml.Replace("[L]", vbCrLf)
  End Function

  '---------------
  Shared Function FDarfGpsHtml() As String
    ' Closes the body and html elements opened by IDarfGpsHtml, so it must be emitted last.
    Dim vHtml As String =
      "  </body>[L]" &
      "</html>[L]"

    Return vHtml.Replace("[L]", vbCrLf)
  End Function

End Class
