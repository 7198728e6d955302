''' <summary>
''' Sets up a loan selection dialog over the Darlehen table, filterable by object, loan number and
''' description. It hands back two keys of the chosen row: after OK, Auswahl1 (from DaDaNr) goes
''' into ausgewählteDaNr and Auswahl2 (from DaObjNr) into ausgewählteObjNr.
''' </summary>
Public Class frmDarlehen
    Public ausgewählteDaNr As Integer
    Public ausgewählteObjNr As Integer

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WindowTitle = "Darlehens-Auswahlhilfe"

        Tabellenname = "Darlehen"
        Tabellenspalten = {"DaObjNr", "DaDaNr", "DaDarlNr", "DaBezeich"}
        WhereParameter = ""
        AnzahlOptionen = 3

        Option1Text = "Objekt"
        Filter1 = "DaObjNr"

        Option2Text = "Darlehensnummer"
        Filter2 = "DaDaNr"

        Option3Text = "Bezeichnung"
        Filter3 = "DaBezeich"

        Auswahl1Name = "DaDaNr"
        Auswahl2Name = "DaObjNr"

        FormId = 70

    End Sub

    Public Overrides Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.cmdOK_Click(sender, e)
        ausgewählteDaNr = CLng(Auswahl1)
        ausgewählteObjNr = CLng(Auswahl2)
    End Sub

    Public Overrides Sub cmdAbbruch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.cmdAbbruch_Click(sender, e)
        ' On cancel both keys become -1, the same marker the other selection dialogs here use.
        ausgewählteDaNr = -1
        ausgewählteObjNr = -1
    End Sub

End Class
