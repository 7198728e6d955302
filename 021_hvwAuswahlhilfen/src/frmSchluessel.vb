Imports hvwAllgError
Imports hvwDBCon


''' <summary>
''' Key dialog. It returns only SchlNummer, since no Auswahl2Name is set.
''' </summary>
Public Class frmSchluessel
    Inherits hvwAuswahlhilfen.frmBase

    Public ausgewählteNummer As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'alle Parameter fürs frmBase - Auswahlhilfenform:
        WindowTitle = "Schlüssel-Auswahlhilfe"
        Tabellenname = "AllgSchluesselDaten"
        Tabellenspalten = {"SchlNummer", "SchlLangBezeich", "SchlAnzDezimalen"}
        ' An empty condition lists every key.
        WhereParameter = ""
        AnzahlOptionen = 2
        Option1Text = "Nummer"
        Filter1 = "SchlNummer"
        Option2Text = "Bezeichnung"
        Filter2 = "SchlLangBezeich"
        Auswahl1Name = "SchlNummer"
        FormId = 86      '*** aus Formularsteuerung in hvw.allgdb, alle Folgenummern für Folgesatz oder Fenster müssen angegeben sein


        'Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Auswahl1 must hold a numeric SchlNummer for CLng. The result is stored as Integer.
    ''' </summary>
    Public Overrides Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '********************************************************************************
        '* Daten übertragen und Form entladen
        '*-------------------------------------------------------------------------------
        MyBase.cmdOK_Click(sender, e)

        '*** nach Sinn und Verwendungszweck anzupassen:
        ausgewählteNummer = CLng(Auswahl1)
    End Sub
    Public Overrides Sub cmdAbbruch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '********************************************************************************
        '* Daten übertragen und Form entladen
        '*-------------------------------------------------------------------------------
        MyBase.cmdAbbruch_Click(sender, e)

        '*** nach Sinn und Verwendungszweck anzupassen:
        ausgewählteNummer = -1

    End Sub
End Class
