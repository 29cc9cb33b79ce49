' Stand-in for the CEP lookup (FRMMTRI3.SVerificarDoCep, TB_OCR 'URL consulta CEP'): /cep/<8 digits>/json
' answers JSON logradouro/complemento/bairro/localidade/uf from data/cep.xml, or {"erro": true}.
Imports System.Text.Json
Imports System.Text.Encodings.Web

Module Cep

    Private xDados As XElement

    Sub Carregar(wPasta As String)
        xDados = XElement.Load(IO.Path.Combine(wPasta, "cep.xml"))
    End Sub

    Function FResponder(wCep As String) As String
        Dim xCep As XElement = xDados.Elements("cep").FirstOrDefault(Function(x) x.@cep = wCep)
        If xCep Is Nothing Then Return "{""erro"": true}"
        Dim lCampos = xCep.Attributes().ToDictionary(Function(a) a.Name.LocalName, Function(a) a.Value)
        lCampos("cep") = $"{wCep.Substring(0, 5)}-{wCep.Substring(5)}"
        Return JsonSerializer.Serialize(lCampos, New JsonSerializerOptions With {.Encoder = JavaScriptEncoder.UnsafeRelaxedJsonEscaping})
    End Function

End Module
