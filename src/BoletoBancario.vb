Public Class BoletoBancario
    Dim iBanco As Integer                           ' Índice de dBancoNumero
#Region "Cedente"
    Public Property BancoNumero As Integer
    Public Property BancoNumeroDv As String         ' Número do Banco Dv, buscado da lista auxiliar
    Public Property BancoNome As String             ' Nome do Banco, buscado da lista auxiliar
    Public Property Agencia As Integer              ' Número da Ag
    Public Property AgenciaDv As String             ' Dv da ag
    Public Property Conta As Long                   ' Conta Corrente
    Public Property ContaDv As String               ' Dv da C/C
    Public Property Carteira As Integer
    Public Property Cobranca As Integer             ' Formato de cobrança
    Public Property TipoDoc As String = "RECIBO"
    Public Property EspecieDoc As String = "RC"
    Public Property NumeroDoc As String             ' Número do doc, Pedido, NF, Docto, Recibo, etc...
    Public Property NomeCedente As String           ' Nome do cedente
    Public Property CodCedente As String            ' Código do cedente, pode ser algo fixo
    Public Property NossoNumero As String           ' ID da cobrança
#End Region

#Region "Cobrança"
    Public Property Moeda As Integer = 9            ' 9 = Real
    Public Property MoedaNome As String = "R$"      ' Mods devem enviar o Símbolo da moeda, quando Moeda <> Real
    Public Property Valor As Decimal                ' Valor bruto
    Public Property PcMulta As Decimal              ' % Multa por atraso
    Public Property VrMulta As Decimal              ' Valor de multa, calculado com base em Valor e PcMulta
    Public Property PcMora As Decimal               ' % Também % Multa por atraso, mas calculado diariamente
    Public Property VrMora As Decimal               ' Valor de multa di ária, calculado com base em Valor e PcMora
    Public Property DescPagtoEmDia As Decimal       ' Desconto concedido em caso de pagto "EM DIA"
    Public Property Vencimento As Date              ' Data do vencimento
    Public Property Banner As String                ' Tarja no topo informando, em locais próprios, situações atípicas de existência do boleto. Ex: Cancelado em 24-11-2022 por...
    Public Property Descricao As String             ' Campo livre para a loja informar algo relevante sobre o boleto.
    Public Property Instrucoes As String            ' Instruções do boleto para o banco. Ex: Não receber após uma dada data, etc...
    Public Property QrCodeUrl As String             ' Endereço para acesso ao pagto do boleto online. Versao HTML
    Public Property QrCodeCopiaCola As String       ' Endereço para pagto do boleto online. Versão PIX copia e cola
    Public Property ImgSrc As String                ' Start da date url para img do QrCode
#End Region

#Region "Pagador"
    Public Property PagadorPessoa As Integer        ' 1=PF; 2=PJ
    Public Property PagadorCpfCnpj As Long          ' CPF ou CNPJ como número interior de 14 posições
    Public Property PagadorCpfCnpjStr As String     ' CPF ou CNPJ já formatado com máscara e justificado à esquerda
    Public Property PagadorNome As String           ' Nome do pagador                
    Public Property PagadorEndereco As String       ' Endereço do pagador
    Public Property PagadorNumero As Integer        ' Número, para facilitar a entrega física do boleto
    Public Property PagadorCompl As String          ' Complemento do endereço
    Public Property PagadorBairro As String         ' Bairro do endereço
    Public Property PagadorCidade As String
    Public Property PagadorEstado As String
    Public Property PagadorCep As String
    Public Property PagadorEmail As String
#End Region

#Region "Código de Barras"
    Public Property AtualizarPara As Date           ' Data do novo vencimento do boleto, em caso de vencimento não respeitado
    Public Property CodigoBarras As String          ' Número com 44 dígitos verificadores
    Public Property CodigoBarrasGif As String       ' Imagem
    Public Property CodigoBarrasCiaitft As String   ' Imagem
    Public Property LinhaDigitavel As String        ' Linha numérica para pagto Online
#End Region

#Region "Métodos"
    Public Sub MontaBoleto(Optional PrazoRecebimentoAposVencimento As Integer = -1, Optional ComObsProtestar As Boolean = False)
        Dim dVct As Date = Vencimento
        ' BancoNumero must be present in lBancoNumero; otherwise IndexOf returns -1 and the next
        ' lookup throws.
        iBanco = Publico.lBancoNumero.IndexOf(BancoNumero.ToString)
        BancoNumeroDv = Publico.lBancoNumeroDv(iBanco)
        BancoNome = Publico.lBancoNome(iBanco)
        CodCedente = JalviRenFunctions.FAgenciaCodigoCedente(BancoNumero, Agencia, AgenciaDv, Conta, ContaDv, Cobranca)
        ' Example: Valor 1000.00 with PcMulta 2 gives VrMulta 20.00, and with PcMora 0.033 gives
        ' VrMora 0.33 per day.
        VrMulta = Funções.FRound(Valor * (PcMulta / 100), 2)
        VrMora = Funções.FRound(Valor * (PcMora / 100), 2)

        ' Avança até o próximo dia útil, considerando os feriados fixos
        Do
            ' dVct is used only to decide whether the slip is overdue, so a due date on a holiday
            ' is not late until the next working day. Vencimento itself is not moved.
            If Funções.FDiaUtil(dVct, Publico.aFeriadosFixos) Then Exit Do
            dVct = dVct.AddDays(1)
        Loop
        ' Verifica se vencimento prevê Mora ou PagtoEmDia
        If AtualizarPara = Nothing Or dVct >= Today.Date Then
            ' Na data do vencimento ainda é possível receber, usando Mora
            Instrucoes = If(VrMulta = 0 And VrMora = 0, "", String.Format("&nbsp;- Ap&oacute;s {1} cobrar {2}{3}{4}<br />{0}", vbCrLf,
                                                                       Vencimento.ToShortDateString,
                                                                       If(VrMulta = 0, "", String.Format("multa de R$ {0}", Format(VrMulta, "###,##0.00"))),
                                                                       If(VrMulta = 0 Or VrMora = 0, "", " mais "),
                                                                       If(VrMora = 0, "", String.Format("mora di&aacute;ria de R$ {0}", Format(VrMora, "###,##0.00")))))
            ' The discount line is written only while the slip is still on time. It is dropped
            ' once the charges are built into the amount.
            If DescPagtoEmDia > 0 Then Instrucoes += String.Format("&nbsp;- At&eacute; {1} conceder desconto de R$ {2}<br />{0}", vbCrLf, Vencimento.ToShortDateString, Format(DescPagtoEmDia, "###,###,##0.00"))
        Else
            ' Venceu; multa e mora são incorporadas ao valor
            PrazoRecebimentoAposVencimento = 0
            ' Days are counted from the original Vencimento, not from dVct. Example: 1000.00 +
            ' 20.00 + 0.33 × 5 days = 1021.65.
            Valor += VrMulta + (VrMora * AtualizarPara.Subtract(Vencimento).Days)
            ' From here on, the instructions and the barcode use the new date and amount.
            Vencimento = AtualizarPara
            ' The charges are now part of Valor, so they are zeroed to avoid being quoted as due
            ' again.
            VrMulta = 0
            VrMora = 0
        End If
        ' Recebimento após o vencimento (prazo adicional)
        If PrazoRecebimentoAposVencimento >= 0 Then
            ' The default of -1 leaves this line out. An overdue slip always gets it, because the
            ' prazo was forced to 0 above.
            Instrucoes += String.Format("&nbsp;- N&atilde;o receber ap&oacute;s {1}<br />{0}", vbCrLf, Vencimento.AddDays(PrazoRecebimentoAposVencimento).ToShortDateString)
        End If
        If ComObsProtestar Then Instrucoes += String.Format("&nbsp;- Ap&oacute;s {1} sujeito a protesto{0}", vbCrLf, Vencimento.ToShortDateString)
        ' Gera código de barras
        CodigoBarras = JalviRenFunctions.FCodigoBarras(BancoNumero, Moeda, Vencimento, Valor, Carteira, Cobranca, NossoNumero, Agencia, Conta, ContaDv)
        CodigoBarrasGif = JalviRenFunctions.FCodigoBarrasGif(CodigoBarras)
        CodigoBarrasCiaitft = JalviRenFunctions.FCodigoBarrasCiaitft(CodigoBarras)
        LinhaDigitavel = JalviRenFunctions.FLinhaDigitavel(CodigoBarras)
        ' Formata CPF ou CNPJ
        PagadorCpfCnpjStr = If(PagadorPessoa = 1, "CPF: ", "CNPJ: ") & Funções.FFormat(PagadorCpfCnpj, If(PagadorPessoa = 1, "###.###.###-##", "##.###.###/####-##"), True, False)
    End Sub
#End Region

End Class
