''' <summary>
''' Configures the frmBase dialog to pick a bank from AllgBankDaten by BIC, bank code or name, and
''' copies the three chosen columns into public fields when OK is pressed. The Auswahl1–3 order
''' (BIC, bank code, name) must match the field assignments in cmdOK_Click.
''' </summary>
Public Class frmBIC
    Inherits frmBase
    Public ausgewählterBICCode As String = "0"
    ''' <summary>
    ''' Filled from Auswahl2 by implicit conversion to Integer. Cancel sets it to 0, not back to the
    ''' initial -1.
    ''' </summary>
    Public ausgewählteBankltz As Integer = -1
    Public ausgewählteBankBez As String = String.Empty

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        WindowTitle = "BIC (Bank Identifier Code)-Auswahlhilfe"

        Tabellenname = "AllgBankDaten"

        Tabellenspalten = {"BaBIC", "BaBankleitz", "BaBezeich"}

        WhereParameter = ""

        AnzahlOptionen = 3

        Option1Text = "Bank Identifier Code (BIC)"
        Filter1 = "BaBIC"

        Option2Text = "Bankleitzahl"
        Filter2 = "BaBankleitz"

        Option3Text = "Bezeichnung"
        Filter3 = "BaBezeich"

        Auswahl1Name = "BaBIC"
        Auswahl2Name = "BaBankleitz"
        Auswahl3Name = "BaBezeich"
        FormId = 62
    End Sub

    Public Overrides Sub cmdOK_Click(sender As Object, e As EventArgs)

        MyBase.cmdOK_Click(sender, e)
        ausgewählterBICCode = Auswahl1
        ausgewählteBankltz = Auswahl2
        ausgewählteBankBez = Auswahl3

    End Sub

    Public Overrides Sub cmdAbbruch_Click(sender As Object, e As EventArgs)

        MyBase.cmdAbbruch_Click(sender, e)

        ' After cancel the BIC is empty, while a new form holds "0", so callers testing for no
        ' selection must handle both values.
        ausgewählterBICCode = ""
        ausgewählteBankltz = 0
        ausgewählteBankBez = ""

    End Sub
End Class
