Partial Class frmSubBnStamm
    Inherits quariRa.hvwStandardForm

    Friend WithEvents colPoMwst As DataGridViewTextBoxColumn
    Friend WithEvents colPoSchl As DataGridViewTextBoxColumn
    Friend WithEvents colPoSchlBez As DataGridViewTextBoxColumn
    Friend WithEvents colPoSchlBetr As DataGridViewTextBoxColumn
    Friend WithEvents colPoFremdW As DataGridViewTextBoxColumn
    Friend WithEvents colVonDatum As DataGridViewTextBoxColumn
    Friend WithEvents colBisDatum As DataGridViewTextBoxColumn
    Friend WithEvents colNeuerBetrag As DataGridViewTextBoxColumn
    Friend WithEvents cmbSubBnEmailVersandJN As ComboBox
    Friend WithEvents Label85 As Label

    Private Structure BankDaten
        Public BankLeitz As Integer
        Public BICCode As String
        Public BankBez As String
    End Structure

    Private Structure Posten
        Public PostenMwst As Integer
        Public PostenBez As String
        Public PostenVar As Integer
    End Structure

    Private Structure Schluessel
        Public SchlNr As Integer
        Public SchlLangBez As String
        Public SchlKurzBez As String
    End Structure
End Class
