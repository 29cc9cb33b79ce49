Public Class DCT
   Public Property Acao As String
   Public Property Id As UInteger
   Public Property Nome As String
   Public Property EmpresaDepto As String
   Public Property Email As String
   Public Property Comentario As String
   Public Property Arquivo As String
   Public Property Extensao As String
   Public Property ArquivoOrigem As String
   Public Property ArquivoDataHora As Date
   Public Property ArquivoTamanho As Long
   Public Property Url As String
   Public Property Chave As String
   Public Property Pessoa As Byte
   Public Property CpfOuCnpj As String
   Public Property Ccm As String
   Public Property Contrato As Integer
   Public Property CadastroTomador As Integer
   Public Property CadastroPrestador As Integer
   Public Property Tipo As Byte
   Public Property Numero As Long
   Public Property CodigoVerificacao As String
   Public Property Versao As Short
   Public Property Emissao As Date
   Public Property Validade As Date
   Public Property ApagarEm As Date
   Public Property Encryptado As Boolean
   Public Property Situacao As Byte
   Public Property EnviadoPor As String
   Public Property EnviadoEm As Date
   Public Property SituacaoPor As String
   ''' <summary>
   ''' Serves as a concurrency stamp. An 'A' update runs only when this equals the stored
   ''' DctSituacaoEm. Both insert and update replace that column with SysDateTime(), so the value
   ''' has to come from a load done after the row last changed.
   ''' </summary>
   Public Property SituacaoEm As Date
   Public Property Tabela As String
   Public Property IdTabela As Long
   Public Property HashCode As String
   ''' <summary>
   ''' Set to 1 when the loading constructor found the row and 0 when it did not. The parameterless
   ''' constructor leaves it at 0 as well.
   ''' </summary>
   Public Property StatusLeitura As Byte

   ''' <summary>
   ''' Creates an empty record in which every property keeps its type default and StatusLeitura
   ''' stays 0. Acao must still be set before the record goes to IncluirAlterar.
   ''' </summary>
   Sub New()
   End Sub

   Sub New(wId As Integer)
      ' The id is formatted directly into the query text, and only the first row the reader
      ' returns is copied.
      Using wCmd As New SqlClient.SqlCommand(
              String.Format("select * from TB_DCT where DctId={0}", wId),
              JalviRenSql.Connection)
         Using wRd As SqlClient.SqlDataReader = wCmd.ExecuteReader()
            ' When no row matches, Read returns False and every property keeps its default, so
            ' only StatusLeitura shows the miss.
            If wRd.Read() Then
               Id = FInteiro(wRd("DctId"))
               Nome = FTexto(wRd("DctNome"), 0)
               EmpresaDepto = FTexto(wRd("DctEmpresaDepto"), 0)
               Email = FTexto(wRd("DctEmail"), 0)
               Comentario = FTexto(wRd("DctComentario"), 0)
               Arquivo = FTexto(wRd("DctArquivo"), 0)
               Extensao = FTexto(wRd("DctExtensao"), 0)
               ArquivoOrigem = FTexto(wRd("DctArquivoOrigem"), 0)
               ArquivoDataHora = FDataHora(wRd("DctArquivoDataHora"), True)
               ArquivoTamanho = FInteiro(wRd("DctArquivoTamanho"))
               Url = FTexto(wRd("DctUrl"), 0)
               Chave = FTexto(wRd("DctChave"), 0)
               Pessoa = FInteiro(wRd("DctPessoa"))
               CpfOuCnpj = FTexto(wRd("DctCpfOuCnpj"), 0)
               Ccm = FTexto(wRd("DctCcm"), 0)
               Contrato = FInteiro(wRd("DctContrato"))
               CadastroTomador = FInteiro(wRd("DctCadastroTomador"))
               CadastroPrestador = FInteiro(wRd("DctCadastroPrestador"))
               Tipo = FInteiro(wRd("DctTipo"))
               Numero = FInteiro(wRd("DctNumero"))
               CodigoVerificacao = FTexto(wRd("DctCodigoVerificacao"), 0)
               Versao = FInteiro(wRd("DctVersao"))
               Emissao = FData(wRd("DctEmissao"), True)
               Validade = FData(wRd("DctValidade"), True)
               ApagarEm = FData(wRd("DctApagarEm"), True)
               Encryptado = FBit(wRd("DctEncryptado"))
               Situacao = FInteiro(wRd("DctSituacao"))
               EnviadoPor = FTexto(wRd("DctEnviadoPor"), 0)
               EnviadoEm = FDataHora(wRd("DctEnviadoEm"), True)
               SituacaoPor = FTexto(wRd("DctSituacaoPor"), 0)
               SituacaoEm = FDataHora(wRd("DctSituacaoEm"), True)
               Tabela = FTexto(wRd("DctTabela"), 0)
               IdTabela = FInteiro(wRd("DctIdTabela"))
               HashCode = FTexto(wRd("DctHashCode"), 0)
               StatusLeitura = 1
            Else
               StatusLeitura = 0
            End If
         End Using
      End Using
   End Sub

   ''' <summary>
   ''' Byte-based, so a member converts directly to the Situacao property and to the tinyint
   ''' DctSituacao column it is stored in.
   ''' </summary>
   Public Enum EDctSituacao As Byte
      S00Selecione = 0
      S01Pendente = 1
      S02Hospedado = 2
      S03Enviar = 3       ' O APP vai se encarregar de enviar o DCT
      S04FalhaEnvio = 4   ' houve tentativa do APP enviar o DCT, porém não conseguiu
      S05Enviado = 5      ' enviamos para o destinatário
      S06Notificado = 6
      S07Visualizado = 7
      S08Desconsiderado = 8
      S09Cancelado = 9
      S10Apagado = 10
   End Enum

   ' Modelo de parametrização para métodos GENÉRICOS de INSERT/UPDATE
   Public Shared aDctInsertUpdate() As String = {
      "begin try{0}  begin tran{0}    declare @Acao              char(1)={1}{0}" &
      "            @Id                int={2}{0}" &
      "            @Nome              varchar(50)={3}{0}" &
      "            @EmpresaDepto      varchar(50)={4}{0}" &
      "            @Email             varchar(100)={5}{0}" &
      "            @Comentario        varchar(100)={6}{0}" &
      "            @Arquivo           varchar(20)={7}{0}" &
      "            @Extensao          varchar(10)={8}{0}" &
      "            @ArquivoOrigem     varchar(1024)={9}{0}" &
      "            @ArquivoDataHora   datetime2={10}{0}" &
      "            @ArquivoTamanho    bigint={11}{0}" &
      "            @Url               varchar(512)={12}{0}" &
      "            @Chave             varchar(20)={13}{0}" &
      "            @Pessoa            tinyint={14}{0}" &
      "            @CpfOuCnpj         varchar(20)={15}{0}" &
      "            @Ccm               varchar(20)={16}{0}" &
      "            @Contrato          int={17}{0}" &
      "            @CadastroTomador   int={18}{0}" &
      "            @CadastroPrestador int={19}{0}" &
      "            @Tipo              tinyint={20}{0}" &
      "            @Numero            bigint={21}{0}" &
      "            @CodigoVerificacao varchar(20)={22}{0}" &
      "            @Versao            smallint={23}{0}" &
      "            @Emissao           date={24}{0}" &
      "            @Validade          date={25}{0}" &
      "            @ApagarEm          date={26}{0}" &
      "            @Encryptado        bit={27}{0}" &
      "            @Situacao          tinyint={28}{0}" &
      "            @EnviadoPor        varchar(100)={29}{0}" &
      "            @EnviadoEm         datetime2={30}{0}" &
      "            @SituacaoPor       varchar(100)={31}{0}" &
      "            @SituacaoEm        datetime2={32}{0}" &
      "            @Tabela            varchar(20)={33}{0}" &
      "            @IdTabela          bigint={34}{0}" &
      "            @HashCode          varchar(256)={35}{0}" &
      "            @Status            varchar(max)='',{0}" &
      "            @AlteradoEm        datetime=SysDateTime(){0}{0}" &
      "    If @Acao='I'{0}" &
      "       begin{0}" &
      "         if exists (select DctId from TB_DCT where DctId=@Id){0}" &
      "            set @Status='Inclusão não realizada (duplicidade)'{0}" &
      "         else{0}" &
      "            insert TB_DCT (DctId, DctNome, DctEmpresaDepto, DctEmail, DctComentario, DctArquivo, DctExtensao, DctArquivoOrigem, DctArquivoDataHora,{0}" &
      "                           DctArquivoTamanho, DctUrl, DctChave, DctPessoa, DctCpfOuCnpj, DctCcm, DctContrato, DctCadastroTomador, DctCadastroPrestador,{0}" &
      "                           DctTipo, DctNumero, DctCodigoVerificacao, DctVersao, DctEmissao, DctValidade, DctApagarEm, DctEncryptado, DctSituacao, DctEnviadoPor,{0}" &
      "                           DctEnviadoEm, DctSituacaoPor, DctSituacaoEm, DctTabela, DctIdTabela, DctHashCode){0}" &
      "                   values (@Id, @Nome, @EmpresaDepto, @Email, @Comentario, @Arquivo, @Extensao, @ArquivoOrigem, @ArquivoDataHora,{0}" &
      "                           @ArquivoTamanho, @Url, @Chave, @Pessoa, @CpfOuCnpj, @Ccm, @Contrato, @CadastroTomador, @CadastroPrestador,{0}" &
      "                           @Tipo, @Numero, @CodigoVerificacao, @Versao, @Emissao, @Validade, @ApagarEm, @Encryptado, @Situacao, @EnviadoPor,{0}" &
      "                           @AlteradoEm, @SituacaoPor, @AlteradoEm, @Tabela, @IdTabela, @HashCode){0}" &
      "       end{0}" &
      "    else{0}" &
      "       if @Acao='A'{0}" &
      "          begin{0}" &
      "            if exists (select DctId from TB_DCT where DctId=@Id and DctSituacaoEm=@SituacaoEm){0}" &
      "               update TB_DCT set DctNome=@Nome, DctEmpresaDepto=@EmpresaDepto, DctEmail=@Email, DctComentario=@Comentario, DctArquivo=@Arquivo,{0}" &
      "                                 DctExtensao=@Extensao, DctArquivoOrigem=@ArquivoOrigem, DctArquivoDataHora=@ArquivoDataHora, DctArquivoTamanho=@ArquivoTamanho,{0}" &
      "                                 DctUrl=@Url, DctChave=@Chave, DctPessoa=@Pessoa, DctCpfOuCnpj=@CpfOuCnpj, DctCcm=@Ccm, DctContrato=@Contrato,{0}" &
      "                                 DctCadastroTomador=@CadastroTomador, DctCadastroPrestador=@CadastroPrestador, DctTipo=@Tipo, DctNumero=@Numero,{0}" &
      "                                 DctCodigoVerificacao=@CodigoVerificacao, DctVersao=@Versao, DctEmissao=@Emissao, DctValidade=@Validade, DctApagarEm=@ApagarEm,{0}" &
      "                                 DctEncryptado=@Encryptado, DctSituacao=@Situacao, DctEnviadoPor=@EnviadoPor, DctEnviadoEm=@EnviadoEm, DctSituacaoPor=@SituacaoPor,{0}" &
      "                                 DctSituacaoEm=@AlteradoEm, DctTabela=@Tabela, DctIdTabela=@IdTabela, DctHashCode=@HashCode where DctId=@Id{0}" &
      "            else{0}" &
      "               set @Status='Alteração não realizada (registro alterado ou excluído)'{0}" &
      "          end{0}" &
      "       else{0}" &
      "          set @Status='Ação não prevista: '+@Acao{0}" &
      "    select @Status{0}" &
      "    commit tran{0}" &
      "end try{0}" &
      "begin catch{0}" &
      "  rollback tran{0}" &
      "  select 'ERRO. Nenhuma ação realizada'{0}" &
      "end catch",
      "---"}

   Public Shared Function IncluirAlterar(wDCT As DCT) As String
      ' Placeholder {0} is vbNewLine and {1} to {35} follow the declare order, so the arguments
      ' must keep exactly this order. Each helper receives ',' as its suffix because the template
      ' adds no separator after a value. Losing one comma, including the one after HashCode,
      ' breaks the declare statement. Each call overwrites slot 1 of the shared array and leaves
      ' the template in slot 0 untouched.
      aDctInsertUpdate(1) = String.Format(aDctInsertUpdate(0),
                                       vbNewLine,
                                       FSqlStr(wDCT.Acao, True, ","),
                                       FSqlNumeric(wDCT.Id, ",", True),
                                       FSqlStr(wDCT.Nome, True, ","),
                                       FSqlStr(wDCT.EmpresaDepto, True, ","),
                                       FSqlStr(wDCT.Email, True, ","),
                                       FSqlStr(wDCT.Comentario, True, ","),
                                       FSqlStr(wDCT.Arquivo, True, ","),
                                       FSqlStr(wDCT.Extensao, True, ","),
                                       FSqlStr(wDCT.ArquivoOrigem, True, ","),
                                       FSqlDataHora(wDCT.ArquivoDataHora, ",", True),
                                       FSqlNumeric(wDCT.ArquivoTamanho, ",", True),
                                       FSqlStr(wDCT.Url, True, ","),
                                       FSqlStr(wDCT.Chave, True, ","),
                                       FSqlNumeric(wDCT.Pessoa, ",", True),
                                       FSqlStr(wDCT.CpfOuCnpj, True, ","),
                                       FSqlStr(wDCT.Ccm, True, ","),
                                       FSqlNumeric(wDCT.Contrato, ",", True),
                                       FSqlNumeric(wDCT.CadastroTomador, ",", True),
                                       FSqlNumeric(wDCT.CadastroPrestador, ",", True),
                                       FSqlNumeric(wDCT.Tipo, ",", True),
                                       FSqlNumeric(wDCT.Numero, ",", True),
                                       FSqlStr(wDCT.CodigoVerificacao, True, ","),
                                       FSqlNumeric(wDCT.Versao, ",", True),
                                       FSqlData(wDCT.Emissao, ","),
                                       FSqlData(wDCT.Validade, ","),
                                       FSqlData(wDCT.ApagarEm, ","),
                                       FSqlBit(wDCT.Encryptado, ","),
                                       FSqlNumeric(wDCT.Situacao, ",", True),
                                       FSqlStr(wDCT.EnviadoPor, True, ","),
                                       FSqlDataHora(wDCT.EnviadoEm, ",", True),
                                       FSqlStr(wDCT.SituacaoPor, True, ","),
                                       FSqlDataHora(wDCT.SituacaoEm, ",", True),
                                       FSqlStr(wDCT.Tabela, True, ","),
                                       FSqlNumeric(wDCT.IdTabela, ",", True),
                                       FSqlStr(wDCT.HashCode, True, ","))
      ' The batch yields a single selected text: '' on success, a refusal message for a duplicate
      ' insert, a stale update or an unknown Acao, or the catch block's error text. That text is
      ' what the caller receives.
      Return FTexto(FSqlExecuteScalar(aDctInsertUpdate(1)), 0)
   End Function
End Class
