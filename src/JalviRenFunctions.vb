' Validates Brazilian bank branch and account numbers with per-bank check-digit routines, and
' builds payment-slip (boleto) data: the formatted beneficiary code, the formatted nosso número
' with its check digit, the 44-digit barcode, the typeable line and several HTML or font
' renderings of the barcode. FContaValida branches on the bank number, calls the matching F...Dv
' helper and returns the error messages it collects, or an empty string when none apply.
' FCodigoBarras cuts the text built by FNossoNumero at fixed offsets for each bank, so the two
' must keep the same layout. FLinhaDigitavel and the renderers then take the 44-character barcode.
' FContasBanco is the only member here that runs a query.
Imports System.Data.SqlClient
Module JalviRenFunctions

	''' <summary>
	''' Account kinds chosen by the user. FContaValida rejects any non-zero account whose type is
	''' not Corrente or Poupanca before any bank rule runs, so Salario fails there even though
	''' FCefContaValida accepts it.
	''' </summary>
	Public Enum ETipoConta
		Incorreta = -1
		Selecione = 0
		Corrente = 1
		Poupanca = 2
		Salario = 3
	End Enum

	''' <summary>
	''' FCefContaValida casts the digits of an account number above its lowest 11 to this type.
	''' </summary>
	Public Enum ECefTipoConta
		CorrenteFisica = 1
		CorrenteJuridica = 3
		PoupancaFisica = 13
		SalarioFisica = 23
	End Enum
	Public aTipoTitular() As String = {"F", "J"}
	Public Enum ETipoTitular
		NaoIndicado = -1
		Selecione = 0
		PessoaFisica = 1
		PessoaJuridica = 2
	End Enum

	Public Enum ECampo
		Matricula = 0
		Prefixo = 1
		NomeUnidade = 2
		TipoUnidade = 3
		CpfUnidade = 4
		Banco = 5
		Agencia = 6
		TipoConta = 7
		Conta = 8
		TipoTitular = 9
		CpfCnpjTitular = 10
		NomeTitular = 11
	End Enum

	Public Enum EMtrTipoUnidade
		Incorreto = -1
		Selecione = 0
		Comum = 1
		Comum2o = 2
		Coordenador = 3
		SemFaixa = 4
		Acessivel = 5
		Acessivel2o = 6
	End Enum

	Public Enum ETributosCidade
		SP_SaoPaulo = 3550308
	End Enum

	''' <summary>
	''' Runs the caller's SELECT on the given connection, which must already be open for
	''' ExecuteReader to succeed. Every returned row must have a CtaConta column. Returns one CTA
	''' per row, in reader order, and an empty list when there are no rows.
	''' </summary>
	Public Function FContasBanco(CtaSelect As String, ByRef SqlConnection As SqlConnection) As List(Of CTA)
		Dim aData As New List(Of CTA)
		Dim aData2 As New List(Of Integer)
		Using SqlCommand1 As New SqlCommand(CtaSelect, SqlConnection)
			Using SqlDataReader1 As SqlDataReader = SqlCommand1.ExecuteReader()
				Do While SqlDataReader1.Read()
					aData2.Add(FInteiro(SqlDataReader1("CtaConta")))
				Loop
			End Using
		End Using
		' The ids are collected first and the objects are built only after the reader is disposed,
		' so nothing else runs on the connection while the reader is open.
		For Each IdCta As Integer In aData2 : aData.Add(New CTA(IdCta)) : Next
		Return aData
	End Function

	''' <summary>
	''' Returns an empty string when the data is acceptable; otherwise it returns one or more
	''' messages, each ending in an unformatted "{0}" placeholder. If bank, agency and account are
	''' all zero and both DVs are empty, no case matches and the result is empty.
	''' </summary>
	Public Function FContaValida(Banco As Integer, Agencia As Integer, DvAgencia As String, Conta As Long, DvConta As String, TipoConta As ETipoConta, TipoTitular As ETipoTitular) As String
		' A CEF operation prefix for accounts of up to six digits at bank 104: Corrente with
		' PessoaFisica gives 100000000, Corrente with any other titular gives 300000000, and every
		' other type gives 1300000000. In all other cases it is 0.
		Dim wTipoTitular As Long = If(Banco <> 104 Or Conta > 999999, 0 _
																	, If(TipoConta = ETipoConta.Corrente _
																		, If(TipoTitular = ETipoTitular.PessoaFisica, 100000000, 300000000) _
																		, 1300000000))
		Dim wErro = ""
		' Select Case True stops at the first true case, so the generic checks below take
		' precedence. Each of them returns one message at once, while the bank branches build up
		' several messages in wErro.
		Select Case True
			Case Banco = 0 And Agencia > 0 : Return "Informar banco{0}"
			Case Banco > 0 And Agencia = 0 : Return "Informar Agência{0}"
			Case Banco > 0 And Not FBancoValido(Banco) : Return "Banco incorreto{0}"
			Case Agencia = 0 And DvAgencia <> "" : Return "Informar Agência{0}"
			Case Agencia = 0 And Conta > 0 : Return "Informar agência{0}"
			Case Agencia > 0 And Conta = 0 : Return "Informar conta-dv{0}"
			Case Conta = 0 And DvConta <> "" : Return "Informar conta-dv{0}"
			Case Conta > 0 And DvConta = "" : Return "Informar conta-dv{0}"
			' This check runs for every bank before any bank branch is reached.
			Case Conta > 0 And (TipoConta <> ETipoConta.Corrente And TipoConta <> ETipoConta.Poupanca) : Return "Tipo de conta incorreto{0}"

			Case Banco = 1 'Banco do Brasil
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				' For bank 1 the agency DV is optional. An empty one is replaced by the computed
				' digit so the next test passes, but a supplied digit must match.
				DvAgencia = If(DvAgencia = "", FBancoDoBrasilDv(Agencia), DvAgencia)
				If DvAgencia <> FBancoDoBrasilDv(Agencia) Then wErro += "DV agência incorreto{0}"
				If Conta > 999999999 Then wErro += "Conta incorreta{0}"
				If DvConta <> FBancoDoBrasilDv(Conta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 21 'Banestes
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta = 0 Then wErro += "Conta incorreta{0}"
				' For this bank and the others that use the same test, only the format is checked:
				' the DV must be exactly one decimal digit, and no digit is computed.
				If Not {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}.Contains(DvConta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 33 'Banco Santander(Brasil) S.A.
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Not FSantanderContaValida(Conta) Then wErro += "Tipo/número de conta incorreto{0}"
				If DvConta <> FSantanderDv(Agencia, Conta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 77 'Inter
				' For this bank the agency must be 1 and its DV must be "9".
				If Agencia <> 1 Then wErro += "Agência inexistente{0}"
				If DvAgencia <> "9" Then wErro += "DV agência incorreto{0}"
				If Conta = 0 Then wErro += "Conta incorreta{0}"
				If Not {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}.Contains(DvConta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 104 'CEF
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				' The prefix is added only to accounts below 100000000000. For example, Corrente
				' with PessoaFisica and account 123456 becomes 100123456, which FCefDv pads to
				' "00100123456", so "001" fills the leading digits.
				If Int(Conta / 100000000000) = 0 Then Conta = Conta + wTipoTitular
				If Not FCefContaValida(TipoConta, TipoTitular, Conta) Then wErro += "Tipo/número de conta incorreto{0}"
				' The agency enters the DV only when a prefix was added. Accounts longer than six
				' digits are checked with agency 0.
				If DvConta <> FCefDv(If(wTipoTitular = 0, 0, Agencia), Conta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 197 'Stone
				If Agencia <> 1 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta = 0 Then wErro += "Conta incorreta{0}"
				If Not {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}.Contains(DvConta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 208 'Banco BTG Pactual S.A.
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta = 0 Then wErro += "Conta incorreta{0}"
				If Conta > 9999999 Then wErro += "Conta incorreta{0}"
				' The DV is taken over the agency padded to 4 digits followed by the account
				' padded to 7, and is compared as text.
				If FDcModulo11(Agencia.ToString.PadLeft(4, "0") + Conta.ToString.PadLeft(7, "0")).ToString <> DvConta Then wErro += "DV conta incorreto{0}"

			Case Banco = 212 'Original
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta = 0 Then wErro += "Conta incorreta{0}"
				If Not {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}.Contains(DvConta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 237 'Bradesco
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If Conta > 99999999 Then wErro += "Conta incorreta{0}"
				DvAgencia = If(DvAgencia = "", FBradescoDv(Agencia), DvAgencia)
				' FBradescoDv returns "P" for a remainder of 1. A typed "0" is accepted in its
				' place, for the agency and for the account.
				If DvAgencia <> FBradescoDv(Agencia) And Not (DvAgencia = "0" And FBradescoDv(Agencia) = "P") Then wErro += "DV agência incorreto{0}"
				If DvConta <> FBradescoDv(Conta) And Not (DvConta = "0" And FBradescoDv(Conta) = "P") Then wErro += "DV conta incorreto{0}"

			Case Banco = 260 'Nubank
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta = 0 Then wErro += "Conta incorreta{0}"
				If Not {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}.Contains(DvConta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 290 'Pagseguro
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta = 0 Then wErro += "Conta incorreta{0}"
				If Not {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}.Contains(DvConta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 336 'C6
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta = 0 Then wErro += "Conta incorreta{0}"
				If Not {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}.Contains(DvConta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 341 'Itaú
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				' With agency 500 the account may have up to nine digits, and FItauDv then ignores
				' the agency. Other agencies allow up to six.
				If Not Agencia = 500 And Conta > 999999 Then wErro += "Conta incorreta{0}"
				If Agencia = 500 And Conta > 999999999 Then wErro += "Conta incorreta{0}"
				' DvConta also carries the account type: a savings account must be five characters
				' ending in "/500" (a digit plus the suffix), and a checking account must not end
				' with it. The check digit is tested only when the type passes.
				If (TipoConta = ETipoConta.Corrente And DvConta.EndsWith("/500")) _
					Or (TipoConta = ETipoConta.Poupanca And Not DvConta.EndsWith("/500")) _
					Or (TipoConta = ETipoConta.Poupanca And Not DvConta.Length = 5) Then
					wErro += "Tipo de conta incorreto{0}"
				ElseIf (DvConta + " ")(0) <> FItauDv(Agencia, Conta) Then
					wErro += "DV conta incorreto{0}"
				End If

			Case Banco = 380 'PicPay
				If Agencia <> 1 Then wErro += "Agência inexistente{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta = 0 Then wErro += "Conta incorreta{0}"
				' The account alone is passed to FDcModulo11, and its result is compared as text.
				If FDcModulo11(Conta).ToString <> DvConta Then wErro += "DV conta incorreto{0}"

			Case Banco = 399 'HSBC
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta > 999999 Then wErro += "Conta incorreta{0}"
				' DvConta holds two characters. The first is appended to the account digits before
				' FHsbcDv runs, and the second must equal FHsbcDv's result. The padding keeps both
				' indexes valid for shorter input.
				If (DvConta + "  ")(1) <> FHsbcDv(Agencia, Conta & (DvConta + "  ")(0)) Then wErro += "DV conta incorreto{0}"

			Case Banco = 422 'Safra
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta = 0 Then wErro += "Conta incorreta{0}"
				If Not {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}.Contains(DvConta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 655 'Banco Votorantim S.A.
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta = 0 Then wErro += "Conta incorreta{0}"
				If Not {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}.Contains(DvConta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 745 'Citibank
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta > 99999999999 Then wErro += "Conta incorreta{0}"
				DvAgencia = If(DvAgencia = "", FBradescoDv(Agencia), DvAgencia)
				If DvConta <> FCitibankDv(Conta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 748 'Sicredi
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta > 999999 Then wErro += "Conta incorreta{0}"
				' FBansicrediDv returns the given DV whenever it is one digit, so any single digit
				' passes.
				If DvConta <> FBansicrediDv(Conta, DvConta) Then wErro += "DV conta incorreto{0}"

			Case Banco = 756 'Sicoob
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta > 999999 Then wErro += "Conta incorreta{0}"
				' Only the first character of DvConta is compared.
				If (DvConta + " ")(0) <> FBancoobDv(Conta) Then wErro += "DV conta incorreto{0}"

			' Any other bank that FBancoValido accepts gets only range and single-digit DV checks.
			Case Banco > 0
				If Agencia > 99999 Then wErro += "Agência incorreta{0}"
				If DvAgencia <> "" Then wErro += "Agência não possui DV{0}"
				If Conta > 999999999 Then wErro += "Conta incorreta{0}"
				If Not {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}.Contains(DvConta) Then wErro += "DV conta incorreto{0}"

		End Select
		Return wErro
	End Function

	''' <summary>
	''' Compares the bank number's decimal text with the entries of lBancoNumero.
	''' </summary>
	Public Function FBancoValido(Banco As Integer) As Boolean
		Return lBancoNumero.Contains(Banco.ToString)
	End Function

	''' <summary>
	''' Weights 9 down to 2 over the number padded to 8 digits. For example, 1234 becomes
	''' "00001234", the sum is 1×5+2×4+3×3+4×2 = 30, 30 Mod 11 = 8 and 11−8 gives "3".
	''' </summary>
	Public Function FBancoDoBrasilDv(wAgenciaOuConta As Integer) As String
		Dim wNumero As String = wAgenciaOuConta.ToString.PadLeft(8, "0")
		Dim wDv As Integer = Val(wNumero(0)) * 9 _
												+ Val(wNumero(1)) * 8 _
												+ Val(wNumero(2)) * 7 _
												+ Val(wNumero(3)) * 6 _
												+ Val(wNumero(4)) * 5 _
												+ Val(wNumero(5)) * 4 _
												+ Val(wNumero(6)) * 3 _
												+ Val(wNumero(7)) * 2
		' Mod binds tighter than minus, so the result is 11 − (sum Mod 11), in the range 1 to 11.
		' The value 10 maps to "X" and 11 maps to "0".
		Dim wResto = 11 - wDv Mod 11
		Select Case wResto
			Case 10 : Return "X"
			Case 11 : Return "0"
			Case Else : Return wResto
		End Select
	End Function

	Public Function FSantanderContaValida(Conta As Integer) As Boolean
		' The digits above the lowest six must be one of the listed prefixes, and the lowest six
		' digits must not all be zero. For example, 13001234 has prefix 13 and remainder 1234, so
		' it is valid.
		Return {1, 2, 3, 5, 7, 9, 13, 27, 35, 37, 43, 45, 46, 48, 50, 53, 60, 77, 92}.Contains(Int(Conta / 1000000)) And Conta Mod 1000000 > 0
	End Function

	Public Function FSantanderDv(wAgencia As Integer, wConta As Integer) As String
		' Builds 14 digits: the agency as 4, then "00", then the account as 8.
		Dim wNumero As String = wAgencia.ToString.PadLeft(4, "0") + "00" + wConta.ToString.PadLeft(8, "0")
		' Each term is (digit × weight) Mod 10, because Mod binds tighter than +. For agency 1 and
		' account 13001234 the terms add up to 23.
		Dim wDv As Integer = Val(wNumero(0)) * 9 Mod 10 _
												+ Val(wNumero(1)) * 7 Mod 10 _
												+ Val(wNumero(2)) * 3 Mod 10 _
												+ Val(wNumero(3)) * 1 Mod 10 _
												+ Val(wNumero(4)) * 0 Mod 10 _
												+ Val(wNumero(5)) * 0 Mod 10 _
												+ Val(wNumero(6)) * 9 Mod 10 _
												+ Val(wNumero(7)) * 7 Mod 10 _
												+ Val(wNumero(8)) * 1 Mod 10 _
												+ Val(wNumero(9)) * 3 Mod 10 _
												+ Val(wNumero(10)) * 1 Mod 10 _
												+ Val(wNumero(11)) * 9 Mod 10 _
												+ Val(wNumero(12)) * 7 Mod 10 _
												+ Val(wNumero(13)) * 3 Mod 10
		' The complement to the next multiple of ten, so a sum of 23 gives 7 and a multiple of ten
		' gives 0.
		Return If(wDv Mod 10 = 0, 0, 10 - wDv Mod 10)
	End Function

	Public Function FCefContaValida(TipoConta As ETipoConta, TipoTitular As ETipoTitular, Conta As Long) As Boolean
		' The return value depends only on the type and titular combination and on the lowest 11
		' digits being non-zero. PessoaJuridica is accepted only with Corrente.
		Dim wTipoConta As ECefTipoConta = Int(Conta / 100000000000)
		Dim wConta As Long = Conta Mod 100000000000.0
		Return (TipoConta = ETipoConta.Corrente And TipoTitular = ETipoTitular.PessoaFisica And wConta > 0) _
				Or (TipoConta = ETipoConta.Corrente And TipoTitular = ETipoTitular.PessoaJuridica And wConta > 0) _
				Or (TipoConta = ETipoConta.Poupanca And TipoTitular = ETipoTitular.PessoaFisica And wConta > 0) _
				Or (TipoConta = ETipoConta.Salario And TipoTitular = ETipoTitular.PessoaFisica And wConta > 0)
	End Function

	Public Function FCefDv(wAgencia As Integer, wConta As Long) As String
		' The agency is padded to 4 digits and the account to 11, then weighted 8 to 2 and 9 to 2.
		Dim wNumero As String = wAgencia.ToString.PadLeft(4, "0") + wConta.ToString.PadLeft(11, "0")
		Dim wDv As Integer = Val(wNumero(0)) * 8 _
												+ Val(wNumero(1)) * 7 _
												+ Val(wNumero(2)) * 6 _
												+ Val(wNumero(3)) * 5 _
												+ Val(wNumero(4)) * 4 _
												+ Val(wNumero(5)) * 3 _
												+ Val(wNumero(6)) * 2 _
												+ Val(wNumero(7)) * 9 _
												+ Val(wNumero(8)) * 8 _
												+ Val(wNumero(9)) * 7 _
												+ Val(wNumero(10)) * 6 _
												+ Val(wNumero(11)) * 5 _
												+ Val(wNumero(12)) * 4 _
												+ Val(wNumero(13)) * 3 _
												+ Val(wNumero(14)) * 2
		' This evaluates as (sum × 10) Mod 11 Mod 10, so a remainder of 10 becomes 0. For agency 0
		' and 100123456 the sum is 79, and 790 Mod 11 = 9, giving DV "9".
		Return wDv * 10 Mod 11 Mod 10
	End Function

	Public Function FBradescoDv(wAgenciaOuConta As Integer) As String
		' Weights 2,7,6,5,4,3,2 over 7 digits. For 1234 the sum is 30, 30 Mod 11 = 8 and 11−8
		' gives "3". A remainder of 0 gives "0" and 1 gives "P".
		Dim wNumero As String = wAgenciaOuConta.ToString.PadLeft(7, "0")
		Dim wDv As Integer = Val(wNumero(0)) * 2 _
												+ Val(wNumero(1)) * 7 _
												+ Val(wNumero(2)) * 6 _
												+ Val(wNumero(3)) * 5 _
												+ Val(wNumero(4)) * 4 _
												+ Val(wNumero(5)) * 3 _
												+ Val(wNumero(6)) * 2
		Dim wResto As Integer = wDv Mod 11
		Select Case wResto
			Case 0 : Return "0"
			Case 1 : Return "P"
			Case Else : Return 11 - wResto
		End Select
	End Function

	Public Function FItauDv(wAgencia As Integer, wConta As Integer) As String
		' For agency 500 the account is padded to nine digits alone; otherwise the agency is
		' padded to 4 and the account to 5.
		Dim wNumero As String = If(wAgencia = 500, wConta.ToString.PadLeft(9, "0") _
											, wAgencia.ToString.PadLeft(4, "0") + wConta.ToString.PadLeft(5, "0"))
		' The products are joined as text with &, not added, so two-digit products add both their
		' digits in the loop below. For 1234 and 56789 the text is "226410614818", the digit sum
		' is 43 and the DV is 7.
		Dim wNumDv As String = Val(wNumero(0)) * 2 _
													& Val(wNumero(1)) * 1 _
													& Val(wNumero(2)) * 2 _
													& Val(wNumero(3)) * 1 _
													& Val(wNumero(4)) * 2 _
													& Val(wNumero(5)) * 1 _
													& Val(wNumero(6)) * 2 _
													& Val(wNumero(7)) * 1 _
													& Val(wNumero(8)) * 2
		Dim wDv As Integer = 0
		For i As Integer = 0 To wNumDv.Length - 1
			wDv += Val(wNumDv(i))
		Next
		Return (10 - wDv Mod 10) Mod 10
	End Function

	Public Function FHsbcDv(wAgencia As Integer, wConta As Integer) As String
		' The agency is padded to 4 digits and the account to 6. The first 10 characters are
		' weighted 8, 9, then 2 to 9. A remainder of 10 becomes 0 through the final Mod 10.
		Dim wNumero As String = wAgencia.ToString.PadLeft(4, "0") + wConta.ToString.PadLeft(6, "0")
		Dim wDv As String = Val(wNumero(0)) * 8 _
												+ Val(wNumero(1)) * 9 _
												+ Val(wNumero(2)) * 2 _
												+ Val(wNumero(3)) * 3 _
												+ Val(wNumero(4)) * 4 _
												+ Val(wNumero(5)) * 5 _
												+ Val(wNumero(6)) * 6 _
												+ Val(wNumero(7)) * 7 _
												+ Val(wNumero(8)) * 8 _
												+ Val(wNumero(9)) * 9
		Return wDv Mod 11 Mod 10
	End Function

	Public Function FCitibankDv(wConta As Long) As String
		Dim wNumero As String = wConta.ToString.PadLeft(10, "0")
		' Weights 11 down to 2 over the account padded to 10 digits. Remainders 0 and 1 give "0";
		' otherwise the DV is 11 minus the remainder.
		Dim wN As Integer = Val(wNumero(0)) * 11 _
												+ Val(wNumero(1)) * 10 _
												+ Val(wNumero(2)) * 9 _
												+ Val(wNumero(3)) * 8 _
												+ Val(wNumero(4)) * 7 _
												+ Val(wNumero(5)) * 6 _
												+ Val(wNumero(6)) * 5 _
												+ Val(wNumero(7)) * 4 _
												+ Val(wNumero(8)) * 3 _
												+ Val(wNumero(9)) * 2
		wN = wN Mod 11
		Return If(wN = 0 Or wN = 1, "0", 11 - wN)
	End Function

	Public Function FBansicrediDv(wConta As Integer, wDv As String) As String
		Dim wNumero As String = wConta.ToString.PadLeft(5, "0")
		' No digit is computed: a single-digit DV is returned unchanged and anything else becomes
		' "0".
		Return If({"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}.Contains(wDv), wDv, "0")
	End Function

	Public Function FBancoobDv(wConta As Integer) As String
		Dim wNumero As String = wConta.ToString.PadLeft(5, "0")
		' Weights 6 to 2 over the first five characters of the padded account, with the same
		' mapping of 0 and 1 to "0" as FCitibankDv.
		Dim wN As Integer = Val(wNumero(0)) * 6 _
												+ Val(wNumero(1)) * 5 _
												+ Val(wNumero(2)) * 4 _
												+ Val(wNumero(3)) * 3 _
												+ Val(wNumero(4)) * 2
		wN = wN Mod 11
		Return If(wN = 0 Or wN = 1, "0", 11 - wN)
	End Function

	''' <summary>
	''' Returns the agency and beneficiary code text for banks 1, 33, 104, 237 and 341, and an empty
	''' string for any other bank. Banks 33 and 104 show wCobranca in place of the account.
	''' </summary>
	Public Function FAgenciaCodigoCedente(wBanco As Integer, wAgencia As Integer, wAgenciaDv As String _
																, wConta As Integer, Optional wContaDv As String = "" _
																, Optional wCobranca As Integer = 0) As String
		Dim wTexto = ""
		If wBanco = 1 Then 'Banco do Brasil
			wTexto = wAgencia.ToString.PadLeft(4, "0") + "-" + wAgenciaDv + " / " + wConta.ToString.PadLeft(8, "0") + "-" + wContaDv
		ElseIf wBanco = 33 Then 'Santander
			wTexto = FPadLeft(wAgencia, 4, 0) + " / " + FPadLeft(wCobranca, 8, 0)
		ElseIf wBanco = 104 Then 'CEF
			wTexto = FPadLeft(wAgencia, 4, 0) + " / " + FPadLeft(wCobranca, 6, 0) + "-0"
		ElseIf wBanco = 237 Then 'Bradesco
			wTexto = wAgencia.ToString.PadLeft(4, "0") + "-" + wAgenciaDv + " / " + wConta.ToString.PadLeft(5, "0") + "-" + wContaDv
		ElseIf wBanco = 341 Then 'Itau
			wTexto = wAgencia.ToString.PadLeft(4, "0") + " / " + wConta.ToString.PadLeft(5, "0") + "-" + wContaDv
		End If
		Return wTexto
	End Function

	Public Function FNossoNumero(wBanco As Integer, wAgencia As Integer, wConta As Integer, wCarteira As Integer _
														, wNossoNumero As Long, wCobranca As Integer) As String
		Dim wTexto = ""
		If wBanco = 1 Then 'Banco do Brasil
			' The width of the collection code decides the split: up to 4 digits gives 4+7, up to
			' 6 gives 6+5 (11 digits in both cases), and longer codes give 7+10 = 17 digits.
			' FCodigoBarras expects these same 11 and 17 digit lengths.
			If wCobranca <= 9999 Then
				wTexto = wCobranca.ToString.PadLeft(4, "0") + wNossoNumero.ToString.PadLeft(7, "0")
			ElseIf wCobranca <= 999999 Then
				wTexto = wCobranca.ToString.PadLeft(6, "0") + wNossoNumero.ToString.PadLeft(5, "0")
			Else
				wTexto = wCobranca.ToString.PadLeft(7, "0") + wNossoNumero.ToString.PadLeft(10, "0")
			End If
			' The digit text is converted to Long for FNossoNumeroDvBB.
			wTexto = wTexto + "-" + FNossoNumeroDvBB(wTexto)
		ElseIf wBanco = 33 Then 'Santander
			' The result is 12 digits, "-" and the DV. FCodigoBarras removes the "-" at index 12.
			wTexto = wNossoNumero.ToString.PadLeft(12, "0") + "-" + FNossoNumeroDvSantander(wNossoNumero)
		ElseIf wBanco = 104 Then 'CEF
			' Bank 104 uses the bank 237 routine with carteira fixed at 9.
			wTexto = wNossoNumero.ToString.PadLeft(11, "0") + "-" + FNossoNumeroDvBradesco(9, wNossoNumero)
		ElseIf wBanco = 237 Then 'Bradesco
			wTexto = wNossoNumero.ToString.PadLeft(11, "0") + "-" + FNossoNumeroDvBradesco(wCarteira, wNossoNumero)
		ElseIf wBanco = 341 Then  'Itau
			' The layout "ccc/nnnnnnnn-d" puts the number at offsets 4 to 11 and the DV at offset
			' 13, which are the offsets FCodigoBarras reads.
			wTexto = wCarteira.ToString.PadLeft(3, "0") + "/" + wNossoNumero.ToString.PadLeft(8, "0") + "-" + FNossoNumeroDvItau(wAgencia, wConta, wCarteira, wNossoNumero)
		Else
			wTexto = wNossoNumero.ToString.PadLeft(8, "0") + "-" + FDcModulo11(wNossoNumero)
		End If
		Return wTexto
	End Function

	'BB
	Public Function FNossoNumeroDvBB(wNossoNumero As Long) As String
		' Each of the 17 padded digits is multiplied by the weight digit at the same position of
		' the weight string. The raw remainder is returned, with 10 shown as "X".
		Dim wNumero As String = wNossoNumero.ToString.PadLeft(17, "0")
		Dim wMpd As Integer = 0
		For i As Integer = 0 To 16
			wMpd += Val(wNumero.Substring(i, 1)) * Val("92345678923456789".Chars(i))
		Next
		Dim wResto As Integer = wMpd Mod 11
		Return If(wResto = 10, "X", wResto.ToString)
	End Function

	'Banco Santander(Brasil) S.A.
	Public Function FNossoNumeroDvSantander(wNossoNumero As Long) As String
		' Weights come per position from the 12-character string. Remainders 0 and 1 give 0;
		' otherwise the DV is 11 minus the remainder.
		Dim wNumero As String = wNossoNumero.ToString.PadLeft(12, "0")
		Dim wMpd As Integer = 0
		For i As Integer = 0 To 11
			wMpd += Val(wNumero.Substring(i, 1)) * Val("543298765432".Chars(i))
		Next
		Dim wResto As Integer = wMpd Mod 11
		Return If(wResto = 0 Or wResto = 1, 0, 11 - wResto).ToString
	End Function

	'Bradesco
	Public Function FNossoNumeroDvBradesco(wCarteira As Integer, wNossoNumero As Long) As String
		' The carteira as 2 digits followed by the number as 11 gives 13 digits. The DV is 11 −
		' remainder, with 10 mapped to "P" and 11 to "0".
		Dim wNumero As String = wCarteira.ToString.PadLeft(2, "0") + wNossoNumero.ToString.PadLeft(11, "0")
		Dim wMpd As Integer = 0
		For i As Integer = 0 To 12
			wMpd += Val(wNumero.Substring(i, 1)) * Val("2765432765432".Chars(i))
		Next
		Dim wResto As Integer = 11 - wMpd Mod 11
		Select Case wResto
			Case 10 : Return "P"
			Case 11 : Return "0"
			Case Else : Return wResto
		End Select
	End Function

	'Itau
	Public Function FNossoNumeroDvItau(wAgencia As Integer, wConta As Integer, wCarteira As Integer _
															, wNossoNumero As Long) As String
		' Agency 4 + account 5 + carteira 3 + number 8 gives 20 digits, weighted 1,2,1,2 from the
		' left. The digits of each product are added, then the sum is complemented to a multiple
		' of ten.
		Dim wNumero As String = wAgencia.ToString.PadLeft(4, "0") + wConta.ToString.PadLeft(5, "0") + wCarteira.ToString.PadLeft(3, "0") + wNossoNumero.ToString.PadLeft(8, "0")
		Dim wMpd As Integer = 0
		For i As Integer = 0 To 19
			Dim wMp As Integer = Val(wNumero(i)) * (If(i Mod 2 = 0, 1, 2))
			wMpd += Int(wMp / 10) + wMp Mod 10
		Next
		Return (10 - wMpd Mod 10) Mod 10
	End Function

	''' <summary>
	''' wNossoNumero must be the text FNossoNumero produced for the same bank, because it is sliced
	''' at fixed offsets here.
	''' </summary>
	Public Function FCodigoBarras(wBanco As Integer, wMoeda As Integer, wVencimento As Date, wValor As Decimal _
																, wCarteira As Integer, wCobranca As Integer, wNossoNumero As String _
																, wAgencia As Integer, wConta As Integer, wContaDv As String) As String
		Dim wCodigoBarras = ""
		Dim wDias As Integer
		Dim wCampoLivre = ""
		If wBanco = 1 Then 'Banco do Brasil
			If wCobranca <= 999999 Then
				' Both branches give a 25-character free field: 11+4+8+2, or 6+17+2.
				wCampoLivre = wNossoNumero.Substring(0, 11) _
										+ wAgencia.ToString.PadLeft(4, "0") _
										+ wConta.ToString.PadLeft(8, "0") _
										+ wCarteira.ToString.PadLeft(2, "0")
			Else
				wCampoLivre = "000000" + wNossoNumero.Substring(0, 17) + wCarteira.ToString.PadLeft(2, "0")
			End If
		ElseIf wBanco = 33 Then 'Santander
			' 1+7+13+1+3 characters, where the 13 are the 12 digits plus the DV left after Remove
			' drops the "-".
			wCampoLivre = "9" + FPadLeft(wCobranca, 7, 0) + wNossoNumero.Remove(12, 1) + "0" + FPadLeft(wCarteira, 3, 0)
		ElseIf wBanco = 104 Then 'CEF
			wCampoLivre = wAgencia.ToString.PadLeft(4, "0") _
									+ wCarteira.ToString.PadLeft(2, "0") _
									+ wNossoNumero.Substring(0, 11) _
									+ wConta.ToString.PadLeft(7, "0") _
									+ "0"
		ElseIf wBanco = 237 Then 'Bradesco
			wCampoLivre = wAgencia.ToString.PadLeft(4, "0") _
									+ wCarteira.ToString.PadLeft(2, "0") _
									+ wNossoNumero.Substring(0, 11) _
									+ wConta.ToString.PadLeft(7, "0") _
									+ "0"
		ElseIf wBanco = 341 Then  'Itau
			' With a one-character wContaDv this gives 3+8+1+4+5+1+3 = 25 characters.
			wCampoLivre = wCarteira.ToString.PadLeft(3, "0") _
									+ wNossoNumero.Substring(4, 8) _
									+ wNossoNumero.Substring(13, 1) _
									+ wAgencia.ToString.PadLeft(4, "0") _
									+ wConta.ToString.PadLeft(5, "0") _
									+ wContaDv _
									+ "000"
		Else
			wCampoLivre = wNossoNumero.PadLeft(25, "0")
		End If
		' Counts whole days from the fixed base date to the due date.
		wDias = wVencimento.Subtract(New Date(1997, 10, 7)).Days
		' Counts above 9999 go back by 9000, so day 10000 becomes 1000.
		If wDias > 9999 Then wDias -= 9000
		' Bank 3 + currency 1 + days 4 + amount 10 + free field 25 = 43 digits. The amount is
		' truncated to cents, so 123.456 becomes "0000012345".
		wCodigoBarras = wBanco.ToString.PadLeft(3, "0") _
								+ wMoeda.ToString _
								+ wDias.ToString _
								+ Int(wValor * 100).ToString.PadLeft(10, "0") _
								+ wCampoLivre
		' The DV is computed over the 43 digits and placed at index 4, giving 44 characters.
		wCodigoBarras = wCodigoBarras.Insert(4, FCodigoBarrasDv(wCodigoBarras))
		Return wCodigoBarras
	End Function

	''' <summary>
	''' Turns a 47-digit typeable line back into barcode order: bank and currency, DV, due-date and
	''' amount block, then the rest of field 1, field 2 and field 3. Any other digit count returns
	''' an empty string.
	''' </summary>
	Public Function FCodigoBarras(wLinhaDigitavel As String) As String
		Dim wTexto As String = FSoAlgarismos(wLinhaDigitavel)
		If wTexto.Length <> 47 Then
			Return ""
		Else
			Dim CampoN1 As String = FExtrairTexto(wTexto, 10, "").Substring(0, 9)
			Dim CampoN2 As String = FExtrairTexto(wTexto, 11, "").Substring(0, 10)
			Dim CampoN3 As String = FExtrairTexto(wTexto, 11, "").Substring(0, 10)
			Dim DvCodBarra As String = FExtrairTexto(wTexto, 1, "")
			Dim Vencimento As String = FExtrairTexto(wTexto, 14, "")
			Return CampoN1.Substring(0, 4) + DvCodBarra + Vencimento + CampoN1.Substring(4, 5) + CampoN2 + CampoN3
		End If
	End Function

	Public Function FLinhaDigitavel(wCodigoBarras As String) As String
		' Field 1 is barcode positions 0–3 plus 19–23. Fields 2 and 3 are positions 24–33 and
		' 34–43. Field 4 is the barcode DV, and field 5 is the 14-digit days and amount block.
		Dim wCampoN1 As String = wCodigoBarras.Substring(0, 4) + wCodigoBarras.Substring(19, 5)
		Dim wCampoN2 As String = wCodigoBarras.Substring(24, 10)
		Dim wCampoN3 As String = wCodigoBarras.Substring(34, 10)
		Dim wCampoN4 As String = wCodigoBarras.Substring(4, 1)
		Dim wCampoN5 As String = wCodigoBarras.Substring(5, 14)
		Return String.Format("{0}{1} {2}{3} {4}{5} {6} {7}", wCampoN1.Insert(5, "."), FLinhaDigitavelDv(wCampoN1), wCampoN2.Insert(5, "."), FLinhaDigitavelDv(wCampoN2), wCampoN3.Insert(5, "."), FLinhaDigitavelDv(wCampoN3), wCampoN4, wCampoN5)
	End Function

	Public Function FLinhaDigitavelDv(wCampoN As String) As String
		Dim wSoma As Integer = 0
		For i As Integer = 0 To 9
			' Padding to 10 gives the rightmost digit weight 2 for both 9- and 10-character
			' fields. For "123" the products are 2, 2 and 6, the sum is 10 and the DV is 0.
			Dim wFator As Integer = Val(wCampoN.PadLeft(10, "0").Substring(i, 1)) * (If(i Mod 2 = 0, 1, 2))
			wSoma += Int(wFator / 10) + wFator Mod 10
		Next
		Return (10 - wSoma Mod 10) Mod 10
	End Function

	Public Function FCodigoBarrasDv(wCodigoBarra As String) As String
		' Weights come per position from this 43-digit string. Remainders 0 and 1 give 1, and a
		' remainder of 10 also gives 11−10 = 1.
		Dim wModulo As String = "4329876543298765432987654329876543298765432"
		Dim v As Integer
		For i As Integer = 0 To 42
			v += Val(wCodigoBarra.PadLeft(43, "0")(i)) * Val(wModulo.Chars(i))
		Next
		Return If(v Mod 11 <= 1, 1, 11 - (v Mod 11))
	End Function

	Public Function FCodigoBarrasGif(wCodigoBarras As String) As String
		' This follows the interleaved 2-of-5 layout: an odd-length code gets a leading zero, each
		' pair of digits interleaves its two five-element patterns, and "0000" and "1000" frame
		' the result.
		wCodigoBarras = If(wCodigoBarras.Length Mod 2 = 1, "0", "") + wCodigoBarras
		Dim wMapa() = {"00110", "10001", "01001", "11000", "00101", "10100", "01100", "00011", "10010", "01010"}
		Dim wCodigo = "0000"
		For Pct As Integer = 0 To wCodigoBarras.Length - 1 Step 2
			For i As Integer = 0 To 4
				wCodigo += wMapa(Val(wCodigoBarras(Pct)))(i) + wMapa(Val(wCodigoBarras(Pct + 1)))(i)
			Next
		Next
		wCodigo += "1000"
		Dim wTexto = ""
		For i As Integer = 0 To wCodigo.Length - 1 Step 2
			' Every two pattern characters become one image tag. A line break and 24 spaces come
			' before every second tag.
			wTexto += String.Format("{0}<div class=""img""><img src=""[ImgSrc]{1}.gif""></div>", If((i + 1) Mod 4 = 1, vbCrLf + Space(24), ""), wCodigo.Substring(i, 2))
		Next
		Return wTexto
	End Function

	Public Function FCodigoBarrasJpg(wCodigoBarras As String) As String
		Dim wTexto As String = "<img src='az.jpg' />"
		' Reads 22 two-character pairs, so at least 44 characters are required.
		For Pct As Integer = 0 To 43 Step 2
			wTexto += String.Format("<img src='{0}.jpg' />", FPernambuco(wCodigoBarras.Substring(Pct, 2), 2))
		Next
		wTexto += "<img src='za.jpg' />"
		Return wTexto
	End Function

	Public Function FCodigoBarrasCiaitft(wCodigoBarras As String) As String
		Dim wTexto As String
		Dim wBase As String = "B{JjDjLiBxJwDwBnJmDmQvWdSdYcQtWsSsQhWgSgEvMdGdOcEtMsGsEhMgGgUu[bVb\aUr[qVqUf[eVeBvJdDdLcBtJsDsBhJgDgRuXbTbZaRrXqTqRfXeTeFuNbHbPaFrNqHqFfNeHeA|IlClKkAzIyCyApIoCoQ{WjSjYiQxWwSwQnWmSmE{MjGjOiExMwGwEnMmGm"
		If wCodigoBarras.Length Mod 2 = 1 Then wCodigoBarras = "0" + wCodigoBarras
		wTexto = "("
		For Pct As Integer = 0 To wCodigoBarras.Length - 1 Step 2
			' Each two-digit pair from 00 to 99 selects the two characters at offset pair × 2 in
			' wBase. For example, pair 07 reads offsets 14 and 15.
			wTexto += wBase.Substring(Val(wCodigoBarras.Substring(Pct, 2)) * 2, 2)
		Next
		wTexto = wTexto + ")"
		Return wTexto
	End Function

	Public Function FCodigoBarrasMask(wCodigoBarras As String) As String
		Dim wCodigoBarras1 As String
		Dim wTexto As String = FSoAlgarismos(wCodigoBarras)
		wCodigoBarras1 = wTexto
		If wTexto.Length = 47 Then
			' Insertions run from the highest index down, so each position still refers to the
			' original digit string. Inputs of other lengths are returned as the digits only.
			wCodigoBarras1 = wTexto.Insert(33, " ").Insert(32, " ").Insert(26, ".").Insert(21, " ").Insert(15, ".").Insert(10, " ").Insert(5, ".")
		ElseIf wTexto.Length = 48 Then
			wCodigoBarras1 = wTexto.Insert(47, "-").Insert(36, " ").Insert(35, "-").Insert(24, " ").Insert(23, "-").Insert(12, " ").Insert(11, "-")
		End If
		Return wCodigoBarras1
	End Function

End Module
