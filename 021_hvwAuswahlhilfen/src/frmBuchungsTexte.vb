' Selection dialog for booking texts: the constructor points frmBase at TeTexte with three aliased
' columns, and filters and return values use those aliases (Nummer, Text1, Text2), not the stored
' column names. On OK the number and both texts go into the public fields; cancel resets only the
' number to -1, so the texts keep what they held before.
Imports System.Windows.Forms
Imports DatenbankZugriff
Imports System.ComponentModel
Imports Forms = System.Windows.Forms

Public Class frmBuchungsTexte
    Inherits hvwAuswahlhilfen.frmBase

    Public ausgewählteNummer As Integer = -1
    Public ausgewText1 As String = String.Empty
    Public ausgewText2 As String = String.Empty

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WindowTitle = "Buchungstexte-Auswahlhilfe" ' Festlegen der Überschrift über dem Grid
        Tabellenname = "TeTexte"

        Tabellenspalten = {"TeNr AS Nummer", "TeText1 AS Text1", "TeText2 AS Text2"}

        WhereParameter = ""
        AnzahlOptionen = 3
        Option1Text = "Nummer"
        Filter1 = "Nummer"
        Option2Text = "Text 1"
        Filter2 = "Text1"
        Option3Text = "Text 2"
        Filter3 = "Text2"
        Auswahl1Name = "Nummer"
        Auswahl2Name = "Text1"
        Auswahl3Name = "Text2"

        FormId = 68
    End Sub
    Public Overrides Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyBase.cmdOK_Click(sender, e)
        ' The number text is converted with CLng then CInt, e.g. "17" becomes 17.
        ausgewählteNummer = CInt(CLng(Auswahl1))
        ausgewText1 = Auswahl2
        ausgewText2 = Auswahl3
    End Sub

    Public Overrides Sub cmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteNummer = -1
    End Sub

End Class
