Imports combit.ListLabel24
Imports JetOleDb

''' <summary>
''' Buchungsjournale drucken: sammelt die Buchungszeilen der Journale eines Buchungsjahres aus allen Buchungstabellen
''' und druckt sie mit der Vorlage BuJournal.lst. Andere Programmteile holen sich hier die Journaltabelle.
''' </summary>
Public Class frmBuJournalDruck
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' The constructor creates these inputs through Feld. The print handler reads them with CInt
    ''' when the menu item is clicked, so each input must hold a whole number at that point.
    ''' </summary>
    Friend WithEvents inpBuJahr As InputFeld.InputField
    Friend WithEvents inpVonJournalNr As InputFeld.InputField
    Friend WithEvents inpBisJournalNr As InputFeld.InputField

    ' Buchungstabelle, Feldvorsilbe, Kontonummer des Journals (Feldnamen, vierstellig und zweistellig zusammengesetzt).
    Private Shared ReadOnly Tabellen As String()() = {
        New String() {"ObjKanzleiBuchungen", "Bu", "BuKontoNr"},
        New String() {"BestandnehmerBuchungen", "Bb", "BbBeNr", "BbBnNr"},
        New String() {"SubBestandnehmerBuchungen", "SubBb", "SubBbBeNr", "SubBbSubBnNr"},
        New String() {"HeBuchungen", "Hb", "HbHeNr"},
        New String() {"KreditorenBuchungen", "Kb", "KbKontoNr"},
        New String() {"DebitorenBuchungen", "Db", "DbKontoNr"}}

    ''' <summary>
    ''' Each input sits 35 pixels below the one before it. Feld draws its label 3 pixels lower than
    ''' the field so the text lines up with the entry.
    ''' </summary>
    Public Sub New()
        inpBuJahr = Feld("inpBuJahr", "Buchungsjahr", 60)
        inpVonJournalNr = Feld("inpVonJournalNr", "Journal-Nr. von", 95)
        inpBisJournalNr = Feld("inpBisJournalNr", "Journal-Nr. bis", 130)
        Text = "Buchungsjournale drucken"
    End Sub

    ''' <summary>
    ''' Worked example: with oben 60 the label goes to (20,63) and the field to (140,60). Each field
    ''' is an amount field with no decimals and no thousands separator.
    ''' </summary>
    Private Function Feld(name As String, beschriftung As String, oben As Integer) As InputFeld.InputField
        Controls.Add(New Label With {.Text = beschriftung, .Location = New Point(20, oben + 3), .AutoSize = True})
        Dim f As New InputFeld.InputField With {.Name = name, .FeldType = InputFeld.InputField.EFeldType.Betrag, .AnzDezimalzahlen = 0, .KeinTausendPkt = True, .MaxWert = 6, .Location = New Point(140, oben), .Width = 80}
        Controls.Add(f)
        Return f
    End Function

    Private Sub frmBuJournalDruck_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ToolBar.Visible = False
            setMenu(False)
            addMenuBarItem("mnuJournalDrucken", "Journal drucken", "Drucken")
            ' The handler is attached to MenuBar.Items(0), so it depends on the just-added print
            ' item being first. The lambda reads the inputs at click time, so any edits the user
            ' made after loading are used.
            AddHandler MenuBar.Items(0).Click, Sub() Drucken(New BuchungsJournal(CInt(inpVonJournalNr.Text), CInt(inpBisJournalNr.Text), CInt(inpBuJahr.Text)))
            inpBuJahr.Text = Info.Buchungsjahr
            ' Von and Bis both start at the highest journal number of the current booking year, so
            ' by default only the latest journal prints. With no rows or a null MAX, both start at
            ' 0.
            Dim letzte = Abfrage(Info.HvDbPfadMand, "SELECT MAX(BhJournalNr) FROM BhJahresDaten WHERE BhJahr = ?", Info.Buchungsjahr)
            Dim nr As Integer = If(letzte.Rows.Count = 0 OrElse IsDBNull(letzte.Rows(0)(0)), 0, CInt(letzte.Rows(0)(0)))
            inpVonJournalNr.Text = nr
            inpBisJournalNr.Text = nr
        Catch ex As Exception
            err.ProgrammName = "frmBuJournalDruck, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Alle Buchungszeilen der Journale Von bis Bis im Buchungsjahr, als Journalzeilen (JBu-Felder) nach Journal-Nr.,
    ''' Einzel- vor Sammelbuchungen und Platzierung geordnet.
    ''' </summary>
    Public Function ErstelleBuchungsJournalTable(journal As BuchungsJournal) As DataTable
        Dim jb As New DataTable("Tabelle")
        For Each spalte In {"JBuObjNr", "JBuKontoNr", "JBuDatum", "JBuBelegNr", "JBuNr", "JBuBetrag", "JBuSH", "JBuUstBetrag", "JBuNettoBetrag", "JBuText1", "JBuText2", "JBuGegKontoNr", "JBuJournalNr", "JBuJournalPlazierungNr", "JBuArt", "JBuSammelKz", "JBuIdentText"}
            ' JBuDatum gets Date and the three columns ending in Betrag get Decimal. Every other
            ' column is Object.
            jb.Columns.Add(spalte, If(spalte = "JBuDatum", GetType(Date), If(spalte.EndsWith("Betrag"), GetType(Decimal), GetType(Object))))
        Next
        For Each t In Tabellen
            Dim p = t(1)
            ' Only the entry with prefix "Bu" uses one table per year, so the year is appended to
            ' its name and no Year filter is added. Its query then has two "?" marks, and Abfrage
            ' drops the third value, the year.
            Dim jahrTabelle = (p = "Bu")
            Dim daten = Abfrage(Info.HvDbPfadMand, "SELECT * FROM " & t(0) & If(jahrTabelle, journal.BuchungsJahr.ToString, "") & " WHERE " & p & "JournalNr BETWEEN ? AND ?" &
                                If(jahrTabelle, "", " AND Year(" & p & "Datum) = ?"), journal.VonJournalNummer, journal.BisJournalNummer, journal.BuchungsJahr)
            For Each r As DataRow In daten.Rows
                ' Only the yearly table carries a VAT column; rows from every other table get 0
                ' VAT. For example, Betrag 100 with BuUstBetrag 19 gives a gross JBuBetrag of 119
                ' and a JBuNettoBetrag of 100.
                Dim ust As Decimal = If(jahrTabelle AndAlso Not r.IsNull("BuUstBetrag"), CDec(r("BuUstBetrag")), 0D)
                ' Appending "" turns a null Art into an empty string, and Val then gives 0.
                Dim art As Integer = Val(r(p & "Art") & "")
                ' Four-element entries build the account as the fourth-last field padded to four
                ' digits followed by the last field padded to two, so 12 and 3 give "001203". An
                ' Art below 50 is marked "E" and any other "S", so single postings sort before
                ' collective ones.
                jb.Rows.Add(r(p & "ObjNr"), If(t.Length = 4, Format(r(t(2)), "0000") & Format(r(t(3)), "00"), r(t(2))), r(p & "Datum"), r(p & "BelegNr"), r(p & "Nr"),
                            CDec(r(p & "Betrag")) + ust, r(p & "SH"), ust, r(p & "Betrag"), r(p & "Text1"), r(p & "Text2"), r(p & "GegKontoNr"), r(p & "JournalNr"),
                            r(p & "JournalPlazierungNr"), art, If(art < 50, "E", "S"), Kennung(art, p))
            Next
        Next
        ' ToTable copies the rows in sorted order into a new table named "Tabelle", which is the
        ' name JournalAusgeben binds to.
        jb.DefaultView.Sort = "JBuJournalNr, JBuSammelKz, JBuJournalPlazierungNr"
        Return jb.DefaultView.ToTable("Tabelle")
    End Function

    ''' <summary>
    ''' Die Kennung (JBuIdentText) einer Buchungszeile ist die der Buchungsart, die sie schreibt; Sub-Bestandnehmerzeilen sind "S".
    ''' </summary>
    Friend Shared Function Kennung(art As Integer, feldVorsilbe As String) As String
        If feldVorsilbe = "SubBb" Then Return "S"
        ' Arts 2 and 10 are preset. A posting type with the same Art overwrites the preset, and
        ' later types overwrite earlier ones. The dictionary and all nine posting objects are
        ' rebuilt on every call, which means once per journal row.
        Dim kennungen As New Dictionary(Of Integer, String) From {{2, "OG"}, {10, "BG"}}
        For Each a As IAllgBuchung In {New ObjKanzleiEinzelBuchung, New KredEinzelBuchung, New DebEinzelBuchung, New HeEinzelBuchung, New BnEinzelBuchung,
                                       New UstBuchung, New KredGegenbuchung, New DebGegenbuchung, New HeGegenbuchung}
            kennungen(a.Art) = a.IdentityText
            If a.ErstelleSammelbuchung IsNot Nothing Then kennungen(a.ErstelleSammelbuchung.Art) = a.ErstelleSammelbuchung.IdentityText
        Next
        Return If(kennungen.ContainsKey(art), kennungen(art), "")
    End Function

    ''' <summary>
    ''' Druckt die Journale der Liste (z.B. nach dem Rücksetzen eines Monatswechsels) in einem Druck.
    ''' </summary>
    Public Sub ErstelleJournalNrAuswahl(journalNummern As List(Of Integer), buchungsJahr As Integer)
        ' Each number is queried as its own single-journal table and merged into the first one.
        ' The merged result is not sorted again, so journals appear in list order. An empty list
        ' prints nothing.
        Dim tabelle As DataTable = Nothing
        For Each nr In journalNummern
            Dim teil = ErstelleBuchungsJournalTable(New BuchungsJournal(nr, buchungsJahr))
            If tabelle Is Nothing Then tabelle = teil Else tabelle.Merge(teil)
        Next
        If tabelle IsNot Nothing Then JournalAusgeben(tabelle)
    End Sub

    Public Sub Drucken(journal As BuchungsJournal)
        Try
            Dim tabelle = ErstelleBuchungsJournalTable(journal)
            ' An empty journal shows a five-second balloon instead of the print dialog.
            If tabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Im gewählten Journal gibt es keine Buchungen.", ToolTipIcon.Info)
                Exit Sub
            End If
            JournalAusgeben(tabelle)
        Catch ex As Exception
            err.ProgrammName = "frmBuJournalDruck, in Drucken"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub JournalAusgeben(tabelle As DataTable)
        ' Only the first row of the client data is used for the header variables.
        Dim ma As DataRow = funktionen.MandSelect(Info).Rows(0)
        Info.ListLabel.Variables.Clear()
        Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
        Info.ListLabel.Variables.Add("MandantName1", ma("MandName") & "")
        Info.ListLabel.Variables.Add("MandantName2", ma("MandName2") & "")
        Info.ListLabel.Variables.Add("MandantName3", ma("MandName3") & "")
        Info.ListLabel.Variables.Add("MandantAnschrift", ma("MandAnschrift") & "")
        ' The country prefix is added only when MandNation is set. For example, "D", "12345" and
        ' "Musterstadt" give "D-12345 Musterstadt", while without a country the result is "12345
        ' Musterstadt".
        Info.ListLabel.Variables.Add("MandantZusatzAnschrift", If(ma.IsNull("MandNation") OrElse ma("MandNation") = "", "", ma("MandNation") & "-") & ma("MandPlz") & " " & ma("MandOrt"))
        Info.ListLabel.SetDataBinding(tabelle, "Tabelle")
        ' The layout file is taken from the Templates folder under the template path. The file
        ' chooser and print options are switched off, so the hvwPrintDialog below handles printer
        ' selection.
        Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BuJournal.lst"
        Info.ListLabel.AutoShowSelectFile = False
        Info.ListLabel.AutoDestination = LlPrintMode.Normal
        Info.ListLabel.AutoShowPrintOptions = False
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.ShowDialog()
    End Sub

    ''' <summary>
    ''' Eine Abfrage mit ihren Werten als Parameter (?) auf die Datenbank des Pfades.
    ''' </summary>
    Public Shared Function Abfrage(pfad As String, sql As String, ParamArray werte() As Object) As DataTable
        Using db As New hvwDBCon.hvwDBConNET
            db.pfad = pfad
            db.verbinden()
            Using cmd As New OleDbCommand(sql, db.OLEconnection)
                ' OleDb binds parameters by position, and only as many values are bound as the SQL
                ' contains "?" characters. Extra values are ignored. A "?" inside a string literal
                ' would also be counted.
                For Each w In werte.Take(sql.Count(Function(c) c = "?"c))
                    cmd.Parameters.Add(New OleDbParameter("?", w))
                Next
                Dim dt As New DataTable
                ' The reader is fully loaded into the DataTable before the Using blocks dispose
                ' the command and the connection.
                dt.Load(cmd.ExecuteReader())
                Return dt
            End Using
        End Using
    End Function
End Class
