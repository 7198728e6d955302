''' <summary>
''' Configures the frmBase dialog to choose a bank code from AllgBankDaten, the same table frmBIC
''' uses, but with the bank code as the first result and the name as the first search option. OK
''' copies code, BIC and name into the public fields, and cancel restores their initial values.
''' </summary>
Public Class frmBankleitzahlen
    Inherits frmBase
    Public ausgewählteNummer As Integer = -1
    Public ausgewählterBICCode As String = "0"
    Public ausgewählteBankBez As String = String.Empty

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        WindowTitle = "Bankleitzahlen-Auswahlhilfe"

        Tabellenname = "AllgBankDaten"

        Tabellenspalten = {"BaBankleitz", "BaBezeich", "BaBIC"}

        WhereParameter = ""

        AnzahlOptionen = 3

        Option1Text = "Bezeichnung"
        Filter1 = "BaBezeich"

        Option2Text = "Bankleitzahl"
        Filter2 = "BaBankleitz"

        Option3Text = "Bank Identifier Code (BIC)"
        Filter3 = "BaBIC"

        Auswahl1Name = "BaBankleitz"
        Auswahl2Name = "BaBIC"
        Auswahl3Name = "BaBezeich"

        FormId = 56
    End Sub

    Public Overrides Sub cmdOK_Click(sender As Object, e As EventArgs)

        MyBase.cmdOK_Click(sender, e)
        ' CLng and then CInt turn the selected code into an Integer. A value outside the Integer
        ' range makes CInt throw OverflowException.
        ausgewählteNummer = CInt(CLng(Auswahl1))
        ausgewählterBICCode = Auswahl2
        ausgewählteBankBez = Auswahl3

    End Sub

    Public Overrides Sub cmdAbbruch_Click(sender As Object, e As EventArgs)

        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteNummer = -1
        ausgewählterBICCode = "0"
        ausgewählteBankBez = ""

    End Sub
End Class
