' Sets up a selection dialog for additional texts from TexteSysZusatztexte. After OK it returns
' three values of the chosen row: its number, its title and its text.
Imports hvwDBCon
Imports hvwAllgError
Imports JetOleDb
Public Class frmZusatzTexteVo
    Public ausgewählteNummer As Integer = -1
    Public ausgewText1 As String = String.Empty
    Public ausgewText2 As String = String.Empty

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WindowTitle = "Zusatz-Texte-Auswahlhilfe"

        Tabellenname = "TexteSysZusatztexte"
        ' The Filter and Auswahl names below refer to these aliases, not to the raw column names.
        Tabellenspalten = {"TxtZusVoNr AS Nummer", "TxtZusVoArt AS Titel", "TxtZusVoText AS Text1"}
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

        FormId = 830

    End Sub

    Public Overrides Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.cmdOK_Click(sender, e)
        ausgewählteNummer = CLng(Auswahl1)
        ' ausgewText1 receives the title column (TxtZusVoArt), and ausgewText2 receives the text
        ' column.
        ausgewText1 = Auswahl2
        ausgewText2 = Auswahl3
    End Sub

    Public Overrides Sub cmdAbbruch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.cmdAbbruch_Click(sender, e)
        ' Only the number is reset here; the two text fields keep whatever they held before.
        ausgewählteNummer = -1
    End Sub

End Class
