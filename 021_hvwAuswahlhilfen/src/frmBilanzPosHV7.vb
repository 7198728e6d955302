''' <summary>
''' Configures the frmBase dialog to choose a balance-sheet position from BilanzPosHV7, listed in
''' position order and searchable by text only. OK copies the three position numbers into BPos and
''' sets ausgewählteNummer to 1 as a success flag. Cancel sets it to -1 and leaves BPos unchanged.
''' </summary>
Public Class frmBilanzPosHV7
    Inherits frmBase

    Public BPos As BilPosHV7 = New BilPosHV7
    ''' <summary>
    ''' The value is 0 before either button is pressed, 1 after OK and -1 after cancel.
    ''' </summary>
    Public ausgewählteNummer As Integer

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        WindowTitle = "Bilanzpositionen lt. HV7"

        Tabellenname = "BilanzPosHV7"

        ' Anpassungen, da das Kopieren von Parametern mit dem Suchstring nicht mehr klappt ... 

        FullSelect = "SELECT BilHv7Pos1 AS Pos1, BilHv7Pos2 AS Pos2, " &
                        " BilHv7Pos3 AS Pos3, BilHv7PosText AS Positionstext " &
                        " FROM BilanzPosHV7  ORDER BY BilHv7Pos1, BilHv7Pos2, BilHv7Pos3"
        WhereParameter = ""

        AnzahlOptionen = 1

        Option1Text = "Text"
        Filter1 = "Positionstext"
        Auswahl1Name = "Pos1"
        Auswahl2Name = "Pos2"
        Auswahl3Name = "Pos3"
        FormId = 64
        MultiSelect = False
    End Sub
    ''' <summary>
    ''' cmdOK_Click never fills Positionstext, so only Pos1–Pos3 carry the selection.
    ''' </summary>
    Public Structure BilPosHV7
        Public Pos1 As Integer
        Public Pos2 As Integer
        Public Pos3 As Integer
        Public Positionstext As String
    End Structure
    Public Overrides Sub cmdOK_Click(sender As Object, e As EventArgs)

        MyBase.cmdOK_Click(sender, e)
        BPos.Pos1 = Auswahl1
        BPos.Pos2 = Auswahl2
        BPos.Pos3 = Auswahl3
        ausgewählteNummer = 1
    End Sub
    Public Overrides Sub cmdAbbruch_Click(sender As Object, e As EventArgs)

        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteNummer = -1
    End Sub

    Private Sub frmBilanzPos_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub

End Class
