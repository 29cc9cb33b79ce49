''' <summary>
''' Parses one pipe-delimited record of a driver's unit and bank account into typed fields and
''' validates it in the constructor. The constructor fills the properties from twelve columns and
''' fills in missing account-holder data from the unit's own data. It then appends a
''' space-terminated message to NErros for each failed check. NErros stays empty only if every check
''' passes and FContaValida adds nothing. The properties are plain getters and setters with no
''' checks of their own.
''' </summary>
Public Class ContaMotorista

	Private vMatricula As Integer
	Private vPrefixo As Integer
	Private vNome As String
	Private vTipoUnidade As JalviRenFunctions.EMtrTipoUnidade
	Private vCpfCnpj As Long
	Private vBanco As Publico.EBancoNumero
	Private vAgencia As Integer
	Private vAgenciaDv As String
	Private vTipoConta As JalviRenFunctions.ETipoConta
	Private vConta As Long
	Private vContaDv As String
	Private vPessoaTitular As JalviRenFunctions.ETipoTitular
	Private vCpfCnpjTitular As Long
	Private vNomeTitular As String

	Public Property NMatricula As Integer
		Get
			Return vMatricula
		End Get
		Set(ByVal Value As Integer)
			vMatricula = Value
		End Set
	End Property

	Public Property NPrefixo As Integer
		Get
			Return vPrefixo
		End Get
		Set(ByVal Value As Integer)
			vPrefixo = Value
		End Set
	End Property

	Public Property NNome As String
		Get
			Return vNome
		End Get
		Set(ByVal Value As String)
			vNome = Value
		End Set
	End Property

	Public Property NTipoUnidade As Integer
		Get
			Return vTipoUnidade
		End Get
		Set(ByVal Value As Integer)
			vTipoUnidade = Value
		End Set
	End Property

	Public Property NCpfCnpj As Long
		Get
			Return vCpfCnpj
		End Get
		Set(ByVal Value As Long)
			vCpfCnpj = Value
		End Set
	End Property

	Public Property NBanco As Integer
		Get
			Return vBanco
		End Get
		Set(ByVal Value As Integer)
			vBanco = Value
		End Set
	End Property

	Public Property NAgencia As Integer
		Get
			Return vAgencia
		End Get
		Set(ByVal Value As Integer)
			vAgencia = Value
		End Set
	End Property

	Public Property NAgenciaDv As String
		Get
			Return vAgenciaDv
		End Get
		Set(ByVal Value As String)
			vAgenciaDv = Value
		End Set
	End Property

	Public Property NTipoConta As Integer
		Get
			Return vTipoConta
		End Get
		Set(ByVal Value As Integer)
			vTipoConta = Value
		End Set
	End Property

	Public Property NConta As Long
		Get
			Return vConta
		End Get
		Set(ByVal Value As Long)
			vConta = Value
		End Set
	End Property

	Public Property NContaDv As String
		Get
			Return vContaDv
		End Get
		Set(ByVal Value As String)
			vContaDv = Value
		End Set
	End Property

	Public Property NPessoaTitular As Integer
		Get
			Return vPessoaTitular
		End Get
		Set(ByVal Value As Integer)
			vPessoaTitular = Value
		End Set
	End Property

	Public Property NCpfCnpjTitular As Long
		Get
			Return vCpfCnpjTitular
		End Get
		Set(ByVal Value As Long)
			vCpfCnpjTitular = Value
		End Set
	End Property

	Public Property NNomeTitular As String
		Get
			Return vNomeTitular
		End Get
		Set(ByVal Value As String)
			vNomeTitular = Value
		End Set
	End Property

	''' <summary>
	''' Holds the concatenated validation messages, which the constructor resets and fills.
	''' </summary>
	Dim Erros As String

	Public Property NErros As String
		Get
			Return Erros
		End Get
		Set(ByVal Value As String)
			Erros = Value
		End Set
	End Property

	''' <summary>
	''' Campos must split into at least twelve columns, or the indexing below throws.
	''' </summary>
	Public Sub New(ByVal Campos As String)
		Dim Colunas() As String
		Colunas = Campos.Split("|")

		' A failed TryParse writes 0, so unparsable numbers reach the checks below as 0 and fail
		' the "<= 0" tests.
		Integer.TryParse(Colunas(0), NMatricula)
		Integer.TryParse(Colunas(1), NPrefixo)
		NNome = Funções.FTrim(Colunas(2))
		' Array.IndexOf returns -1 for an unknown text, which the type check below reports.
		NTipoUnidade = Array.IndexOf(Publico.aMtrTipoUnidade, Colunas(3))
		Long.TryParse(Funções.FSoAlgarismos(Colunas(4)), NCpfCnpj)
		Integer.TryParse(Colunas(5), NBanco)
		Integer.TryParse(Colunas(6).Split("-")(0), NAgencia)
		' The appended "-" guarantees a second element, so "1234" gives DV "" while "1234-5" gives
		' agency 1234 and DV "5".
		NAgenciaDv = Funções.FTrim((Colunas(6) & "-").Split("-")(1))
		' The account type is the position in this list, as ETipoConta: C=1, P=2, S=3.
		NTipoConta = Array.IndexOf(New String() {"Selecione", "C", "P", "S"}, Colunas(7))
		Long.TryParse(Colunas(8).Split("-")(0), NConta)
		NContaDv = Funções.FTrim((Colunas(8) & "-").Split("-")(1))
		' Prefixing "Selecione" shifts the positions so the first entry of aTipoTitular becomes 1,
		' matching the checks for 1 and 2 below.
		NPessoaTitular = Array.IndexOf({"Selecione"}.Concat(JalviRenFunctions.aTipoTitular).ToArray, Colunas(9))
		Long.TryParse(Funções.FSoAlgarismos(Colunas(10)), NCpfCnpjTitular)
		NNomeTitular = Funções.FTrim(Colunas(11))

		' If no holder type is given, the holder name equals the unit name and no holder document
		' is given, the unit is taken as the holder.
		If NPessoaTitular = -1 And NNomeTitular = NNome And NCpfCnpjTitular = 0 Then
			NPessoaTitular = NTipoUnidade
			NCpfCnpjTitular = NCpfCnpj
		End If

		NErros = ""

		If NPrefixo <= 0 Then NErros &= "Prefixo incorreto "
		If NNome = "" Then NErros &= "Nome unidade não informado "
		If NTipoUnidade = -1 Then NErros &= "Tipo de unidade incorreto "

		' The CPF check is skipped when the document number equals the matricula.
		If Not Funções.FCpfValido(NCpfCnpj) And Not NCpfCnpj = NMatricula Then
			NErros &= "CPF unidade incorreto "
		End If

		If Not JalviRenFunctions.FBancoValido(NBanco) Then NErros &= "Banco incorreto "
		If NAgencia <= 0 Then NErros &= "Agência incorreta "
		If NTipoConta = -1 Then NErros &= "Tipo de conta incorreto "
		If NConta <= 0 Then NErros &= "Conta incorreta "

		' A missing holder type is an error only when some holder name or document was supplied.
		If NPessoaTitular = -1 And Not (NCpfCnpjTitular = 0 And NNomeTitular = "") Then
			NErros &= "Tipo de titular não indicado "
		ElseIf NPessoaTitular = 1 And Not Funções.FCpfValido(NCpfCnpjTitular) Then
			NErros &= "CPF do titular incorreto "
		ElseIf NPessoaTitular = 2 And Not Funções.FCnpjValido(NCpfCnpjTitular) Then
			NErros &= "CNPJ do titular incorreto "
		End If

		' A name is required only for holder types 1 and 2.
		If NPessoaTitular = 1 Or NPessoaTitular = 2 Then
			If NNomeTitular = "" Then NErros &= "Nome do titular não informado "
		End If

		' This runs after the checks, so a holder identical to the unit is stored as empty name
		' and 0 document.
		NNomeTitular = If(NNomeTitular = NNome, "", NNomeTitular)
		NCpfCnpjTitular = If(NCpfCnpjTitular = NCpfCnpj, 0, NCpfCnpjTitular)

		' FContaValida receives the holder type but not the cleared holder name or document, and
		' its result is appended last.
		NErros &= JalviRenFunctions.FContaValida(NBanco, NAgencia, NAgenciaDv, NConta, NContaDv, NTipoConta, NPessoaTitular)

	End Sub


End Class
