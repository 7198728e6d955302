Imports hvwAllgError
Imports hvwDBCon


''' <summary>
''' Ledger account dialog configured only through frmBase properties. It returns the account number
''' and name.
''' </summary>
Public Class frmKonten
    Inherits hvwAuswahlhilfen.frmBase


    Public ausgewählteNummer As String = ""
    Public ausgewählteKtoBez As String = ""

    Public Sub New(ByVal BuJahr As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'alle Parameter fürs frmBase - Auswahlhilfenform:
        WindowTitle = "Sachkonten-Auswahlhilfe"
        Tabellenname = "ObjKanzleiKontenstamm"
        Tabellenspalten = {"KontoBezeichnung", "KontoNr", "KontoTypus", "KontoUstProz", "KontoUstKtoNr"}
        ' Only accounts of the given booking year are listed.
        WhereParameter = " WHERE KontoJJ = " & BuJahr
        AnzahlOptionen = 2
        Option1Text = "Kontonummer"
        Filter1 = "KontoNr"
        Option2Text = "Bezeichnung"
        Filter2 = "KontoBezeichnung"
        Auswahl1Name = "KontoNr"
        Auswahl2Name = "KontoBezeichnung"
        FormId = 80      '*** aus Formularsteuerung in hvw.allgdb, alle Folgenummern für Folgesatz oder Fenster müssen angegeben sein


        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '********************************************************************************
        '* Daten übertragen und Form entladen
        '*-------------------------------------------------------------------------------
        MyBase.cmdOK_Click(sender, e)

        '*** nach Sinn und Verwendungszweck anzupassen:
        ausgewählteNummer = Auswahl1
        ' Auswahl1 and Auswahl2 hold the selected row's values of the columns named by
        ' Auswahl1Name and Auswahl2Name.
        ausgewählteKtoBez = Auswahl2

    End Sub
    Public Overrides Sub cmdAbbruch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '********************************************************************************
        '* Daten übertragen und Form entladen
        '*-------------------------------------------------------------------------------
        MyBase.cmdAbbruch_Click(sender, e)

        '*** nach Sinn und Verwendungszweck anzupassen:
        ausgewählteNummer = ""
        ' An empty string in both fields is the "nothing chosen" result.
        ausgewählteKtoBez = ""

    End Sub
End Class
