''' <summary>
''' Configures the frmBase dialog to choose a bank account from ÜberwBankdaten, searchable by short
''' name, account number or BIC. Auswahl1–4 carry number, IBAN, BIC and short name in that order,
''' which differs from the filter order, and cmdOK_Click maps them one to one into the public
''' fields. Cancel restores every field to its initial value.
''' </summary>
Public Class frmBankKonten
    Inherits frmBase
    Public ausgewählteBkNr As Decimal = -1
    Public ausgewählteIBAN As String = String.Empty
    Public ausgewählterBICCode As String = "0"
    Public ausgewählteBankBez As String = String.Empty

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        WindowTitle = "Bankkonten-Auswahlhilfe"

        Tabellenname = "ÜberwBankdaten"

        ' BkBankBlz is loaded but is bound to no filter and no Auswahl slot.
        Tabellenspalten = {"BkNr", "BkBankBlz", "BkBIC", "BkIBAN", "BkKurzbezeich"}
        WhereParameter = ""

        AnzahlOptionen = 3

        Option1Text = "Bezeichnung"
        Filter1 = "BkKurzbezeich"

        Option2Text = "Konto-Nr"
        Filter2 = "BkNr"

        Option3Text = "Bank Identifier Code (BIC)"
        Filter3 = "BkBIC"

        Auswahl1Name = "BkNr"
        Auswahl2Name = "BkIBAN"
        Auswahl3Name = "BkBIC"
        Auswahl4Name = "BkKurzbezeich"

        FormId = 54
    End Sub

    Public Overrides Sub cmdOK_Click(sender As Object, e As EventArgs)

        MyBase.cmdOK_Click(sender, e)
        ausgewählteBkNr = Auswahl1
        ausgewählteIBAN = Auswahl2
        ausgewählterBICCode = Auswahl3
        ausgewählteBankBez = Auswahl4

    End Sub

    Public Overrides Sub cmdAbbruch_Click(sender As Object, e As EventArgs)

        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteBkNr = -1
        ausgewählteIBAN = String.Empty
        ausgewählterBICCode = "0"
        ausgewählteBankBez = String.Empty

    End Sub

End Class
