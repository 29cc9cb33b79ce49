Partial Class FRMDPTI1
    Inherits System.Windows.Forms.Form

    Friend WithEvents DvwEletronicoCorridas As DataGridView
    Friend WithEvents DvwEletronicoResumo As DataGridView
    Friend WithEvents EletronicoCorridasTxt As TextBox
    Friend WithEvents DmcTxCorridaCliTxt As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents FaturarApenasOsBoletosSelecionadosChk As CheckBox
    Friend WithEvents DesmarcarCCsBtn As Button
    Friend WithEvents MarcarCCsBtn As Button
    Friend WithEvents EnviarEmailAoClicarChk As CheckBox
    Friend WithEvents IndicarNumeroDaFaturaASerGeradaChk As CheckBox
    Friend WithEvents EletronicoPrefixosLbl As Label
    Friend WithEvents EletronicoPrefixosTxt As TextBox
    Friend WithEvents EletronicoContratosLbl As Label
    Friend WithEvents EletronicoContratosTxt As TextBox
    Friend WithEvents EletronicoBoletoChk As CheckBox
    Friend WithEvents EletronicoBoletoAvulsoChk As CheckBox
    Friend WithEvents EletronicoBoletoEletronicoChk As CheckBox
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents UnidadesRdb As RadioButton
    Friend WithEvents QruDaConveniadaChk As CheckBox
    Friend WithEvents EletronicoPerfilCbx As ComboBox
    Friend WithEvents EletronicoPerfilLbl As Label
    Friend WithEvents EletronicoEmpresaCbx As ComboBox
    Friend WithEvents EletronicoEmpresaLbl As Label
End Class
