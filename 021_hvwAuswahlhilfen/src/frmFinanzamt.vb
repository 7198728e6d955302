' Tax-office selection dialog: the constructor configures frmBase on AllgFaDaten with name, place
' and postcode filters, and OK returns the FaNummer of the chosen row in ausgewählteNummer, which
' cancel sets to -1.
Imports System.Windows.Forms
Imports DatenbankZugriff
Imports System.ComponentModel
Imports Forms = System.Windows.Forms

Public Class frmFinanzamt
    Inherits frmBase

    ''' <summary>
    ''' Starts at 0, so 0 means neither OK nor cancel has run yet.
    ''' </summary>
    Public ausgewählteNummer As Integer = 0
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WindowTitle = "Finanzamt-Auswahlhilfe" ' Festlegen der Überschrift über dem Grid
        Tabellenname = "AllgFaDaten"

        Tabellenspalten = {"FaNummer", "FaName", "FaAnschrift", "FaOrt", "FaPlz"}

        WhereParameter = ""
        AnzahlOptionen = 3
        Option1Text = "Name"
        Filter1 = "FaName"
        Option2Text = "Ort"
        Filter2 = "FaOrt"
        Option3Text = "Postleitzahl"
        Filter3 = "FaPlz"
        Auswahl1Name = "FaNummer"

        FormId = 74
    End Sub
    Public Overrides Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyBase.cmdOK_Click(sender, e)
        ausgewählteNummer = CInt(CLng(Auswahl1))
    End Sub

    Public Overrides Sub cmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteNummer = -1
    End Sub

End Class
