' Holds the field tables of a search form over TB_CRF records. For each searchable field, parallel
' arrays give its caption, SQL column, optional input prompt, grouping query template and column
' style string. The grouping templates count records and sum CrfVrCorrida per value of the chosen
' column, joining TB_CLD for names. aSelectQrus holds two detail listings, and aDvwFormaPagto
' holds a monthly breakdown by payment form. The constructor builds the designer controls and
' Dispose releases them.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.IO.Ports
Imports System.Windows.Forms

Partial Public Class FRMCRFC1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each template is a one-element array literal indexed at 0, so the field holds just that
    ''' string. {1} completes the Crf column name and alias, {2} sits after FROM/JOIN where a filter
    ''' goes, and {0} lies between the statement's lines. One template serves both Data and Prefixo:
    ''' with {1}=Data it selects CrfData[Data] and groups by CrfData.
    ''' </summary>
    Dim SelectDataPrefixo As String = {"select Crf{1}[{1}],count(1)[quant],sum(CrfVrCorrida)[valor] from TB_CRF{0}{2}       group by Crf{1}{0}       order by Crf{1}"}(0)
    Dim SelectContrato As String = {"select Crf{1}[{1}], count(1)[quant], sum(CrfVrCorrida)[valor], CldNomeFantasia[empresa] from TB_CRF{0}       left join TB_CLD on CldContrato=CrfContrato{0}{2}       group by Crf{1}, CldNomeFantasia{0}       order by Crf{1}"}(0)
    ''' <summary>
    ''' RtDestino and RtOrigem join TB_CLD on CldIdTransbordo instead of the contract and add
    ''' contrato and nome columns.
    ''' </summary>
    Dim SelectRtDestino As String = {"select Crf{1}[{1}],count(1)[quant],sum(CrfVrCorrida)[valor], CldContrato[contrato], CldNomeFantasia[nome] from TB_CRF{0}       left join TB_CLD on CldIdTransbordo=CrfRtDestino{0}{2}       group by Crf{1}, CldContrato, CldNomeFantasia{0}       order by Crf{1}"}(0)
    Dim SelectRtOrigem As String = {"select Crf{1}[{1}],count(1)[quant],sum(CrfVrCorrida)[valor], CldContrato[contrato], CldNomeFantasia[nome] from TB_CRF{0}       left join TB_CLD on CldIdTransbordo=CrfRtOrigem{0}{2}       group by Crf{1}, CldContrato, CldNomeFantasia{0}       order by Crf{1}"}(0)
    ''' <summary>
    ''' Groups and orders by CrfPrestador literally, so {1} must be Prestador for the selected
    ''' column to match the grouping.
    ''' </summary>
    Dim SelectPrestador As String = {"select Crf{1}[{1}], count(1)[quant], sum(CrfVrCorrida)[valor], CldNomeFantasia[cooperativa] from TB_CRF{0}       left join TB_CLD on CldContrato=CrfPrestador{0}{2}       group by CrfPrestador, CldNomeFantasia{0}       order by CrfPrestador"}(0)
    ''' <summary>
    ''' The two listings have the same columns in a different order. {1} goes before the first
    ''' column, {2} after the joins, and {3} is the ORDER BY list. pagamento appears only when
    ''' DbtSItuacao is 2, vr.qru and valor MOT fall back to CrfVrCorrida when null, and url is empty
    ''' when no TB_IBL row matches.
    ''' </summary>
    Dim aSelectQrus As String() = New String() {
        "select {1}CrfQru[qru], CrfQruId[qru id], CrfQruOrigem[qru origem], CrfQruDestino[qru destino], CrfVoucher[voucher], CrfDeposito[depósito], CrfContrato[contrato], CrfFatura[fatura],{0}       DbtVencimento[vencimento], case when DbtSItuacao=2 then DbtPagamento else null end[pagamento], CrfPrefixo[prefixo], CrfUnidade[unidade], CrfPrefixoQru[pref qru], CrfVrCorrida[valor],{0}       isnull(CrfVrQruOrigem, CrfVrCorrida)[vr.qru], isnull(CrfVrMotorista, CrfVrCorrida)[valor MOT], CrfVrDesconto[desc.MOT], CrfVrDescontoCli[desc.CLI], CrfSituacao[situação], CrfData[data],{0}       CrfInicio[início], CrfTermino[término], CrfKmTotal[km], CrfMatricula[matrícula], CrfCc[cc], CrfUsuario[usuário], CrfOrigem[origem], CrfDestino[destino],{0}       CrfPrestador[prestador], CrfTipoQru[tipo QRU], CrfEmitente[emitente], CrfTipoBol[tipo bol], CrfFormaPagto[forma pagto], CrfRtOrigem[RT origem], CrfRtDestino[RT destino],{0}       CrfBoleto[boleto], CrfExtra1[extra1], CrfExtra2[extra2], CrfPerfil[perfil dep], CrfTpDepositante[tipo dep], CrfDepositante[matr dep], CrfObs[obs], isnull(EprImgSrc+IblUrl,'')[url] from TB_CRF{0}       left join TB_EPR on EprEmpresa=1{0}       left join TB_IBL on IblId=CrfId{0}       left join TB_DBT on DbtEmpresa=CrfEmpresaFtr and DbtTipo=1 and DbtDocumento=CrfFatura{0}{2}       order by {3}",
        "select {1}CrfData[data], CrfVoucher[voucher], CrfQru[qru], CrfPrefixo[prefixo], CrfVrCorrida[valor], CrfFatura[fatura], CrfSituacao[situação], CrfExtra1[solicitante], CrfUsuario[usuário],{0}       CrfOrigem[origem], CrfDestino[destino], CrfQruId[qru id], CrfQruOrigem[qru origem], CrfQruDestino[qru destino], CrfDeposito[depósito], CrfContrato[contrato], DbtVencimento[vencimento],{0}       case when DbtSItuacao=2 then DbtPagamento else null end[pagamento], CrfUnidade[unidade], isnull(CrfVrQruOrigem, CrfVrCorrida)[vr.qru], isnull(CrfVrMotorista, CrfVrCorrida)[valor mot],{0}       CrfVrDesconto[desc.MOT], CrfVrDescontoCli[desc.CLI], CrfInicio[início], CrfTermino[término], CrfKmTotal[km], CrfMatricula[matrícula], CrfCc[cc], CrfPrestador[prestador],{0}       CrfTipoQru[tipo QRU], CrfEmitente[emitente], CrfTipoBol[tipo bol], CrfFormaPagto[forma pagto], CrfRtOrigem[RT origem], CrfRtDestino[RT destino], CrfBoleto[boleto],{0}       CrfExtra1[extra1], CrfExtra2[extra2], CrfPerfil[perfil dep], CrfTpDepositante[tipo dep], CrfDepositante[matr dep], CrfObs[obs], isnull(EprImgSrc+IblUrl,'')[url] from TB_CRF{0}       left join TB_EPR on EprEmpresa=1{0}       left join TB_IBL on IblId=CrfId{0}       left join TB_DBT on DbtEmpresa=CrfEmpresaFtr and DbtTipo=1 and DbtDocumento=CrfFatura{0}{2}       order by {3}"}
    ''' <summary>Index of CampoCbx, parallel to aCampo.</summary>
    Enum EPesquisar
        Contrato
        Data
        Prefixo
        Corrida
        Boleto
        RtDestino
        RtOrigem
        QruId
        Prestador
    End Enum
    ''' <summary>
    ''' aCampo, aCampoSql, aInputBox, aSelect and aStyle must stay in EPesquisar order. For example,
    ''' QruId = 7 picks "QRU ID", CrfQruId, the corridas prompt, "-- QruId" and an empty style.
    ''' </summary>
    Dim aCampo As String() = {"Contrato", "Data", "Prefixo", "Corrida", "Boleto", "RtDestino", "RtOrigem", "QRU ID", "Prestador"}
    Dim aCampoSql As String() = {"CrfContrato", "CrfData", "CrfPrefixo", "CrfQru", "CrfBoleto", "CrfRtDestino", "CrfRtOrigem", "CrfQruId", "CrfPrestador"}
    ''' <summary>
    ''' Only Corrida, Boleto and QruId have a prompt, and at those positions aSelect holds a SQL
    ''' comment and aStyle is empty instead of a grouping query.
    ''' </summary>
    Dim aInputBox As String() = {"", "", "", "Números das corridas:", "Números dos boletos:", "", "", "Números das corridas:", ""}
    ''' <summary>
    ''' Field initializers run in declaration order, so the Select templates must be declared above
    ''' this line or these entries would be Nothing.
    ''' </summary>
    Dim aSelect As String() = {SelectContrato, SelectDataPrefixo, SelectDataPrefixo, "-- Qru", "-- Boleto", SelectRtDestino, SelectRtOrigem, "-- QruId", SelectPrestador}
    ''' <summary>
    ''' Each entry has one |-separated token per result column of its aSelect query: Contrato has
    ''' four, Data three and RtDestino five.
    ''' </summary>
    Dim aStyle As String() = {"I|I|V║75|T", "D|I|V║75", "I|I|V║75", "", "", "I|I|V║75|I|T", "I|I|V║75|I|T", "", "I|I|V║75|T"}
    ''' <summary>
    ''' Takes characters 4 to 10 of style 103 (dd/mm/yyyy), giving mm/yyyy. A null CrfFormaPagto is
    ''' looked up in TB_OCR as '0', rows with a zero value are skipped, and {3} appends conditions
    ''' after CrfVrCorrida&gt;0. "TC|T|I|V" has one token for each of the four columns.
    ''' </summary>
    Dim aDvwFormaPagto As String() = {"select  substring(convert(varchar(10), CrfData, 103),4,7)[mês/ano], OcrOcorrencia[forma pagto], count(1)[quant], sum(CrfVrCorrida)[valor] from TB_CRF{0}        left join TB_OCR on OcrTabela='aFormaPagto' and OcrChave=convert(varchar(max), isnull(CrfFormaPagto,'0')){0}        where CrfVrCorrida>0{3}{0}        group by year(CrfData), month(CrfData), substring(convert(varchar(10), CrfData, 103),4,7), OcrOcorrencia{0}        order by year(CrfData), month(CrfData), [forma pagto]{0}",
        "---", "TC|T|I|V", "", "tag"}
    Dim cDepositoLiberado As String = "Depósito liberado"
    Dim cComissionadasTag As String = "Comissionadas"

    ''' <summary>
    ''' InitializeComponent creates the designer controls and must run before any of them are used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is Nothing when the designer created none, and disposing is False on the
            ' finalizer path, where managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is released even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
End Class
