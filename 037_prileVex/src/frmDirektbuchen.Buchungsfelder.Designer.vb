Partial Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm
    Implements System.Windows.Forms.IMessageFilter

    Friend WithEvents grpGegenBuchung As System.Windows.Forms.GroupBox
    Friend WithEvents inpDatum As InputFeld.InputField
    Friend WithEvents inpBelegNr As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbGegBuchArt As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblGegObjNr As System.Windows.Forms.Label
    Friend WithEvents inpGegKontoNr As InputFeld.InputField
    Friend WithEvents inpGegObjNr As InputFeld.InputField
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents inpGegBetrag As InputFeld.InputField
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents inpGegSH As InputFeld.InputField
    Friend WithEvents lblBuTextHeader As System.Windows.Forms.Label
    Friend WithEvents inpGegText1 As InputFeld.InputField
    Friend WithEvents inpGegText2 As InputFeld.InputField
    Friend WithEvents lblKontoBezeichnung As System.Windows.Forms.Label
    Friend WithEvents lblObjBezeichnung As System.Windows.Forms.Label
    Friend WithEvents grpEinzelbuchung As System.Windows.Forms.GroupBox
    Friend WithEvents lblUstBetr As System.Windows.Forms.Label
    Friend WithEvents inpUstBetrag As InputFeld.InputField
    Friend WithEvents lblUst As System.Windows.Forms.Label
    Friend WithEvents inpUstProz As InputFeld.InputField
    Friend WithEvents lblEinzelKontoBezeichnung As System.Windows.Forms.Label
    Friend WithEvents lblEinzelObjBezeichnung As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents inpText1 As InputFeld.InputField
    Friend WithEvents inpText2 As InputFeld.InputField
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents inpBetrag As InputFeld.InputField
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents inpSH As InputFeld.InputField
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents inpKontoNr As InputFeld.InputField
    Friend WithEvents inpObjNr As InputFeld.InputField
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmbBuchArt As System.Windows.Forms.ComboBox
    Friend WithEvents inpBnNr As InputFeld.InputField
    Friend WithEvents inpBeNr As InputFeld.InputField
    Friend WithEvents lblVorschr As System.Windows.Forms.Label
    Friend WithEvents cmbZahlungsVorschlagBn As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
