Imports hvwAllgError
Imports hvwDBCon


''' <summary>
''' Posting item dialog. It returns only PoNr, since no Auswahl2Name is set.
''' </summary>
Public Class frmPosten
    Inherits hvwAuswahlhilfen.frmBase

    Public ausgewählteNummer As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'alle Parameter fürs frmBase - Auswahlhilfenform:
        WindowTitle = "Posten-Auswahlhilfe"
        Tabellenname = "AllgPostenDaten"
        ' The whole column list is one element with SQL aliases. The IIf shows the codes 99 and 98
        ' as lists of rates, and any other value as stored.
        Tabellenspalten = {"PoNr, PoBezeichnung, " & _
                           " IIf([PoMwstProz]=99,'0, 10, 20' ,IIf([PoMwstProz]=98,'0, 20',[PoMwstProz])) AS MwstProz, " &
                           "PoVarKz AS VarKz, PoÜbEmpfKonto00 AS ÜbKonto00, PoÜbEmpfKonto10 AS ÜbKonto10, " &
                           " PoÜbEmpfKonto20 AS ÜbKonto20, PoÜbLeerstKonto00 AS ÜbLeerKo00, " &
                           " PoÜbLeerstKonto10 AS ÜbLeerKo10, PoÜbLeerstKonto20 AS ÜbLeerKo20 "}

        ' An empty condition lists every posting item.
        WhereParameter = ""
        AnzahlOptionen = 2
        Option1Text = "Nummer"
        Filter1 = "PoNr"
        Option2Text = "Bezeichnung"
        Filter2 = "PoBezeichnung"
        Auswahl1Name = "PoNr"
        FormId = 84      '*** aus Formularsteuerung in hvw.allgdb, alle Folgenummern für Folgesatz oder Fenster müssen angegeben sein


        'Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Auswahl1 must hold a numeric PoNr for CLng. The Long is stored in an Integer field.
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
