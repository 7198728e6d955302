''' <summary>
''' Sets up a selection dialog over the AbrPosBkBlöcke table, filterable by number or text. After
''' OK, the chosen BkBlockPos is in ausgewählteNr; after cancel, ausgewählteNr is -1.
''' </summary>
Public Class frmBkBlockPos
    Public ausgewählteNr As Integer

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WindowTitle = "BkBklockPositionen-Auswahlhilfe"

        Tabellenname = "AbrPosBkBlöcke"
        Tabellenspalten = {"BkBlockPos", "BkBlockText", "BkBlockSchlPos"}
        WhereParameter = ""
        AnzahlOptionen = 2

        Option1Text = "Nummer"
        Filter1 = "BkBlockPos"

        Option2Text = "Text"
        Filter2 = "BkBlockText"

        Auswahl1Name = "BkBlockPos"

        FormId = 66

    End Sub

    Public Overrides Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.cmdOK_Click(sender, e)
        ' CLng widens the value, but ausgewählteNr is an Integer, so a value outside the Integer
        ' range throws OverflowException here.
        ausgewählteNr = CLng(Auswahl1)
    End Sub

    Public Overrides Sub cmdAbbruch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteNr = -1
    End Sub

End Class
