''' <summary>
''' Configures the frmBase dialog to choose a text from TexteSysRatenvereinbarung by number, title
''' or body. OK copies number, title and text out. Cancel resets only the number to -1, so
''' ausgewTitel and ausgewText keep any earlier values and callers should check the number first.
''' </summary>
Public Class frmRatenbriefTexte
    Inherits frmBase
    Public ausgewählteNummer As Integer = -1
    Public ausgewTitel As String = String.Empty
    Public ausgewText As String = String.Empty

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        WindowTitle = "Ratenbrief-Texte-Auswahlhilfe"

        Tabellenname = "TexteSysRatenvereinbarung"

        Tabellenspalten = {"TxtRzNr AS Nummer", "TxtRzTitel AS Titel", "TxtRzText AS Text1"}

        WhereParameter = ""

        AnzahlOptionen = 3

        Option1Text = "Nummer"
        Filter1 = "Nummer"
        Option2Text = "Titel"
        Filter2 = "Titel"
        Option3Text = "Text"
        Filter3 = "Text1"

        Auswahl1Name = "Nummer"
        Auswahl2Name = "Titel"
        Auswahl3Name = "Text1"

        FormId = 832
    End Sub

    Public Overrides Sub cmdOK_Click(sender As Object, e As EventArgs)

        MyBase.cmdOK_Click(sender, e)
        ' Uses the same Long-then-Integer conversion as the other forms, so a number beyond the
        ' Integer range throws OverflowException.
        ausgewählteNummer = CInt(CLng(Auswahl1))
        ausgewTitel = Auswahl2
        ausgewText = Auswahl3

    End Sub

    Public Overrides Sub cmdAbbruch_Click(sender As Object, e As EventArgs)

        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteNummer = -1

    End Sub
End Class
