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
End Class
