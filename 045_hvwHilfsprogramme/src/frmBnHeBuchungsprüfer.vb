''' <summary>
''' BN- und HE-Buchungen des Buchungsjahres, zu deren Journal es keine Objekt-/Kanzleibuchung (mehr) gibt.
''' </summary>
Public Class frmBnHeBuchungsprüfer
    Inherits frmPrüfliste

    Protected ReadOnly inpBuJahr As New InputFeld.InputField With {.Name = "inpBuJahr", .FeldType = InputFeld.InputField.EFeldType.Betrag,
        .AnzDezimalzahlen = 0, .KeinMinus = True, .KeinTausendPkt = True, .MaxWert = 4, .Location = New Point(100, 100), .Size = New Size(50, 20)}

    Public Sub New()
        Controls.AddRange({New Label With {.Text = "Buchungsjahr:", .Location = New Point(12, 103), .AutoSize = True}, inpBuJahr})
    End Sub

    Protected Overrides ReadOnly Property Beschreibung As String
        Get
            Return "Bestandnehmer- und Hauseigentümerbuchungen des Buchungsjahres, deren Journal in der" & vbCrLf &
                   "Objekt-/Kanzleibuchhaltung keine Buchung (mehr) hat."
        End Get
    End Property

    Private Sub frmBnHeBuchungsprüfer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        inpBuJahr.Text = Info.Buchungsjahr
    End Sub

    Protected Overrides Function Prüfen() As DataTable
        Dim jahr As Integer
        ' Empty or non-numeric text fails TryParse, and 0 is rejected as well. Returning Nothing
        ' makes the base form clear the grid without a count.
        If Not Integer.TryParse(inpBuJahr.Text, jahr) OrElse jahr = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein gültiges Buchungsjahr angegeben.", ToolTipIcon.Error)
            Return Nothing
        End If
        Using con As New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            ' The year is inserted into the table name, so 2023 selects ObjKanzleiBuchungen2023.
            ' It was parsed as an Integer, so only digits reach the SQL. If that year's table is
            ' missing, the query fails and the base form reports the error.
            Dim journale = " IN (SELECT BuJournalNr FROM ObjKanzleiBuchungen" & jahr & ")"
            ' HE rows have no Bestandnehmer number and get 0 in that column so the UNION ALL
            ' shapes match. ORDER BY 2, 1, 3, 4, 5 sorts by ObjNr, Art, BeHeNr, BnNr and Datum.
            ' The two ? placeholders both take jahr, in the order they appear.
            Return DbWerte.Lesen(con, "SELECT 'BN' AS Art, BbObjNr AS ObjNr, BbBeNr AS BeHeNr, BbBnNr AS BnNr, BbDatum AS Datum, BbJournalNr AS JournalNr, BbBetrag AS Betrag, BbSH AS SH, BbText1 AS Text" &
                                 " FROM BestandnehmerBuchungen WHERE YEAR(BbDatum) = ? AND BbJournalNr NOT" & journale &
                                 " UNION ALL SELECT 'HE', HbObjNr, HbHeNr, 0, HbDatum, HbJournalNr, HbBetrag, HbSH, HbText1" &
                                 " FROM HeBuchungen WHERE YEAR(HbDatum) = ? AND HbJournalNr NOT" & journale & " ORDER BY 2, 1, 3, 4, 5", jahr, jahr)
        End Using
    End Function
End Class
