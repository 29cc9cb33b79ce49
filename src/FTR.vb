Imports System.Data.SqlClient

''' <summary>
''' Holds one TB_FTR invoice row. A filled instance comes from the two-argument constructor, and tax
''' recalculation is done by the shared FFtrVerificarTributos.
''' </summary>
Public Class FTR
    Public Property Empresa                    As Integer
    ''' <summary>
    ''' Together with Empresa it forms the key used by the constructor query and by every statement
    ''' in the FFtrVerificarTributos batch, including the final TB_FTR update.
    ''' </summary>
    Public Property Fatura                     As Integer
    Public Property Nf                         As Integer
    ''' <summary>
    ''' The batch joins TB_CLD on this contract to read CldAliqCofins. When no TB_CLD row matches,
    ''' the rate falls back to 0.00 and the first COFINS value computed is 0.
    ''' </summary>
    Public Property Contrato                   As Integer
    Public Property Cc                         As String
    Public Property QtBoletos                  As Integer
    ''' <summary>
    ''' The batch treats VrCorridas minus VrConveniadas as the amount charged with PcAdm. Example:
    ''' VrCorridas 1200 and VrConveniadas 200 give 1000, and with PcAdm 5 the fee is round(1000 ×
    ''' 0.05, 2) = 50.00, saved as item 123.
    ''' </summary>
    Public Property VrCorridas                 As Decimal
    Public Property VrEmpresa1                 As Decimal
    Public Property VrEmpresa2                 As Decimal
    ''' <summary>
    ''' The batch multiplies this by PcConveniadas/100 for its own fee, so 200 with PcConveniadas 10
    ''' gives 20.00. The full 200 also enters VrBruto, and PcDesc applies to it together with the
    ''' own amount, which together equal the full VrCorridas.
    ''' </summary>
    Public Property VrConveniadas              As Decimal
    Public Property VrExtras                   As Decimal
    Public Property VrTxEmpresa1               As Decimal
    Public Property VrTxEmpresa2               As Decimal
    Public Property VrTxConveniadas            As Decimal
    ''' <summary>
    ''' The batch subtracts this fixed discount from VrBruto and also saves it unchanged as item
    ''' 432, separately from the percentage discount saved as item 431.
    ''' </summary>
    Public Property VrDesconto                 As Decimal
    Public Property VrDebitoAnt                As Decimal
    Public Property VrCreditoAnt               As Decimal
    ''' <summary>
    ''' The batch recomputes this sum without writing it back to TB_FTR. Continuing the VrCorridas
    ''' example with PcDesc 2, TarifaEnvio 3, TarifaBoleto 2, VrDesconto 10 and 30 of summed
    ''' CrfTxCorridaCli gives 1000 + 50 + 200 + 20 + 30 + 3 + 2 − 10 − round(1200 × 0.02, 2) =
    ''' 1271.00. Every tax below is derived from this figure.
    ''' </summary>
    Public Property VrBruto                    As Decimal
    ''' <summary>
    ''' Outside the 'P' setting, the batch withholds this when 'Reter tributos' is 'S' with Tributos
    ''' 2 or 3, or 'N' with Tributos other than 1. The base is round(VrBruto × 0.60, 2) and the
    ''' value is round(base × 0.015, 2), so 1271.00 gives 762.60 and then 11.44. A result below the
    ''' 'Valor mínimo DARF' setting becomes 0.00, and with 'S' and Tributos 5 it is forced to 0.
    ''' </summary>
    Public Property VrIrrf                     As Decimal
    ''' <summary>
    ''' The batch computes this only when the setting is 'S' and Tributos is 3 or 6. The base is
    ''' round(VrBruto × 0.30, 2) and the value is round(base × 0.11, 2), so 1271.00 gives 381.30 and
    ''' then 41.94. As with IRRF, a value under the minimum DARF becomes 0.00.
    ''' </summary>
    Public Property VrInss                     As Decimal
    ''' <summary>
    ''' Computed only when the setting is 'N' and Tributos is 3 or 4. It is taken on the whole
    ''' VrBruto, with a rate read from TB_OCR under a different key for each of those two values, so
    ''' a rate of 2 on 1271.00 gives 25.42. No minimum DARF applies. A missing TB_OCR row leaves the
    ''' rate at 0, and a non-numeric one fails the convert and makes the batch return 'ERRO'.
    ''' </summary>
    Public Property VrIss                      As Decimal
    ''' <summary>
    ''' Outside the 'P' setting, the batch sets this only when the setting is 'S', Tributos is 4 and
    ''' round(VrBruto × 0.05, 2) exceeds 5000.00, so VrBruto must be above about 100000. For
    ''' example, VrBruto 200000.00 gives a base of 10000.00 and a value of 65.00 here. PIS has no
    ''' minimum DARF check.
    ''' </summary>
    Public Property VrPis                      As Decimal
    ''' <summary>
    ''' For every non-'P' invoice the batch first computes round(VrBruto × CldAliqCofins/100, 2), so
    ''' 1271.00 at 3 gives 38.13, and a value below the minimum DARF becomes 0. In the 'S', Tributos
    ''' 4, base above 5000.00 case it is replaced by round(base × 0.03, 2), 300.00 for VrBruto
    ''' 200000.00, without the minimum check. This is the only rule that ignores the 'Reter
    ''' tributos' value, so a setting other than 'P', 'S' or 'N' yields COFINS alone.
    ''' </summary>
    Public Property VrCofins                   As Decimal
    ''' <summary>
    ''' Outside the 'P' setting this is nonzero only in the same 'S', Tributos 4, base above 5000.00
    ''' case as PIS, where it is round(base × 0.01, 2), 100.00 for VrBruto 200000.00. In that case
    ''' IRRF is also replaced by round(base × 0.015, 2), 150.00, and IRRF does keep the minimum DARF
    ''' check.
    ''' </summary>
    Public Property VrCsll                     As Decimal
    Public Property VrLiquido                  As Decimal
    Public Property VrAbatimento               As Decimal
    Public Property VrMultaMora                As Decimal
    ''' <summary>
    ''' The batch does not test this column. It decides whether the invoice is still open from
    ''' DbtVrPagamento on the TB_DBT row with DbtTipo 1 and DbtDocumento equal to this invoice.
    ''' </summary>
    Public Property VrPagamento                As Decimal
    Public Property VrReceber                  As Decimal
    Public Property Situacao                   As Integer
    Public Property Faturamento                As Date
    Public Property Vencimento                 As Date
    Public Property Pagamento                  As Date
    Public Property DtHrAlt                    As Date
    Public Property UsuarioFat                 As String
    Public Property UsuarioPgt                 As String
    Public Property UsuarioAlt                 As String
    Public Property Transportado               As String
    Public Property Previa                     As Boolean
    ''' <summary>
    ''' FFtrVerificarTributos sets FtrTributosOk to 1 when all its item saves return a status of
    ''' zero or more, and to NULL otherwise. It never touches an existing instance, so read the
    ''' invoice again with New to see the new value.
    ''' </summary>
    Public Property TributosOk                 As Boolean
    ''' <summary>
    ''' Stored as a percentage, because the batch divides it by 100, so 5 means 0.05 of the own
    ''' amount. A NULL column becomes 0 there, so no fee is charged.
    ''' </summary>
    Public Property PcAdm                      As Decimal
    ''' <summary>
    ''' Also a percentage divided by 100 in the batch. It applies to the own amount plus
    ''' VrConveniadas, never to fees or tariffs, and the rounded result is subtracted from VrBruto
    ''' and saved as item 431.
    ''' </summary>
    Public Property PcDesc                     As Decimal
    Public Property PcCom                      As Decimal
    Public Property PcDescVcto                 As Decimal
    ''' <summary>
    ''' With the 'P' setting, the batch passes this value, VrBruto and each tax's item code to
    ''' dbo.fPtrValor, and skips every rule and minimum below. Otherwise it selects which taxes
    ''' apply by comparing this value with 1 to 6. A NULL value fails every one of those
    ''' comparisons, which leaves COFINS as the only tax that can be nonzero.
    ''' </summary>
    Public Property Tributos                   As Integer
    ''' <summary>
    ''' Divided by 100 in the batch like PcAdm and applied only to VrConveniadas. A NULL column
    ''' yields a fee of 0.
    ''' </summary>
    Public Property PcConveniadas              As Decimal
    Public Property PcMulta                    As Decimal
    Public Property PcMora                     As Decimal
    ''' <summary>
    ''' The batch adds this in full to VrBruto and saves it unchanged as item 124. A NULL column
    ''' counts as 0.
    ''' </summary>
    Public Property TarifaEnvio                As Decimal
    Public Property ContaCredito               As Integer
    ''' <summary>
    ''' Treated the same way as TarifaEnvio, but saved as item 125.
    ''' </summary>
    Public Property TarifaBoleto               As Decimal
    Public Property TextoNf                    As String
    Public Property SequenciaRps               As Short
    Public Property CodigoVerificacao          As String
    Public Property NfEmitidaEm                As Date
    Public Property RemessaNf                  As Integer
    Public Property Cancelamento               As Date
    Public Property UsuarioCanc                As String
    Public Property ContratoNf                 As Integer
    Public Property RemessaNfGeradaPor         As String
    Public Property RemessaNfGeradaEm          As Date
    Public Property Repasse                    As Integer
    Public Property RepassadaEm                As Date
    Public Property RepassadaPor               As String
    Public Property Tipo                       As Integer

    Public Property FaturamentoDe              As Date
    Public Property FaturamentoAte             As Date
    Public Property PreviaGeradaEm             As Date
    Public Property GeradaWebPor               As String
    Public Property GeradaWebEm                As Date
    Public Property CanceladaWebPor            As String
    Public Property CanceladaWebEm             As Date

    Public Property UrlBoleto                  As String
    Public Property UrlFatura                  As String
    Public Property UrlResumo                  As String
    Public Property UrlXml                     As String

    ''' <summary>
    ''' CDFT is not filled by the constructor, so it stays Nothing after a read.
    ''' </summary>
    Public Property CDFT                       As List(Of DFT)

    ''' <summary>
    ''' This is 0 when no row was found and 1 after a successful read. Callers should check it
    ''' before using the other properties, because a failed read leaves them at their defaults.
    ''' </summary>
    Public Property StatusLeitura              As Integer

    ''' <summary>
    ''' Creates an empty instance with StatusLeitura 0 and every property at its default.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Reads the invoice row and sets the properties from its columns. If no row matches, nothing
    ''' is set except StatusLeitura, which stays 0.
    ''' </summary>
    Sub New(wEmpresa As Integer, wFatura As Integer)
        ' Both arguments are Integer, so the formatted text can only hold digits and an optional
        ' minus sign.
        Dim SqlCmd As String
        ' A company of 0 means "any company". The invoice number alone is searched, and the lowest
        ' FtrEmpresa wins when several companies share that number.
        If wEmpresa=0
            ' Example: invoice 500 stored under companies 2 and 7 gives the company 2 row, and
            ' Empresa then reads 2, not the 0 passed in.
            SqlCmd = String.Format("select top 1 * from TB_FTR where FtrFatura={0} order by FtrEmpresa", wFatura)
        Else
            ' With both keys fixed, an invoice stored only under another company is not found, and
            ' StatusLeitura stays 0.
            SqlCmd = String.Format("select top 1 * from TB_FTR where FtrEmpresa={0} and FtrFatura={1}", wEmpresa, wFatura)
        End If
        ' This is reset before the query, so it only reaches 1 when a row was actually read.
        Me.StatusLeitura=0
        ' ExecuteReader needs the shared connection to be open already. Nothing here opens it.
        Using SqlCommand As New SqlCommand(SqlCmd, JalviRenSql.Connection)
            ' Columns are fetched by name from select *, so every column named below must exist in
            ' TB_FTR. A missing one makes Item throw IndexOutOfRangeException, and that exception
            ' leaves New, so the caller never receives a half-filled object. The Using blocks
            ' still close the reader and dispose the command on that path.
            Using SqlReader As SqlDataReader = SqlCommand.ExecuteReader
                ' Read is called once, so at most one row is mapped, and top 1 already limits the
                ' result to that row.
                If SqlReader.Read() Then
                    Me.Empresa                    = FInteiro(SqlReader.Item("FtrEmpresa"                ))
                    Me.Fatura                     = FInteiro(SqlReader.Item("FtrFatura"                 ))
                    Me.Nf                         = FInteiro(SqlReader.Item("FtrNf"                     ))
                    Me.Contrato                   = FInteiro(SqlReader.Item("FtrContrato"               ))
                    Me.Cc                         = FTexto(SqlReader.Item("FtrCc"                       ))
                    Me.QtBoletos                  = FInteiro(SqlReader.Item("FtrQtBoletos"              ))
                    Me.VrCorridas                 = Fdecimal(SqlReader.Item("FtrVrCorridas"             ))
                    Me.VrEmpresa1                 = Fdecimal(SqlReader.Item("FtrVrEmpresa1"             ))
                    Me.VrEmpresa2                 = Fdecimal(SqlReader.Item("FtrVrEmpresa2"             ))
                    Me.VrConveniadas              = Fdecimal(SqlReader.Item("FtrVrConveniadas"          ))
                    Me.VrExtras                   = Fdecimal(SqlReader.Item("FtrVrExtras"               ))
                    Me.VrTxEmpresa1               = Fdecimal(SqlReader.Item("FtrVrTxEmpresa1"           ))
                    Me.VrTxEmpresa2               = Fdecimal(SqlReader.Item("FtrVrTxEmpresa2"           ))
                    Me.VrTxConveniadas            = Fdecimal(SqlReader.Item("FtrVrTxConveniadas"        ))
                    Me.VrDesconto                 = Fdecimal(SqlReader.Item("FtrVrDesconto"             ))
                    Me.VrDebitoAnt                = Fdecimal(SqlReader.Item("FtrVrDebitoAnt"            ))
                    Me.VrCreditoAnt               = Fdecimal(SqlReader.Item("FtrVrCreditoAnt"           ))
                    Me.VrBruto                    = Fdecimal(SqlReader.Item("FtrVrBruto"                ))
                    Me.VrIrrf                     = Fdecimal(SqlReader.Item("FtrVrIrrf"                 ))
                    Me.VrInss                     = Fdecimal(SqlReader.Item("FtrVrInss"                 ))
                    Me.VrIss                      = Fdecimal(SqlReader.Item("FtrVrIss"                  ))
                    Me.VrPis                      = Fdecimal(SqlReader.Item("FtrVrPis"                  ))
                    Me.VrCofins                   = Fdecimal(SqlReader.Item("FtrVrCofins"               ))
                    Me.VrCsll                     = Fdecimal(SqlReader.Item("FtrVrCsll"                 ))
                    Me.VrLiquido                  = Fdecimal(SqlReader.Item("FtrVrLiquido"              ))
                    Me.VrAbatimento               = Fdecimal(SqlReader.Item("FtrVrAbatimento"           ))
                    Me.VrMultaMora                = Fdecimal(SqlReader.Item("FtrVrMultaMora"            ))
                    Me.VrPagamento                = Fdecimal(SqlReader.Item("FtrVrPagamento"            ))
                    Me.VrReceber                  = Fdecimal(SqlReader.Item("FtrVrReceber"              ))
                    Me.Situacao                   = FInteiro(SqlReader.Item("FtrSituacao"               ))
                    Me.Faturamento                =   FData(SqlReader.Item("FtrFaturamento"             ))
                    Me.Vencimento                 =   FData(SqlReader.Item("FtrVencimento"              ))
                    Me.Pagamento                  =   FData(SqlReader.Item("FtrPagamento"               ), true)
                    Me.DtHrAlt                    =   FDataHora(SqlReader.Item("FtrDtHrAlt"             ), true)
                    Me.UsuarioFat                 = FTexto(SqlReader.Item("FtrUsuarioFat"               ))
                    Me.UsuarioPgt                 = FTexto(SqlReader.Item("FtrUsuarioPgt"               ))
                    Me.UsuarioAlt                 = FTexto(SqlReader.Item("FtrUsuarioAlt"               ))
                    Me.Transportado               = FTexto(SqlReader.Item("FtrTransportado"             ))
                    Me.Previa                     = FBoolean(SqlReader.Item("FtrPrevia"                 ))
                    Me.TributosOk                 = FBoolean(SqlReader.Item("FtrTributosOk"             ))
                    Me.PcAdm                      = Fdecimal(SqlReader.Item("FtrPcAdm"                  ))
                    Me.PcDesc                     = Fdecimal(SqlReader.Item("FtrPcDesc"                 ))
                    Me.PcCom                      = Fdecimal(SqlReader.Item("FtrPcCom"                  ))
                    Me.PcDescVcto                 = Fdecimal(SqlReader.Item("FtrPcDescVcto"             ))
                    Me.Tributos                   = FInteiro(SqlReader.Item("FtrTributos"               ))
                    Me.PcConveniadas              = Fdecimal(SqlReader.Item("FtrPcConveniadas"          ))
                    Me.PcMulta                    = Fdecimal(SqlReader.Item("FtrPcMulta"                ))
                    Me.PcMora                     = Fdecimal(SqlReader.Item("FtrPcMora"                 ))
                    Me.TarifaEnvio                = Fdecimal(SqlReader.Item("FtrTarifaEnvio"            ))
                    Me.ContaCredito               = FInteiro(SqlReader.Item("FtrContaCredito"           ))
                    Me.TarifaBoleto               = Fdecimal(SqlReader.Item("FtrTarifaBoleto"           ))
                    Me.TextoNf                    = FTexto(SqlReader.Item("FtrTextoNf"                  ))
                    ' SequenciaRps is a Short, so a stored sequence above 32767 throws an
                    ' OverflowException when it is assigned.
                    Me.SequenciaRps               = FInteiro(SqlReader.Item("FtrSequenciaRps"           ))
                    Me.CodigoVerificacao          = FTexto(SqlReader.Item("FtrCodigoVerificacao"        ))
                    Me.NfEmitidaEm                = FDataHora(SqlReader.Item("FtrNfEmitidaEm"           ), true)
                    Me.RemessaNf                  = FInteiro(SqlReader.Item("FtrRemessaNf"              ))
                    Me.Cancelamento               = FDataHora(SqlReader.Item("FtrCancelamento"          ), true)
                    Me.UsuarioCanc                = FTexto(SqlReader.Item("FtrUsuarioCanc"              ))
                    Me.ContratoNf                 = FInteiro(SqlReader.Item("FtrContratoNf"             ))
                    Me.RemessaNfGeradaPor         = FTexto(SqlReader.Item("FtrRemessaNfGeradaPor"       ))
                    Me.RemessaNfGeradaEm          = FDataHora(SqlReader.Item("FtrRemessaNfGeradaEm"     ), true)
                    Me.Repasse                    = FInteiro(SqlReader.Item("FtrRepasse"                ))
                    Me.RepassadaEm                = FDataHora(SqlReader.Item("FtrRepassadaEm"           ), true)
                    Me.RepassadaPor               = FTexto(SqlReader.Item("FtrRepassadaPor"             ))
                    Me.Tipo                       = FInteiro(SqlReader.Item("FtrTipo"                   ))

                    Me.FaturamentoDe              = FData(SqlReader.Item("FtrFaturamentoDe"             ),true)
                    Me.FaturamentoAte             = FData(SqlReader.Item("FtrFaturamentoAte"            ),true)
                    Me.PreviaGeradaEm             = FData(SqlReader.Item("FtrPreviaGeradaEm"            ),true)
                    Me.GeradaWebPor               = FTexto(SqlReader.Item("FtrGeradaWebPor"             ))
                    Me.GeradaWebEm                = FDataHora(SqlReader.Item("FtrGeradaWebEm"           ),true)
                    Me.CanceladaWebPor            = FTexto(SqlReader.Item("FtrCanceladaWebPor"          ))
                    Me.CanceladaWebEm             = FDataHora(SqlReader.Item("FtrCanceladaWebEm"        ),true)

                    Me.UrlBoleto                  = FTexto(SqlReader.Item("FtrUrlBoleto"                ))
                    Me.UrlFatura                  = FTexto(SqlReader.Item("FtrUrlFatura"                ))
                    Me.UrlResumo                  = FTexto(SqlReader.Item("FtrUrlResumo"                ))
                    Me.UrlXml                     = FTexto(SqlReader.Item("FtrUrlXml"                   ))
                    ' Set only after the last column is assigned, so 1 means every mapping above
                    ' completed for this row.
                    Me.StatusLeitura              = 1
                End If
            End Using
        End Using
    End Sub

    '===================================================================================================
    Public Shared Function FFtrVerificarTributos(wEmpresa As Integer,
                                                 wFatura As Integer,
                                                 wLogin As String) As String
        ' Before the invoice is read, the batch loads the 'Reter tributos' setting, which stays
        ' 'S' when TB_OCR has no such row, and 'Valor mínimo DARF', which stays 0. It then sums
        ' the TB_CRF client ride fees for the invoice. Only a found, unpaid invoice reaches the
        ' calculation. That path runs thirteen item saves through the item-update procedure in a
        ' fixed order, each one even after an earlier failure. A failed save only clears
        ' @TributosOk, so the transaction still commits with the other saves kept.
        Dim Cmd  As String=""
        ' The batch runs in one transaction and always returns a single status column. Empty text
        ' means every item was saved. 'Não foi possível fazer a atualização' means at least one
        ' item save returned a negative status. 'Fatura não está em aberto' means a payment is
        ' recorded. 'Fatura não encontrada' means no TB_FTR row matched. 'ERRO' means an error was
        ' raised and everything was rolled back.
        Dim Sql  As String=String.Format("begin try{0}" &
"    begin tran{0}" &
"        declare @Empresa       tinyint={1}{0}" &
"                @Fatura        int={2}{0}" &
"                @AlteradoPor   varchar(50)={3}{0}" &
"                @Contrato      int,{0}" &
"                @VrProprias    numeric(12,2),{0}" &
"                @TxProprias    numeric(12,2)=0,{0}" &
"                @VrConveniadas numeric(12,2),{0}" &
"                @TxConveniadas numeric(12,2)=0,{0}" &
"                @TxCorridasCli numeric(12,2)=0,{0}" &
"                @VrDesconto    numeric(12,2)=0,{0}" &
"                @VrLiquido     numeric(12,2),{0}" &
"                @VrDesc        numeric(12,2)=0,{0}" &
"                @PcAdm         numeric(6,4),{0}" &
"                @PcDesc        numeric(6,4),{0}" &
"                @Tributos      tinyint,{0}" &
"                @PcConveniadas numeric(6,4),{0}" &
"                @TarifaEnvio   numeric(11,2),{0}" &
"                @TarifaBoleto  numeric(11,2),{0}" &
"                @Encontrada    tinyint,{0}" &
"                @VrBruto       numeric(11,2)=0,{0}" &
"                @BaseTributos  numeric(11,2)=0,{0}" &
"                @PgMotoristas  numeric(11,2)=0,{0}" &
"                @BaseIrrf      numeric(11,2)=0,{0}" &
"                @VrIrrf        numeric(11,2)=0,{0}" &
"                @BaseInss      numeric(11,2)=0,{0}" &
"                @VrInss        numeric(11,2)=0,{0}" &
"                @BaseIss       numeric(11,2)=0,{0}" &
"                @AliqIss       numeric(05,2)=0,{0}" &
"                @VrIss         numeric(11,2)=0,{0}" &
"                @BasePis       numeric(11,2)=0,{0}" &
"                @VrPis         numeric(11,2)=0,{0}" &
"                @BaseCofins    numeric(11,2)=0,{0}" &
"                @AliqCofins    numeric(05,2)=0,{0}" &
"                @VrCofins      numeric(11,2)=0,{0}" &
"                @BaseCsll      numeric(11,2)=0,{0}" &
"                @VrCsll        numeric(11,2)=0,{0}" &
"                @VrPagamento   numeric(12,2)=0,{0}" &
"                @VrMinimoDarf  numeric(11,2)=0,{0}" &
"                @ReterTributos char(1)='S',{0}" &
"                @Status        int,{0}" &
"                @TributosOk    int=1{0}{0}" &
"        select  @ReterTributos=OcrOcorrencia from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='Reter tributos'{0}{0}" &
"        select  @VrMinimoDarf=convert(numeric(11,2), OcrOcorrencia) from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='Valor mínimo DARF'{0}" &
"        select  @TxCorridasCli=sum(isnull(CrfTxCorridaCli,0)) from TB_CRF where CrfEmpresaFtr=@Empresa and CrfFatura=@Fatura{0}" &
"        select  @Encontrada=1, @VrProprias=IsNull(FtrVrCorridas,0)-IsNull(FtrVrConveniadas,0), @VrConveniadas=IsNull(ftrVrConveniadas,0), @VrLiquido=FtrVrLiquido,{0}" &
"                @VrDesconto=IsNull(FtrVrDesconto,0), @Contrato=FtrContrato, @PcAdm=IsNull(FtrPcAdm/100,0), @PcDesc=IsNull(FtrPcDesc/100,0), @Tributos=FtrTributos,{0}" &
"                @PcConveniadas=IsNull(FtrPcConveniadas/100,0), @TarifaEnvio=IsNull(FtrTarifaEnvio,0), @TarifaBoleto=IsNull(FtrTarifaBoleto,0), @VrPagamento=IsNull(DbtVrPagamento,0),{0}" &
"                @AliqCofins=IsNull(CldAliqCofins, 0.00) from TB_FTR{0}" &
"                left join TB_DBT on DbtEmpresa=FtrEmpresa and DbtTipo=1 and DbtDocumento=FtrFatura{0}" &
"                left join TB_CLD on CldContrato=FtrContrato{0}" &
"                where FtrEmpresa=@Empresa and FtrFatura=@Fatura{0}{0}" &
"        if @Encontrada=1 and @VrPagamento=0{0}" &
"            begin{0}" &
"                set @TxProprias=round(@VrProprias*@PcAdm,2){0}" &
"                set @TxConveniadas=round(@VrConveniadas*@PcConveniadas,2){0}" &
"                set @VrDesc=round((@VrProprias+@VrConveniadas)*@PcDesc,2){0}" &
"                set @VrBruto=@VrProprias+@TxProprias+@VrConveniadas+@TxConveniadas+@TxCorridasCli+@TarifaEnvio+@TarifaBoleto-@VrDesconto-@VrDesc{0}" &
"                if @ReterTributos='P'{0}" &
"                    begin{0}" &
"                        set @VrIrrf   = dbo.fPtrValor(@VrBruto, @Tributos, 211){0}" &
"                        set @VrInss   = dbo.fPtrValor(@VrBruto, @Tributos, 212){0}" &
"                        set @VrIss    = dbo.fPtrValor(@VrBruto, @Tributos, 213){0}" &
"                        set @VrPis    = dbo.fPtrValor(@VrBruto, @Tributos, 214){0}" &
"                        set @VrCofins = dbo.fPtrValor(@VrBruto, @Tributos, 215){0}" &
"                        set @VrCSLL   = dbo.fPtrValor(@VrBruto, @Tributos, 216){0}" &
"                    end{0}" &
"                else{0}" &
"                    begin{0}" &
"                        set @VrCofins=round(@VrBruto*(@AliqCofins/100.00),2){0}" &
"{0}" &
"                        if @VrCofins<@VrMinimoDarf set @VrCofins=0.00{0}" &
"{0}" &
"                        if (@ReterTributos='S' and @Tributos in (2, 3)) or (@Retertributos='N' and @Tributos<>1){0}" &
"                           begin{0}" &
"                               set @BaseIrrf=round(@VrBruto*0.60,2){0}" &
"                               set @VrIrrf=round(@BaseIrrf*0.015,2){0}" &
"                               if @VrIrrf<@VrMinimoDarf set @VrIrrf=0.00{0}" &
"                           end{0}" &
"                        if @ReterTributos='S' and @Tributos in (3, 6){0}" &
"                            begin{0}" &
"                                set @BaseInss=round(@VrBruto*0.30,2){0}" &
"                                set @VrInss=round(@BaseInss*0.11,2){0}" &
"                                if @VrInss<@VrMinimoDarf set @VrInss=0.00{0}" &
"                            end{0}" &
"{0}" &
"                        if @ReterTributos='N' and @Tributos in (3, 4){0}" &
"                            begin{0}" &
"                                If @Tributos=3 select @AliqIss=convert(numeric(5,2), OcrOcorrencia) from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='RETENÇÃO DE ISS NO MUNICÍPIO'{0}" &
"                                If @Tributos=4 select @AliqIss=convert(numeric(5,2), OcrOcorrencia) from TB_OCR where OcrTabela='DIVERSOS' and OcrChave='RETENÇÃO DE ISS FORA DO MUNICÍPIO'{0}" &
"                                set @BaseIss=@VrBruto{0}" &
"                                set @VrIss=round(@BaseIss*(@AliqIss/100.00),2){0}" &
"                                if @VrIss<0.00 set @VrIss=0.00{0}" &
"                            end{0}" &
"{0}" &
"                        set @BaseTributos=round(@VrBruto*0.05,2){0}" &
"{0}" &
"                        if @ReterTributos='S' and @Tributos=4{0}" &
"                            begin{0}" &
"                                set @PgMotoristas = @VrBruto-@BaseTributos{0}" &
"                                if @BaseTributos>5000.00{0}" &
"                                    begin{0}" &
"                                        set @VrPis        = round(@BaseTributos*0.0065,2){0}" &
"                                        set @VrCofins     = round(@BaseTributos*0.0300,2){0}" &
"                                        set @VrCsll       = round(@BaseTributos*0.0100,2){0}" &
"                                        set @VrIrrf       = round(@BaseTributos*0.0150,2){0}" &
"                                        if @VrIrrf<@VrMinimoDarf set @VrIrrf=0.00{0}" &
"                                    end{0}" &
"                            end{0}" &
"{0}" &
"                        if @ReterTributos='S' and @Tributos=5{0}" &
"                           begin{0}" &
"                               set @BaseIrrf=0{0}" &
"                               set @VrIrrf=0{0}" &
"                           end{0}" &
"                    end{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 123, NULL, @TxProprias,    @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 124, NULL, @TarifaEnvio,   @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 125, NULL, @TarifaBoleto,  @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 126, NULL, @TxConveniadas, @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 127, NULL, @TxCorridasCli, @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 211, NULL, @VrIrrf,        @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 212, NULL, @VrInss,        @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 213, NULL, @VrIss,         @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 214, NULL, @VrPis,         @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 215, NULL, @VrCofins,      @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 216, NULL, @VrCsll,        @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"              --exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 217, NULL, @PgMotoristas,  @AlteradoPor{0}" &
"              --if @Status<0 set @TributosOk=NULL{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 431, NULL, @VrDesc,        @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"                exec @Status=dbo.JalviRenDftUpdate @Empresa, @Fatura, 432, NULL, @VrDesconto,    @AlteradoPor{0}" &
"                if @Status<0 set @TributosOk=NULL{0}" &
"                update TB_FTR set FtrTributosOk=@TributosOk where FtrEmpresa=@Empresa and FtrFatura=@Fatura{0}" &
"                if @TributosOk=1{0}" &
"                    select ''[status]{0}" &
"                else{0}" &
"                    select 'Não foi possível fazer a atualização'[status]{0}" &
"            end{0}" &
"        else{0}" &
"            if @VrPagamento>0{0}" &
"                select 'Fatura não está em aberto'[status]{0}" &
"            else{0}" &
"                select 'Fatura não encontrada'[status]{0}" &
"        commit tran{0}{0}" &
"end try{0}" &
"begin catch{0}" &
"    rollback tran{0}" &
vbTab & " select 'ERRO'[status]{0}" &
"end catch{0}",
                                           vbCrLf,
                                           FSqlNumeric(wEmpresa,",",True),
                                           FSqlNumeric(wFatura,",",True),
                                           FSqlStr(wLogin,True,","))
        ' The batch returns a single status column, so the scalar result is that text, and FTexto
        ' passes it back unchanged to the caller. An empty string is the only success value, so
        ' callers must compare against it and not against any particular message.
        Cmd     = FTexto(FSqlExecuteScalar(Sql))
        ' Only the catch path rolls back. A 'Não foi possível fazer a atualização' result
        ' therefore still has its successful item saves and the NULL FtrTributosOk committed. No
        ' FTR instance is changed here, so read the invoice again to see the new values.
        Return Cmd
    End Function
End Class
