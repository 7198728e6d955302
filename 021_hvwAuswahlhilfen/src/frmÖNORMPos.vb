' Sets up a selection dialog over AbrPosBkAbr for ÖNORM positions, filterable by block text or ABC
' position. After OK it returns the Roman and ABC position numbers of the chosen row; after cancel
' both are -1.
Imports MultiSelectGrid.MultiSelectGrid
Imports hvwDBCon
Imports hvwAllgError
Imports JetOleDb
Public Class frmÖNORMPos
    ''' <summary>
    ''' Both fields are 0 until a button handler has run, which differs from the -1 set on cancel.
    ''' </summary>
    Public ausgewählteNrRöm As Integer = 0
    Public ausgewählteNrABC As Integer = 0
    Private FormGeladen As Boolean = False

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WindowTitle = "ÖNORM-Positionen-Auswahlhilfe"

        Tabellenname = "AbrPosBkAbr"
        Tabellenspalten = {"AbrPosBkPos1 AS RömPos1", "AbrPosBkPos2 AS ABCPos2", "AbrPosBkPosText AS Blocktext"}
        WhereParameter = ""
        AnzahlOptionen = 2

        Option1Text = "Blocktext"
        Filter1 = "Blocktext"

        Option2Text = "ABC-Position"
        Filter2 = "ABCPos2"

        ' The Roman position has no filter option, but it is still returned through Auswahl1.
        Auswahl1Name = "RömPos1"
        Auswahl2Name = "ABCPos2"

        FormId = 92

    End Sub

    Public Overrides Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.cmdOK_Click(sender, e)
        ausgewählteNrRöm = Auswahl1
        ausgewählteNrABC = Auswahl2
    End Sub

    Public Overrides Sub cmdAbbruch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteNrRöm = -1
        ausgewählteNrABC = -1
    End Sub

End Class
