Imports SolnoLor.Funções
Imports SolnoLor.JalviRenFuncoes

''' <summary>
''' Holds one TB_PFJ register in memory, loads it from SQL Server and builds the T-SQL batches that
''' insert or update it. The keyed constructors compose a select and pass it to PfjRead, which
''' copies the first returned row into the properties and sets StatusLeitura to 1. FInsertUpdate
''' renders the object as a shared prefix that opens a try block and a transaction and declares one
''' variable per column. FInsert and FUpdate append their own statements and the closing catch, run
''' the whole batch and return its status text, which is empty on success. FUpdate also needs the
''' previously loaded instance, both to list the changes and to detect a concurrent edit.
''' </summary>
Public Class PFJ

    ''' <summary>
    ''' Column names of TB_PFJ, kept index for index with the labels in aDvwCampos. Position 0 pairs
    ''' PfjCadastro with "cadastro" and position 11 pairs PfjNome with "nome". Both arrays hold 41
    ''' entries, so an edit to one must be matched in the other at the same position.
    ''' </summary>
    Public aPfjCampos() As String = {"PfjCadastro", "PfjGrupo", "PfjCodigo", "PfjChave", "PfjPessoa", "PfjCpfCnpj", "PfjRgInscr", "PfjCcm", "PfjCei", "PfjInss", "PfjTitulo", "PfjNome", "PfjNomeFantasia", "PfjEndereco",
                                     "PfjNumero", "PfjComplemento", "PfjBairro", "PfjCidade", "PfjEstado", "PfjCep", "PfjPais", "PfjDdi", "PfjDdd", "PfjCelular", "PfjWhatsApp", "PfjSkype", "PfjTelefone", "PfjEmail", "PfjContato",
                                     "PfjAtividade", "PfjNascimento", "PfjSexo", "PfjEstadoCivil", "PfjInicio", "PfjInicio", "PfjTipoPix", "PfjChavePix", "PfjSituacao", "PfjObs", "PfjAlteradoPor", "PfjAlteradoEm"}

    ''' <summary>
    ''' Display labels for the columns in aPfjCampos. Every label except "obs" also appears as a
    ''' column alias in the select list of aSelectPfj.
    ''' </summary>
    Public aDvwCampos() As String = {"cadastro", "grupo", "código", "chave", "pessoa", "cpf/cnpj", "rg/ie", "ccm", "cei", "inss", "título", "nome", "nome fantasia", "endereço",
                                     "número", "complemento", "bairro", "cidade", "estado", "cep", "país", "ddi", "ddd", "celular", "whats app", "skype", "telefone", "e-mail", "contato",
                                     "atividade", "nascimento", "sexo", "estado civil", "início", "término", "tipo pix", "chave pix", "situação", "obs", "alterado por", "alterado em"}

    ''' <summary>
    ''' Element 0 is a String.Format template for a listing query. {0} marks each line break, {1}
    ''' sits directly after select, and {2} to {5} follow "from TB_PFJ" on lines of their own, so
    ''' any text placed there must be complete clauses or empty. Element 2 holds one pipe-separated
    ''' code per selected column, in select order: 40 codes for 40 columns. Adding or moving a
    ''' column in the select means adding or moving its code as well.
    ''' </summary>
    Public aSelectPfj() As String = {"select {1}PfjCadastro[cadastro], PfjGrupo[grupo], PfjCodigo[código], PfjChave[chave], PfjPessoa[pessoa], PfjCpfCnpj[cpf/cnpj], PfjRgInscr[rg/ie], PfjCcm[ccm], PfjCei[cei], PfjInss[inss]," +
                                     "{0}       PfjTitulo[título], PfjNome[nome], PfjNomeFantasia[nome fantasia], PfjEndereco[endereço], PfjNumero[número], PfjComplemento[complemento], PfjBairro[bairro], PfjCidade[cidade], PfjEstado[estado]," +
                                     "{0}       PfjCep[cep], PfjPais[país], PfjDdi[ddi], PfjDdd[ddd], PfjCelular[celular], PfjWhatsApp[whats app], PfjSkype[skype], PfjTelefone[telefone], PfjEmail[e-mail], PfjContato[contato]," +
                                     "{0}       PfjAtividade[atividade], PfjNascimento[nascimento], PfjSexo[sexo], PfjEstadoCivil[estado civil], PfjInicio[início], PfjTermino[término], PfjTipoPix[tipo pix], PfjChavePix[chave pix]," +
                                     "{0}       PfjSituacao[situação], PfjAlteradoPor[alterado por], PfjAlteradoEm[alterado em] from TB_PFJ" + "{0}       {2}{0}{3}{0}{4}{0}{5}",
                                "---", "I|I|I|T|I|T|T|T|T|T|T|T|T|T|I|T|T|T|T|T|T|T|T|T|T|T|T|T|T|T|D|I|I|D|D|I|T|I|T|DH", "", "Cadastros"}

    Public TopPfj As String = ""
    Public JoinPfj As String = ""
    Public WherePfj As String = ""
    Public GroupByPfj As String = ""
    Public OrderByPfj As String = ""

    Public Property Cadastro As Integer
    Public Property Grupo As Short
    Public Property Codigo As Integer
    Public Property Chave As String
    Public Property Pessoa As Byte
    Public Property Sexo As Byte
    ''' <summary>
    ''' Held as a number, so a CPF or CNPJ keeps no leading zero. The (Pessoa, CpfCnpj) constructor,
    ''' FInsert's duplicate check and FUpdate's change log all use this numeric value.
    ''' </summary>
    Public Property CpfCnpj As Long
    Public Property RgInscr As String
    Public Property Ccm As String
    Public Property Cei As String
    Public Property Inss As Long
    Public Property Titulo As String
    Public Property Nome As String
    Public Property NomeFantasia As String
    Public Property Endereco As String
    Public Property Numero As Integer
    Public Property Complemento As String
    Public Property Bairro As String
    Public Property Cidade As String
    Public Property Estado As String
    Public Property Cep As String
    Public Property Pais As String
    Public Property Ddi As Integer
    Public Property Ddd As Integer
    Public Property Celular As Integer
    Public Property WhatsApp As Boolean
    Public Property Skype As String
    Public Property Telefone As String
    Public Property Email As String
    Public Property Contato As String
    Public Property Atividade As String
    Public Property Nascimento As Date
    Public Property EstadoCivil As Byte
    Public Property Inicio As Date
    Public Property Termino As Date
    Public Property TipoPix As Short
    Public Property ChavePix As String
    Public Property Situacao As Byte
    Public Property Obs As String
    ''' <summary>
    ''' Filled by PfjRead but given no variable in FInsertUpdate. As a result, FInsert and FUpdate
    ''' never write PfjDiversos, and FUpdate does not log changes to it.
    ''' </summary>
    Public Property Diversos As String
    Public Property AlteradoPor As String
    Public Property AlteradoEm As Date
    ''' <summary>
    ''' Stays 0 until PfjRead finds a row, then becomes 1. After a keyed constructor it is the only
    ''' sign that the register exists, because the key properties are set whether or not a row is
    ''' found.
    ''' </summary>
    Public Property StatusLeitura As Byte

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Both keys are assigned before the read, so they survive when no row matches. For example,
    ''' New(2, 123) with no such row leaves Pessoa=2, CpfCnpj=123 and StatusLeitura=0.
    ''' </summary>
    Public Sub New(wPessoa As Byte, wCpfCnpj As Long)
        Dim wPfjSelect As String = String.Format("select * from TB_PFJ where PfjPessoa={0} and PfjCpfCnpj={1}", wPessoa, wCpfCnpj)
        Pessoa = wPessoa
        CpfCnpj = wCpfCnpj
        PfjRead(wPfjSelect, Me)
    End Sub

    ''' <summary>
    ''' Follows the same pattern keyed by PfjCadastro; a missing row leaves only Cadastro set.
    ''' </summary>
    Public Sub New(wCadastro As Integer)
        Dim wPfjSelect As String = String.Format("select * from TB_PFJ where PfjCadastro={0}", wCadastro)
        Cadastro = wCadastro
        PfjRead(wPfjSelect, Me)
    End Sub

    ''' <summary>
    ''' wWhere is appended right after the key comparison with no separator, so it must begin with
    ''' its own connector. With wCadastro 10 and wWhere " and PfjSituacao=1", the query ends "where
    ''' PfjCadastro=10 and PfjSituacao=1". If the extra condition excludes the row, the object stays
    ''' unread, just as for a missing register.
    ''' </summary>
    Public Sub New(wCadastro As Integer, wWhere As String)
        Dim wPfjSelect As String = String.Format("select * from TB_PFJ where PfjCadastro={0}{1}", wCadastro, wWhere)
        Cadastro = wCadastro
        PfjRead(wPfjSelect, Me)
    End Sub

    ''' <summary>
    ''' Runs the select on JalviRenSql.Connection and, if any row comes back, copies only the first
    ''' row into cPFJ through the FInteiro, FTexto, FData, FDataHora and FBoolean converters. With
    ''' no row, nothing is assigned. Columns are fetched by name, so a column missing from the
    ''' result makes the reader throw here.
    ''' </summary>
    Private Sub PfjRead(ByRef wPfjSelect As String, ByRef cPFJ As PFJ)
        Using PfjCommand As New SqlClient.SqlCommand(wPfjSelect, JalviRenSql.Connection)
            Using PfjReader As SqlClient.SqlDataReader = PfjCommand.ExecuteReader
                If PfjReader.Read Then
                    cPFJ.Cadastro = FInteiro(PfjReader("PfjCadastro"))
                    cPFJ.Grupo = FInteiro(PfjReader("PfjGrupo"))
                    cPFJ.Codigo = FInteiro(PfjReader("PfjCodigo"))
                    cPFJ.Chave = FTexto(PfjReader("PfjChave"), 0)
                    cPFJ.Pessoa = FInteiro(PfjReader("PfjPessoa"))
                    cPFJ.Sexo = FInteiro(PfjReader("PfjSexo"))
                    cPFJ.CpfCnpj = FInteiro(PfjReader("PfjCpfCnpj"))
                    cPFJ.RgInscr = FTexto(PfjReader("PfjRgInscr"), 0)
                    cPFJ.Ccm = FTexto(PfjReader("PfjCcm"), 0)
                    cPFJ.Cei = FTexto(PfjReader("PfjCei"), 0)
                    cPFJ.Inss = FInteiro(PfjReader("PfjInss"))
                    cPFJ.Titulo = FTexto(PfjReader("PfjTitulo"), 0)
                    cPFJ.Nome = FTexto(PfjReader("PfjNome"), 0)
                    cPFJ.NomeFantasia = FTexto(PfjReader("PfjNomeFantasia"), 0)
                    cPFJ.Endereco = FTexto(PfjReader("PfjEndereco"), 0)
                    cPFJ.Numero = FInteiro(PfjReader("PfjNumero"))
                    cPFJ.Complemento = FTexto(PfjReader("PfjComplemento"), 0)
                    cPFJ.Bairro = FTexto(PfjReader("PfjBairro"), 0)
                    cPFJ.Cidade = FTexto(PfjReader("PfjCidade"), 0)
                    cPFJ.Estado = FTexto(PfjReader("PfjEstado"), 0)
                    cPFJ.Cep = FTexto(PfjReader("PfjCep"), 0)
                    cPFJ.Pais = FTexto(PfjReader("PfjPais"), 0)
                    cPFJ.Ddi = FInteiro(PfjReader("PfjDdi"))
                    cPFJ.Ddd = FInteiro(PfjReader("PfjDdd"))
                    cPFJ.Celular = FInteiro(PfjReader("PfjCelular"))
                    cPFJ.WhatsApp = FBoolean(PfjReader("PfjWhatsApp"))
                    cPFJ.Skype = FTexto(PfjReader("PfjSkype"), 0)
                    cPFJ.Telefone = FTexto(PfjReader("PfjTelefone"), 0)
                    cPFJ.Email = FTexto(PfjReader("PfjEmail"), 0)
                    cPFJ.Contato = FTexto(PfjReader("PfjContato"), 0)
                    cPFJ.Atividade = FTexto(PfjReader("PfjAtividade"), 0)
                    cPFJ.Nascimento = FData(PfjReader("PfjNascimento"), True)
                    cPFJ.EstadoCivil = FInteiro(PfjReader("PfjEstadoCivil"))
                    cPFJ.Inicio = FData(PfjReader("PfjInicio"), True)
                    cPFJ.Termino = FData(PfjReader("PfjTermino"), True)
                    cPFJ.TipoPix = FInteiro(PfjReader("PfjTipoPix"))
                    cPFJ.ChavePix = FTexto(PfjReader("PfjChavePix"), 0)
                    cPFJ.Situacao = FInteiro(PfjReader("PfjSituacao"))
                    cPFJ.Obs = FTexto(PfjReader("PfjObs"), 0)
                    cPFJ.Diversos = FTexto(PfjReader("PfjDiversos"), 0)
                    cPFJ.AlteradoPor = FTexto(PfjReader("PfjAlteradoPor"), 0)
                    cPFJ.AlteradoEm = FDataHora(PfjReader("PfjAlteradoEm"), True)
                    ' Set last, so it becomes 1 only after every column above has been read and
                    ' assigned without an exception.
                    cPFJ.StatusLeitura = 1
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Renders cPFJ as the opening of a T-SQL batch: begin try, begin tran and a single declare
    ''' that gives one variable per column its value from the object. The text is not runnable
    ''' alone; FInsert and FUpdate append statements that use these variables, plus the matching end
    ''' try and catch. Each value is embedded as a literal by an FSql helper, and each helper is
    ''' passed "," because the template has no commas between declarations.
    ''' </summary>
    Public Shared Function FInsertUpdate(ByRef cPFJ As PFJ) As String
        ' The typed variables enforce the column sizes. T-SQL silently cuts a Nome of 120
        ' characters to its first 100, while a TipoPix of 300 overflows tinyint and raises an
        ' error, which the caller's catch turns into its failure status. @AlteradoEm takes
        ' SysDateTime() from the server, so the object's own AlteradoEm is never written.
        Dim wPfjSet As String = "begin try{0}" +
                "    begin tran{0}" +
                "        declare @Cadastro          int            = {1}{0}" +
                "                @Grupo             smallint       = {2}{0}" +
                "                @Codigo            int            = {3}{0}" +
                "                @Chave             varchar(255)   = {4}{0}" +
                "                @Pessoa            tinyint        = {5}{0}" +
                "                @Sexo              tinyint        = {6}{0}" +
                "                @CpfCnpj           bigint         = {7}{0}" +
                "                @RgInscr           varchar(25)    = {8}{0}" +
                "                @Ccm               varchar(25)    = {9}{0}" +
                "                @Cei               varchar(25)    = {10}{0}" +
                "                @Inss              bigint         = {11}{0}" +
                "                @Titulo            varchar(15)    = {12}{0}" +
                "                @Nome              varchar(100)   = {13}{0}" +
                "                @NomeFantasia      varchar(60)    = {14}{0}" +
                "                @Endereco          varchar(100)   = {15}{0}" +
                "                @Numero            int            = {16}{0}" +
                "                @Complemento       varchar(50)    = {17}{0}" +
                "                @Bairro            varchar(50)    = {18}{0}" +
                "                @Cidade            varchar(50)    = {19}{0}" +
                "                @Estado            char(2)        = {20}{0}" +
                "                @Cep               varchar(15)    = {21}{0}" +
                "                @Pais              varchar(50)    = {22}{0}" +
                "                @Ddi               int            = {23}{0}" +
                "                @Ddd               int            = {24}{0}" +
                "                @Celular           int            = {25}{0}" +
                "                @WhatsApp          bit            = {26}{0}" +
                "                @Skype             varchar(50)    = {27}{0}" +
                "                @Telefone          varchar(100)   = {28}{0}" +
                "                @Email             varchar(100)   = {29}{0}" +
                "                @Contato           varchar(100)   = {30}{0}" +
                "                @Atividade         varchar(100)   = {31}{0}" +
                "                @Nascimento        date           = {32}{0}" +
                "                @EstadoCivil       tinyint        = {33}{0}" +
                "                @Inicio            date           = {34}{0}" +
                "                @Termino           date           = {35}{0}" +
                "                @TipoPix           tinyint        = {36}{0}" +
                "                @ChavePix          varchar(100)   = {37}{0}" +
                "                @Situacao          tinyint        = {38}{0}" +
                "                @Obs               varchar(max)   = {39}{0}" +
                "                @AlteradoPor       varchar(50)    = {40}{0}" +
                "                @AlteradoEm        datetime       = SysDateTime(){0}" +
                "{0}"
        ' Arguments must follow the placeholder numbers: {0} is the line break, and {1} to {40}
        ' fill the declarations in the order written above. That order is not the order of
        ' aPfjCampos, where Sexo follows Nascimento.
        FInsertUpdate = String.Format(wPfjSet,
                                      vbNewLine, FSqlNumeric(cPFJ.Cadastro, ",", True), ' 1
                                      FSqlNumeric(cPFJ.Grupo, ",", True), ' 2 
                                      FSqlNumeric(cPFJ.Codigo, ",", True), ' 3 
                                      FSqlStr(cPFJ.Chave, True, ","), ' 4 
                                      FSqlNumeric(cPFJ.Pessoa, ",", True), ' 5 
                                      FSqlNumeric(cPFJ.Sexo, ",", True), ' 6 
                                      FSqlNumeric(cPFJ.CpfCnpj, ",", True), ' 7 
                                      FSqlStr(cPFJ.RgInscr, True, ","), ' 8                                       
                                      FSqlStr(cPFJ.Ccm, True, ","), ' 9                                       
                                      FSqlStr(cPFJ.Cei, True, ","), ' 10 
                                      FSqlNumeric(cPFJ.Inss, ",", True), ' 11 
                                      FSqlStr(cPFJ.Titulo, True, ","), ' 12 
                                      FSqlStr(cPFJ.Nome, True, ","), ' 13 
                                      FSqlStr(cPFJ.NomeFantasia, True, ","), ' 14 
                                      FSqlStr(cPFJ.Endereco, True, ","), ' 15 
                                      FSqlNumeric(cPFJ.Numero, ",", True), ' 16 
                                      FSqlStr(cPFJ.Complemento, True, ","), ' 17 
                                      FSqlStr(cPFJ.Bairro, True, ","), ' 18 
                                      FSqlStr(cPFJ.Cidade, True, ","), ' 19 
                                      FSqlStr(cPFJ.Estado, True, ","), ' 20 
                                      FSqlStr(cPFJ.Cep, True, ","), ' 21 
                                      FSqlStr(cPFJ.Pais, True, ","), ' 22 
                                      FSqlNumeric(cPFJ.Ddi, ",", True), ' 23 
                                      FSqlNumeric(cPFJ.Ddd, ",", True), ' 24 
                                      FSqlNumeric(cPFJ.Celular, ",", True), ' 25 
                                      FSqlBoolean(cPFJ.WhatsApp, ","), ' 26 
                                      FSqlStr(cPFJ.Skype, True, ","), ' 27 
                                      FSqlStr(cPFJ.Telefone, True, ","), ' 28 
                                      FSqlStr(cPFJ.Email, True, ","), ' 29 
                                      FSqlStr(cPFJ.Contato, True, ","), ' 30 
                                      FSqlStr(cPFJ.Atividade, True, ","), ' 31 
                                      FSqlData(cPFJ.Nascimento, ","), ' 32 
                                      FSqlNumeric(cPFJ.EstadoCivil, ",", True), ' 33 
                                      FSqlData(cPFJ.Inicio, ","), ' 34 
                                      FSqlData(cPFJ.Termino, ","), ' 35 
                                      FSqlNumeric(cPFJ.TipoPix, ",", True), ' 36 
                                      FSqlStr(cPFJ.ChavePix, True, ","), ' 37 
                                      FSqlNumeric(cPFJ.Situacao, ",", True), ' 38 
                                      FSqlStr(cPFJ.Obs, True, ","), ' 39 
                                      FSqlStr(cPFJ.AlteradoPor, True, ","))
    End Function

    ''' <summary>
    ''' Inserts cPFJ as a new register and returns the batch's status text. The status is empty
    ''' after the commit, "CPF/CNPJ já cadastrado" when a row with the same Pessoa and CpfCnpj
    ''' already exists, or the failure text when any statement raises an error. PfjCadastro is taken
    ''' from cPFJ.Cadastro as given.
    ''' </summary>
    Public Shared Function FInsert(ByRef cPFJ As PFJ) As String
        ' Each path closes the transaction opened by the FInsertUpdate prefix and then selects a
        ' status row. The duplicate branch rolls back, the insert branch commits, and the catch
        ' rolls back.
        Dim wPfjInsert As String = "{1}" +
            "        if exists (select 1 from TB_PFJ where PfjPessoa=@Pessoa and PfjCpfCnpj=@CpfCnpj){0}" +
            "            begin rollback tran select 'CPF/CNPJ já cadastrado'[status] end{0}" +
            "        else{0}" +
            "            begin{0}" +
            "                insert TB_PFJ (PfjCadastro, PfjGrupo, PfjCodigo, PfjChave, PfjPessoa, PfjSexo, PfjCpfCnpj, PfjRgInscr, PfjCcm, PfjCei, PfjInss, PfjTitulo, PfjNome, PfjNomeFantasia, PfjEndereco,{0}" +
            "                               PfjNumero, PfjComplemento, PfjBairro, PfjCidade, PfjEstado, PfjCep, PfjPais, PfjDdi, PfjDdd, PfjCelular, PfjWhatsApp, PfjSkype, PfjTelefone, PfjEmail, PfjContato,{0}" +
            "                               PfjAtividade, PfjNascimento, PfjEstadoCivil, PfjInicio, PfjTermino, PfjTipoPix, PfjChavePix, PfjSituacao, PfjObs, PfjAlteradoPor, PfjAlteradoEm){0}" +
            "                       values (@Cadastro, @Grupo, @Codigo, @Chave, @Pessoa, @Sexo, @CpfCnpj, @RgInscr, @Ccm, @Cei, @Inss, @Titulo, @Nome, @NomeFantasia, @Endereco,{0}" +
            "                               @Numero, @Complemento, @Bairro, @Cidade, @Estado, @Cep, @Pais, @Ddi, @Ddd, @Celular, @WhatsApp, @Skype, @Telefone, @Email, @Contato,{0}" +
            "                               @Atividade, @Nascimento, @EstadoCivil, @Inicio, @Termino, @TipoPix, @ChavePix, @Situacao, @Obs, @AlteradoPor, @AlteradoEm){0}" +
            "                commit tran{0}" +
            "                select ''[status]{0}" +
            "            end{0}" +
            "end try{0}" +
            "begin catch{0}" +
            "    rollback tran{0}" +
            "    select 'Não foi possível incluir as informações'[status]{0}" +
            "end catch{0}"

        ' The prefix arrives as argument {1}, and String.Format does not reparse argument text, so
        ' the prefix's own contents pass through unchanged.
        Dim wSqlCommand As String = String.Format(wPfjInsert, vbNewLine, FInsertUpdate(cPFJ))
        ' The [status] value selected by the batch reaches the caller through FSqlExecuteScalar
        ' and FTexto; an empty string means the row was inserted.
        FInsert = FTexto(FSqlExecuteScalar(wSqlCommand), 0)
    End Function

    ''' <summary>
    ''' Saves PfjAtual over the stored register and returns a status string that is empty on
    ''' success. PfjAnterior must hold the state loaded before editing. Its fields are compared with
    ''' PfjAtual to build the change log, and its AlteradoEm is the stamp the stored row must still
    ''' carry for the update to go ahead.
    ''' </summary>
    Public Shared Function FUpdate(ByRef PfjAtual As PFJ, ByRef PfjAnterior As PFJ) As String
        ' Collects one sentence per changed field; the finished text becomes @OcrOcorrencia, which
        ' is written to TB_OCR.
        Dim wUpdateOcuurence As String = ""

        ' The format argument "{0}" is inserted literally, so each entry ends with the marker {0}
        ' rather than a line break. For example, Grupo moving from 3 to 5 adds: Grupo alterado de
        ' "3" para "5"{0}. The marker is not expanded later, because String.Format treats argument
        ' text as data.
        wUpdateOcuurence += If(PfjAnterior.Grupo = PfjAtual.Grupo, "", String.Format("Grupo alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Grupo, PfjAtual.Grupo))
        wUpdateOcuurence += If(PfjAnterior.Codigo = PfjAtual.Codigo, "", String.Format("Código alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Codigo, PfjAtual.Codigo))
        ' In VB string comparison, Nothing and an empty string are equal, so a change between the
        ' two is neither logged nor, on its own, saved.
        wUpdateOcuurence += If(PfjAnterior.Chave = PfjAtual.Chave, "", String.Format("Chave alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Chave, PfjAtual.Chave))
        wUpdateOcuurence += If(PfjAnterior.Pessoa = PfjAtual.Pessoa, "", String.Format("Pessoa alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Pessoa, PfjAtual.Pessoa))
        wUpdateOcuurence += If(PfjAnterior.Sexo = PfjAtual.Sexo, "", String.Format("Sexo alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Sexo, PfjAtual.Sexo))
        wUpdateOcuurence += If(PfjAnterior.CpfCnpj = PfjAtual.CpfCnpj, "", String.Format("CPF/CNPJ alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.CpfCnpj, PfjAtual.CpfCnpj))
        wUpdateOcuurence += If(PfjAnterior.RgInscr = PfjAtual.RgInscr, "", String.Format("RG/INSCR alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.RgInscr, PfjAtual.RgInscr))
        wUpdateOcuurence += If(PfjAnterior.Ccm = PfjAtual.Ccm, "", String.Format("CCM alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Ccm, PfjAtual.Ccm))
        wUpdateOcuurence += If(PfjAnterior.Cei = PfjAtual.Cei, "", String.Format("CEI alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Cei, PfjAtual.Cei))
        wUpdateOcuurence += If(PfjAnterior.Inss = PfjAtual.Inss, "", String.Format("INSS alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Inss, PfjAtual.Inss))
        wUpdateOcuurence += If(PfjAnterior.Titulo = PfjAtual.Titulo, "", String.Format("Título alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Titulo, PfjAtual.Titulo))
        wUpdateOcuurence += If(PfjAnterior.Nome = PfjAtual.Nome, "", String.Format("Nome alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Nome, PfjAtual.Nome))
        wUpdateOcuurence += If(PfjAnterior.NomeFantasia = PfjAtual.NomeFantasia, "", String.Format("Nome Fantasia alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.NomeFantasia, PfjAtual.NomeFantasia))
        wUpdateOcuurence += If(PfjAnterior.Endereco = PfjAtual.Endereco, "", String.Format("Endereço alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Endereco, PfjAtual.Endereco))
        wUpdateOcuurence += If(PfjAnterior.Numero = PfjAtual.Numero, "", String.Format("Número alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Numero, PfjAtual.Numero))
        wUpdateOcuurence += If(PfjAnterior.Complemento = PfjAtual.Complemento, "", String.Format("Complemento alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Complemento, PfjAtual.Complemento))
        wUpdateOcuurence += If(PfjAnterior.Bairro = PfjAtual.Bairro, "", String.Format("Bairro alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Bairro, PfjAtual.Bairro))
        wUpdateOcuurence += If(PfjAnterior.Cidade = PfjAtual.Cidade, "", String.Format("Cidade alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Cidade, PfjAtual.Cidade))
        wUpdateOcuurence += If(PfjAnterior.Estado = PfjAtual.Estado, "", String.Format("Estado alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Estado, PfjAtual.Estado))
        wUpdateOcuurence += If(PfjAnterior.Cep = PfjAtual.Cep, "", String.Format("CEP alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Cep, PfjAtual.Cep))
        wUpdateOcuurence += If(PfjAnterior.Pais = PfjAtual.Pais, "", String.Format("País alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Pais, PfjAtual.Pais))
        wUpdateOcuurence += If(PfjAnterior.Ddi = PfjAtual.Ddi, "", String.Format("DDI alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Ddi, PfjAtual.Ddi))
        wUpdateOcuurence += If(PfjAnterior.Ddd = PfjAtual.Ddd, "", String.Format("DDD alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Ddd, PfjAtual.Ddd))
        wUpdateOcuurence += If(PfjAnterior.Celular = PfjAtual.Celular, "", String.Format("Celular alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Celular, PfjAtual.Celular))
        ' Booleans are rendered through FSimNao rather than as True/False.
        wUpdateOcuurence += If(PfjAnterior.WhatsApp = PfjAtual.WhatsApp, "", String.Format("WhatsApp alterado de ""{1}"" para ""{2}""{0}", "{0}", FSimNao(PfjAnterior.WhatsApp), FSimNao(PfjAtual.WhatsApp)))
        wUpdateOcuurence += If(PfjAnterior.Skype = PfjAtual.Skype, "", String.Format("Skype alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Skype, PfjAtual.Skype))
        wUpdateOcuurence += If(PfjAnterior.Telefone = PfjAtual.Telefone, "", String.Format("Telefone alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Telefone, PfjAtual.Telefone))
        wUpdateOcuurence += If(PfjAnterior.Email = PfjAtual.Email, "", String.Format("E-mail alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Email, PfjAtual.Email))
        wUpdateOcuurence += If(PfjAnterior.Contato = PfjAtual.Contato, "", String.Format("Contato alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Contato, PfjAtual.Contato))
        wUpdateOcuurence += If(PfjAnterior.Atividade = PfjAtual.Atividade, "", String.Format("Atividade alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Atividade, PfjAtual.Atividade))
        ' Nascimento uses the Date's default string conversion, which includes the time of day.
        ' Início and Término below use ToShortDateString instead.
        wUpdateOcuurence += If(PfjAnterior.Nascimento = PfjAtual.Nascimento, "", String.Format("Nascimento alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Nascimento, PfjAtual.Nascimento))
        wUpdateOcuurence += If(PfjAnterior.EstadoCivil = PfjAtual.EstadoCivil, "", String.Format("Estado Civil alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.EstadoCivil, PfjAtual.EstadoCivil))
        wUpdateOcuurence += If(PfjAnterior.Inicio = PfjAtual.Inicio, "", String.Format("Início alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Inicio.ToShortDateString, PfjAtual.Inicio.ToShortDateString))
        wUpdateOcuurence += If(PfjAnterior.Termino = PfjAtual.Termino, "", String.Format("Término alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Termino.ToShortDateString, PfjAtual.Termino.ToShortDateString))
        wUpdateOcuurence += If(PfjAnterior.TipoPix = PfjAtual.TipoPix, "", String.Format("Tipo PIX alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.TipoPix, PfjAtual.TipoPix))
        wUpdateOcuurence += If(PfjAnterior.ChavePix = PfjAtual.ChavePix, "", String.Format("Chave PIX alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.ChavePix, PfjAtual.ChavePix))
        wUpdateOcuurence += If(PfjAnterior.Situacao = PfjAtual.Situacao, "", String.Format("Situação alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Situacao, PfjAtual.Situacao))
        wUpdateOcuurence += If(PfjAnterior.Obs = PfjAtual.Obs, "", String.Format("Obs alterado de ""{1}"" para ""{2}""{0}", "{0}", PfjAnterior.Obs, PfjAtual.Obs))

        ' With no logged change, the method returns "" without touching the database. An edit
        ' limited to uncompared members, such as Cadastro, Diversos or AlteradoPor, is therefore
        ' not saved.
        If wUpdateOcuurence = "" Then Return ""

        ' Appended to the prefix, so the @AlteradoEm and @AlteradoPor from FInsertUpdate stamp
        ' both the updated row and its TB_OCR entry with the same server time and user. The exists
        ' test is an optimistic lock: every save sets PfjAlteradoEm to a new SysDateTime(). If
        ' PfjAnterior carries 10:00:00 but another user saved at 10:05:00, the stamps no longer
        ' match and the conflict status is returned instead of an overwrite. In that branch
        ' nothing is written, and commit tran still closes the open transaction.
        Dim wPfjUpdate As String = "{1}" +
            "declare @AlteradoEmAnterior datetime     = {2}{0}" +
            "        @OcrTabela          varchar(64)  = 'TB_PFJ',{0}" +
            "        @OcrChave           varchar(256) = {3}{0}" +
            "        @OcrOcorrencia      varchar(max) = {4}{0}{0}" +
            "        if exists (select 1 from TB_PFJ where PfjCadastro=@Cadastro and PfjAlteradoEm=@AlteradoEmAnterior){0}" +
            "            begin{0}" +
            "                update TB_PFJ set PfjGrupo=@Grupo, PfjCodigo=@Codigo, PfjChave=@Chave, PfjPessoa=@Pessoa, PfjSexo=@Sexo, PfjCpfCnpj=@CpfCnpj, PfjRgInscr=@RgInscr, PfjCcm=@Ccm, PfjCei=@Cei,{0}" +
            "                                  PfjInss=@Inss, PfjTitulo=@Titulo, PfjNome=@Nome, PfjNomeFantasia=@NomeFantasia, PfjEndereco=@Endereco, PfjNumero=@Numero, PfjComplemento=@Complemento,{0}" +
            "                                  PfjBairro=@Bairro, PfjCidade=@Cidade, PfjEstado=@Estado, PfjCep=@Cep, PfjPais=@Pais, PfjDdi=@Ddi, PfjDdd=@Ddd, PfjCelular=@Celular, PfjWhatsApp=@WhatsApp,{0}" +
            "                                  PfjSkype=@Skype, PfjTelefone=@Telefone, PfjEmail=@Email, PfjContato=@Contato, PfjAtividade=@Atividade, PfjNascimento=@Nascimento, PfjEstadoCivil=@EstadoCivil,{0}" +
            "                                  PfjInicio=@Inicio, PfjTermino=@Termino, PfjTipoPix=@TipoPix, PfjChavePix=@ChavePix, PfjSituacao=@Situacao, PfjObs=@Obs, PfjAlteradoPor=@AlteradoPor, PfjAlteradoEm=@AlteradoEm where PfjCadastro=@Cadastro{0}{0}" +
            "                insert TB_OCR (OcrTabela, OcrChave, OcrDataHora, OcrUsuario, OcrOcorrencia) values (@OcrTabela, @OcrChave, @AlteradoEm, @AlteradoPor, @OcrOcorrencia){0}{0}" +
            "                select ''[status]{0}" +
            "            end{0}" +
            "        else{0}" +
            "            select 'Este cadastro foi alterado por outro usuário'[status]{0}" +
            "        commit tran{0}" +
            "end try{0}" +
            "begin catch{0}" +
            "    rollback tran{0}" +
            "    select 'Não foi possível alterar as informações'[status]{0}" +
            "end catch{0}"

        ' {2} is the previous stamp rendered by FSqlDataHora. {3} passes the register number
        ' through FSqlStr because @OcrChave is varchar. {4} fills the last declaration, so it gets
        ' "" where every earlier value gets ",".
        Dim wSqlCommand As String = String.Format(wPfjUpdate,
                                                  vbNewLine, ' 0 
                                                  FInsertUpdate(PfjAtual), ' 1 
                                                  FSqlDataHora(PfjAnterior.AlteradoEm, ",", True), ' 2 
                                                  FSqlStr(PfjAtual.Cadastro, True, ","), ' 3
                                                  FSqlStr(wUpdateOcuurence, True, "")) ' 4 

        ' The batch runs on JalviRenSql.Connection, passed explicitly. The result is empty on
        ' success, the "alterado por outro usuário" message when the stamp no longer matched, or
        ' the failure text from the catch.
        FUpdate = FTexto(FSqlExecuteScalar(wSqlCommand, JalviRenSql.Connection), 0)
    End Function

End Class
