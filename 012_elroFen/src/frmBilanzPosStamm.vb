' Maintains the BilanzPos table of balance-sheet and profit-and-loss positions, each identified by
' a five-part key: side code, capital letter, Roman numeral, Arabic number and small letter.
' PosSelect reads the table into PosData in key order, builds the sorted view PosSuche for lookups
' and binds the name box and label to BilPosText. The selector controls show the current row's
' key; pressing Enter in one, or leaving it, looks up the key down to that level and moves the
' binding position there. Edits, new rows and deletes are written back through PosCon.update, and
' an empty table can be filled with a default chart.
Imports InputFeld
Imports hvwZwInfo

''' <summary>
''' Each toolbar override below runs the base handler first and then acts on PosData. Every method
''' catches its own exceptions and reports them through err under its own location name, so a
''' failure leaves the form open in whatever state it had reached.
''' </summary>
Public Class frmBilanzPosStamm
    Inherits quariRa.hvwStandardForm
    '-------------------------------------------------------------------------
    '   Bilanzpositionenstamm
    '-------------------------------------------------------------------------


    Private PosData As DataTable
    ''' <summary>
    ''' Connection that both reads PosData and writes it back in DatenSpeichern and the delete
    ''' handler. It is closed each time the form is shown or hidden, and when the form closes.
    ''' </summary>
    Private PosCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Sorted view over PosData, used only for Find. Its sort columns and their order must match
    ''' the five-element key arrays built by the DatensatzSuchen_ helpers. It is rebuilt on every
    ''' PosSelect, so it never refers to a discarded table.
    ''' </summary>
    Private PosSuche As DataView

    ''' <summary>
    ''' Index into PosData.Rows of the row whose key the selectors show. After every move it is read
    ''' back from the binding position, so it stays inside the range the CurrencyManager allows.
    ''' </summary>
    Private DataPosition As Integer
    ''' <summary>
    ''' These fields hold the key parts as they stood after the last DatensatzÄndern. They are
    ''' copied from the selectors once those have been filled from the current row.
    ''' </summary>
    Private AltAktPass As Integer
    Private AltABC As String
    Private AltRöm As String

    Private AltArab As String

    Private AltABCklein As String

    ''' <summary>
    ''' Bound to both VisibleChanged and FormClosed, so PosCon is closed each time the form is shown
    ''' or hidden as well as when it closes.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        PosCon.schließen()
    End Sub

    ''' <summary>
    ''' When the form becomes visible, the full five-part key in the selectors is looked up again.
    ''' This moves the binding to the row the selectors name or, if none matches, shows a warning
    ''' and resets the selectors to the current row.
    ''' </summary>
    Private Sub frm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            DatensatzSuchen_ABCklein()
        End If
    End Sub


    Private Sub frmBilanzPosStamm_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Names the library in error reports raised through err from this form.
        err.DllName = "elroFen"

        Try
            ' The form's required right is the user's current BilanzGuV right. The same value is
            ' tested below to switch the form to read-only.
            Me.userRechteAufsForm = Info.Zugriffsrecht.BilanzGuV
            Me.SetToolstrip("1,2,8,9,10,11,14,15,17,18,", "8,9,14,15,17,18,")
            Me.MenuBar.Visible = False

            ' The connection must know the client database path before PosSelect issues its first
            ' query.
            PosCon.pfad = Info.HvDbPfadMand

            ' Loading must come before DatensatzÄndern, because that method reads PosData. With
            ' DataPosition still 0, it shows the first row in key order.
            PosSelect()

            DatensatzÄndern()

            ' With read-only access the form is locked and the four code selectors are disabled
            ' explicitly, so no key can be entered for a lookup. The side combo box is not touched
            ' here.
            If Info.Zugriffsrecht.BilanzGuV = Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
                SelBilPosAbc.Enabled = False
                SelBilPosABCklein.Enabled = False
                SelBilPosArab.Enabled = False
                SelBilPosRöm.Enabled = False
            End If
        Catch ex As Exception
            ' Errors are reported with a location label and not rethrown, so a failed load leaves
            ' the form open with whatever state had been reached.
            err.ProgrammName = "frmBilanzPosStamm, in FormLoad"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Reloads PosData and everything derived from it: the sorted lookup view and the two
    ''' BilPosText bindings. It runs at load, after the default chart has been written and after a
    ''' new row has been saved, and each time it replaces the table the controls were bound to.
    ''' </summary>
    Private Sub PosSelect()

        Try

            ' The rows come back ordered by the same columns as PosSuche.Sort, so a row's index in
            ' PosSuche equals its index in PosData.Rows and in the binding list over PosData.
            ' DatensatzSuchen passes a PosSuche index straight to the binding position and relies
            ' on this.
            PosData = PosCon.abfrageAusführen("SELECT * from BilanzPos ORDER BY BilPosAktPass, BilPosABC, BilPosRöm, BilPosArab, BilPosABCklein")
            PosSuche = New DataView(PosData)
            PosSuche.Sort = "BilPosAktPass, BilPosABC, BilPosRöm, BilPosArab, BilPosABCklein"

            ' Bindings are cleared first because PosSelect runs more than once, and adding a
            ' second Text binding to the same control throws. Clearing also drops the binding to
            ' the previous table.
            inpBilPosText.DataBindings.Clear()
            inpBilPosText.DataBindings.Add("Text", PosData, "BilPosText")
            lblBilPosText.DataBindings.Clear()
            lblBilPosText.DataBindings.Add("Text", PosData, "BilPosText")

            With PosData.Rows
                ' An empty table leads to the offer to write the default chart; a non-empty table
                ' is used as read.
                If .Count = 0 Then

                    PosInitialisieren()

                Else

                End If
            End With
        Catch ex As Exception
            err.ProgrammName = "frmBilanzPosStamm, in PosSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills an empty BilanzPos with the default chart after the user confirms. It works through
    ''' its own connection and table, then reloads the form's data through PosSelect. That reload
    ''' can bring the user back here, but only if the table is still empty.
    ''' </summary>
    Private Sub PosInitialisieren()

        Try
            ' Read-only users get neither the question nor a change, and the table stays empty.
            If Info.Zugriffsrecht.BilanzGuV = Zugriffsrechte.Berechtigung.Lesezugriff Then Exit Sub

            ' Answering No leaves the table as it is and only reports that nothing changed.
            If MsgBox("Wollen Sie die individuellen Einstellungen löschen ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                Dim TmpCon As New hvwDBCon.hvwDBConNET
                Try

                    ' A separate connection keeps the bulk write apart from PosCon. The Finally
                    ' block closes it even when a statement fails.
                    TmpCon.pfad = Info.HvDbPfadMand

                    ' All rows are removed first, so the default chart is the only content once
                    ' the update runs.
                    TmpCon.abfrageAusführen("delete from Bilanzpos")

                    ' Reading the now-empty table yields a DataTable with the right columns for
                    ' BilanzPosInitialisieren to fill.
                    Dim tmptab As DataTable = TmpCon.abfrageAusführen("SELECT * FROM BilanzPos")
                    BilanzPosInitialisieren(tmptab)
                    Me.BindingContext.Item(tmptab).EndCurrentEdit()  ' sonst Fehlermeldung: Daten können nicht geschrieben werden...

                    ' The rows added to tmptab are written back through TmpCon, the connection
                    ' whose query produced tmptab. This matches how DatenSpeichern writes PosData
                    ' through PosCon.
                    TmpCon.update()
                Finally
                    TmpCon.schließen()
                End Try

                ' The reload after the Finally block picks up the rows just written and rebinds
                ' the name box and label to them.
                PosSelect()

                Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Übernahme der Bilanzpositionen beendet.", ToolTipIcon.Info)

            Else
                Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Keine Änderungen durchgeführt.", ToolTipIcon.Info)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBilanzPosStamm, in PosInitialisieren"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Appends the default chart to BilTab: side 1 Aktiva and side 2 Passiva with letter, Roman and
    ''' Arabic levels, then side 3 GuV with only Arabic numbers and small letters. Every row sets
    ''' all six columns, and an empty string marks an unused level, which is what the
    ''' DatensatzSuchen_ key arrays supply below the level searched. BilTab must already have these
    ''' columns. An exception is reported here and not passed on, so rows added before it stay in
    ''' BilTab and the caller still writes them.
    ''' </summary>
    Sub BilanzPosInitialisieren(BilTab As DataTable)

        Try

            With BilTab

                ' Side header with all four code levels empty. It sorts first within side 1 and is
                ' what DatensatzSuchen_AktivaPassiva finds for code 1.
                Dim row As DataRow = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Aktiva"
                End With
                BilTab.Rows.Add(row)
                ' Letter header for A with its lower levels empty. DatensatzSuchen_ABC finds it
                ' when the letter A is entered.
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Anlagevermögen:"
                End With
                BilTab.Rows.Add(row)
                ' Roman level under A. The key (1, A, I, '', '') is the target of
                ' DatensatzSuchen_RÖM for that choice.
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "I"
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Immaterielle Vermögensgegenstände:"
                End With
                BilTab.Rows.Add(row)
                ' Arabic level with the full key (1, A, I, 1, ''). It is reached by
                ' DatensatzSuchen_123, or by DatensatzSuchen_ABCklein when the small-letter box is
                ' empty.
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "I"
                    .Item("BilPosArab") = "1"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Konzessionen, gewerbliche Schutzrechte und ähnliche Rechte und Vorteile sowie daraus abgeleitete Lizenzen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "I"
                    .Item("BilPosArab") = "2"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Geschäfts(Firmen-)wert"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "I"
                    .Item("BilPosArab") = "3"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "geleistete Anzahlungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Sachanlagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = "1"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Grundstücke und Bauten, einschließlich Bauten auf fremden Grund"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = "2"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Unbebaute Grundstücke"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = "3"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Maschinen und maschinelle Anlagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = "4"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Werkzeuge, Betriebs- und Geschäftsausstattung"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = "5"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Geleistete Anzahlungen und Anlagen in Bau"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Finanzanlagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = "1"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Beteiligungen, davon Anteile an verbundenen Unternehmen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = "2"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Ausleihungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = "3"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Wertpapiere (Wertrechte) des Anlagevermögens"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = "4"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Geleistete Anzahlungen"
                End With
                BilTab.Rows.Add(row)
                ' Second letter group of side 1. Letters sort alphabetically, so B follows every A
                ' row whatever its lower levels hold.
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Umlaufvermögen:"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "I"
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Vorräte:"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "I"
                    .Item("BilPosArab") = "1"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Roh-, Hilfs- und Betriebsstoffe"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "I"
                    .Item("BilPosArab") = "2"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Unfertige Erzeugnisse"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "I"
                    .Item("BilPosArab") = "3"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Fertige Erzeugnisse und Waren"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "I"
                    .Item("BilPosArab") = "4"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Noch nicht abrechenbare Leistungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "I"
                    .Item("BilPosArab") = "5"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "geleistete Anzahlungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Forderungen und sonstige Vermögensgegenstände"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = "1"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Forderungen aus Lieferungen und Leistungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = "2"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Forderungen gegen verbundene Unternehmen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = "3"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Forderungen gegen Unternehmen, mit denen ein Beteiligungsverhältnis besteht"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = "4"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "sonstige Forderungen und Vermögensgegenstände"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Wertpapiere und Anteile:"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = "1"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Eigene Anteile"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = "2"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Anteile an verbundenen Unternehmen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = "3"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Sonstige Wertpapiere und Anteile"
                End With
                BilTab.Rows.Add(row)
                ' A Roman level with no Arabic entries below it, so the row is both header and
                ' leaf.
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = "IV"
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Kassenbestand, Schecks, Guthaben bei Banken"
                End With
                BilTab.Rows.Add(row)
                ' A letter group made of a single row, with all lower levels empty.
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 1
                    .Item("BilPosABC") = "C"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Rechnungsabgrenzungsposten"
                End With
                BilTab.Rows.Add(row)
                ' Side 2 starts with its own header. Side code 2 places all these rows after every
                ' side-1 row before any letter is compared.
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Passiva"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Eigenkapital:"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "I"
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Nennkapital (Grund-,Stammkapital)"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Kapitalrücklagen:"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = "1"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "gebundene Rücklagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "II"
                    .Item("BilPosArab") = "2"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "nicht gebundene Rücklagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Gewinnrücklagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = "1"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Gesetzliche Rücklage"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = "2"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Satzungsmäßige Rücklagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "III"
                    .Item("BilPosArab") = "3"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Andere Rücklagen (freie Rücklagen)"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "A"
                    .Item("BilPosRöm") = "IV"
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Bilanzgewinn (Bilanzverlust)"
                End With
                BilTab.Rows.Add(row)
                ' Passiva letters B to D carry Arabic numbers directly under the letter and leave
                ' the Roman level empty. A search must therefore leave the Roman box empty to
                ' reach them; for example, (2, B, '', 1, '') is the first row beneath the B
                ' header.
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Unversteuerte Rücklagen:"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "1"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Bewertungsreserve aufgrund von Sonderabschreibungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "B"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "2"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Sonstige unversteuerte Rücklagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "C"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Rückstellungen:"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "C"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "1"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Rückstellungen für Abfertigungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "C"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "2"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Rückstellungen für Pensionen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "C"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "3"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Steuerrückstellungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "C"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "4"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Sonstige Rückstellungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "D"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Verbindlichkeiten:"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "D"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "1"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Anleihen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "D"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "2"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Verbindlichkeiten gegenüber Banken"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "D"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "3"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Erhaltene Anzahlungen auf Bestellungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "D"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "4"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Verbindlichkeiten aus Lieferungen und Leistungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "D"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "5"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Verbindlichkeiten aus der Annahme gezogener Wechsel und der Ausstellung eigener Wechsel"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "D"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "6"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Verbindlichkeiten gegenüber verbundenen Unternehmen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "D"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "7"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Verbindlichkeiten gegenüber Unternehmen, mit den ein Beteiligungsverhältnis besteht"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "D"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "8"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Sonstige Verbindlichkeiten"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 2
                    .Item("BilPosABC") = "E"
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Rechnungsabgrenzungsposten"
                End With
                BilTab.Rows.Add(row)
                ' Side 3 holds the profit-and-loss lines. The letter and Roman levels stay empty
                ' throughout, and only the Arabic number and the small letter tell the rows apart.
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = ""
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "GuV"
                End With
                BilTab.Rows.Add(row)
                ' Side 3 numbers go above one digit, so they are right-aligned to three characters
                ' with leading spaces. As text, ' 10' then sorts after '  9' because a space ranks
                ' below '1'; unpadded, '10' would sort before '9'.
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "  1"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Umsatzerlöse"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "  2"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Herstellungskosten der zur Erzielung der Umsatzerlöse erbrachten Leistungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "  3"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Bruttoergebnis vom Umsatz"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "  4"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Sonstige betriebliche Erträge"
                End With
                BilTab.Rows.Add(row)
                ' Sub-lines of item 4 share its Arabic value and add a small letter. The item's
                ' own row has an empty small letter, so it sorts ahead of a, b and c.
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "  4"
                    .Item("BilPosABCklein") = "a"
                    .Item("BilPosText") = "Erträge aus dem Abgang vom und der Zuschreibung zum Anlagevermögen mit Ausnahme der Finanzanlagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "  4"
                    .Item("BilPosABCklein") = "b"
                    .Item("BilPosText") = "Erträge aus der Auflösung von Rückstellungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "  4"
                    .Item("BilPosABCklein") = "c  "
                    .Item("BilPosText") = "Übrige"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "  5"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Vertriebskosten"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "  6"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Verwaltungskosten"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "  7"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Sonstige betriebliche Aufwendungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "  8"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Zwischensumme aus 1 bis 7"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = "  9"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Erträge aus Beteiligungen"
                End With
                BilTab.Rows.Add(row)
                ' From 10 on, one leading space is enough to keep the three-character width.
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 10"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Zinsenerträge, Wertpapiererträge und ähnliche Erträge, davon aus verbundenen Unternehmen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 11"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Erträge aus dem Abgang von der Zuschreibung zu Finanzanlagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 12"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Aufwendungen aus Beteiligungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 13"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Abschreibungen auf sonstige Finanzanlagen und auf Wertpapiere des Umlaufvermögens"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 14"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Zinsen und ähnliche Aufwendungen, davon betreffend verbundene Unternehmen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 15"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Zwischensumme aus 9 bis 14"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 16"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Ergebnis der gewöhnlichen Geschäftstätigkeit"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 17"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Außerordentliche Erträge"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 18"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Außerordentliche Aufwendungen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 19"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Außerordentliches Ergebnis"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 20"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Steuern vom Einkommen und Ertrag"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 21"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Jahresüberschuß / Jahresfehlbetrag"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 22"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Auflösung unversteuerter Rücklagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 23"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Auflösung von Kapitalrücklagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 24"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Auflösung von Gewinnrücklagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 25"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Zuweisung von unversteuerten Rücklagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 26"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Zuweisung von Gewinnrücklagen"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 27"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Gewinnvortrag / Verlustvortrag aus dem Vorjahr"
                End With
                BilTab.Rows.Add(row)
                row = BilTab.NewRow()
                With row
                    .Item("BilPosAktPass") = 3
                    .Item("BilPosABC") = ""
                    .Item("BilPosRöm") = ""
                    .Item("BilPosArab") = " 28"
                    .Item("BilPosABCklein") = ""
                    .Item("BilPosText") = "Bilanzgewinn / Bilanzverlust"
                End With
                BilTab.Rows.Add(row)

            End With
        Catch ex As Exception
            err.ProgrammName = "frmBilanzPosStamm, in BilanzPosInitialisieren"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Commits the current edit of the bound controls into PosData, then writes every pending row
    ''' change through PosCon. Without EndCurrentEdit, text still being edited in the name box would
    ''' not yet be in the row and would be left out of the write.
    ''' </summary>
    Private Sub DatenSpeichern()
        Try

            Me.BindingContext.Item(PosData).EndCurrentEdit()
            PosCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmBilanzPosStamm, in DatenSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the five key parts of row DataPosition into the selectors and records them in the Alt
    ''' fields. An empty table leaves the selectors untouched. A Null in a key column fails the
    ''' conversion; the error is reported through err and the selectors after it keep their old
    ''' text.
    ''' </summary>
    Private Sub DatensatzÄndern()
        Try
            With PosData
                If .Rows.Count = 0 Then Exit Sub

                ' The side code is used directly as the combo index, so combo items 1, 2 and 3
                ' must stand for the codes written by BilanzPosInitialisieren. A code outside the
                ' combo's item range makes this assignment throw.
                cmbBilPosAktPass.SelectedIndex = CInt(.Rows.Item(DataPosition).Item("BilPosAktPass"))
                SelBilPosAbc.Text = CStr(.Rows.Item(DataPosition).Item("BilPosABC"))
                SelBilPosRöm.Text = CStr(.Rows.Item(DataPosition).Item("BilPosRöm"))
                SelBilPosArab.Text = CStr(.Rows.Item(DataPosition).Item("BilPosArab"))
                SelBilPosABCklein.Text = CStr(.Rows.Item(DataPosition).Item("BilPosABCklein"))

                ' The values are read back from the controls after assignment, so they hold what
                ' the controls accepted.
                AltAktPass = cmbBilPosAktPass.SelectedIndex
                AltABC = SelBilPosAbc.Text
                AltRöm = SelBilPosRöm.Text

                AltArab = SelBilPosArab.Text

                AltABCklein = SelBilPosABCklein.Text


            End With
        Catch ex As Exception
            err.ProgrammName = "frmBilanzPosStamm, in DatensatzÄndern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each DatensatzSuchen_ helper builds a key from the selectors down to one level and fills the
    ''' levels below with empty strings, so the search lands on that level's header row. For
    ''' example, side 1 with letter B gives {1, B, '', '', ''} and finds the B group header.
    ''' </summary>
    Private Sub DatensatzSuchen_AktivaPassiva()
        Dim SuchFilter() As String = {CStr(cmbBilPosAktPass.SelectedIndex), "", "", "", ""}
        DatensatzSuchen(SuchFilter)
    End Sub
    Private Sub DatensatzSuchen_ABC()
        Dim SuchFilter() As String = {CStr(cmbBilPosAktPass.SelectedIndex), SelBilPosAbc.Text, "", "", ""}
        DatensatzSuchen(SuchFilter)
    End Sub
    Private Sub DatensatzSuchen_RÖM()
        Dim SuchFilter() As String = {CStr(cmbBilPosAktPass.SelectedIndex), SelBilPosAbc.Text, SelBilPosRöm.Text, "", ""}
        DatensatzSuchen(SuchFilter)
    End Sub
    Private Sub DatensatzSuchen_123()
        Dim SuchFilter() As String = {CStr(cmbBilPosAktPass.SelectedIndex), SelBilPosAbc.Text, SelBilPosRöm.Text, SelBilPosArab.Text, ""}
        DatensatzSuchen(SuchFilter)
    End Sub
    ''' <summary>
    ''' Uses all five selectors and so targets one exact row. It runs when the form becomes visible,
    ''' after a new row is added and after a choice in the selection window.
    ''' </summary>
    Private Sub DatensatzSuchen_ABCklein()
        Dim SuchFilter() As String = {CStr(cmbBilPosAktPass.SelectedIndex), SelBilPosAbc.Text, SelBilPosRöm.Text, SelBilPosArab.Text, SelBilPosABCklein.Text}
        DatensatzSuchen(SuchFilter)
    End Sub

    ''' <summary>
    ''' Looks up a five-part key in PosSuche and moves the form to that row. Find needs an exact
    ''' match on all five values, so a key with a wrong lower level fails even when its upper levels
    ''' exist.
    ''' </summary>
    Private Sub DatensatzSuchen(Filter() As String)
        Dim DatenPos As Integer

        Try
            If PosData.Rows.Count = 0 Then Exit Sub
            ' The result is an index in sort order, or -1 when no row matches.
            DatenPos = PosSuche.Find(Filter)
            ' On a miss the selectors are reset from the current row, discarding what was typed,
            ' and the binding position stays where it was.
            If DatenPos < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Eine Bilanzposition mit dieser Auswahl konnte nicht gefunden werden.", ToolTipIcon.Warning)
                DatensatzÄndern()
                Exit Sub
            End If
            ' Moving the binding position switches the bound name box and label to the found row.
            ' The position read back becomes DataPosition, so the selectors and the bindings refer
            ' to the same row.
            Me.BindingContext.Item(PosData).Position = DatenPos
            DataPosition = Me.BindingContext.Item(PosData).Position
            DatensatzÄndern()
        Catch ex As Exception
            err.ProgrammName = "frmBilanzPosStamm, in DatensatzSuchen"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    ''' <summary>
    ''' The four navigation overrides move the binding position and then read it back into
    ''' DataPosition. The CurrencyManager keeps its position within the rows, so Previous on the
    ''' first row and Next on the last leave it unchanged instead of running past the ends.
    ''' </summary>
    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        MyBase.tscmdFirstDS_Click(sender, e)
        Me.BindingContext.Item(PosData).Position = 0
        DataPosition = Me.BindingContext.Item(PosData).Position
        DatensatzÄndern()
    End Sub
    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        MyBase.tscmdLastDS_Click(sender, e)
        ' The last index is Rows.Count - 1; for 50 rows that is 49.
        Me.BindingContext.Item(PosData).Position = PosData.Rows.Count - 1
        DataPosition = Me.BindingContext.Item(PosData).Position
        DatensatzÄndern()
    End Sub
    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        MyBase.tscmdPrevDS_Click(sender, e)
        ' Reading the position back, not subtracting from DataPosition, keeps DataPosition at 0
        ' when Previous is pressed on the first row.
        Me.BindingContext.Item(PosData).Position -= 1
        DataPosition = Me.BindingContext.Item(PosData).Position
        DatensatzÄndern()
    End Sub
    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        MyBase.tscmdNextDS_Click(sender, e)
        Me.BindingContext.Item(PosData).Position += 1
        DataPosition = Me.BindingContext.Item(PosData).Position
        DatensatzÄndern()
    End Sub

    Private Sub inpBilPosText_KeyDown(sender As Object, e As KeyEventArgs) Handles inpBilPosText.KeyDown
        ' The name typed is written first: under Mono, EndCurrentEdit takes no typed text (.NET's takes it).
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Enter Then inpBilPosText.DataBindings(0).WriteValue() : DatenSpeichern()
    End Sub
    ''' <summary>
    ''' Leaving the name box saves the row at once, so a changed text is written without pressing
    ''' the save button.
    ''' </summary>
    Private Sub inpBilPosText_Leave(sender As Object, e As EventArgs) Handles inpBilPosText.Leave
        DatenSpeichern()
    End Sub

    ''' <summary>
    ''' Pressing Enter in the combo box, or leaving it, searches on the side alone and moves to that
    ''' side's header row.
    ''' </summary>
    Private Sub cmbBilPosAktPass_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbBilPosAktPass.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Enter Then DatensatzSuchen_AktivaPassiva()
    End Sub
    Private Sub cmbBilPosAktPass_Leave(sender As Object, e As EventArgs) Handles cmbBilPosAktPass.Leave
        DatensatzSuchen_AktivaPassiva()
    End Sub
    Private Sub SelBilPosAbc_KeyDown(sender As Object, e As KeyEventArgs) Handles SelBilPosAbc.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Enter Then DatensatzSuchen_ABC()
    End Sub
    ''' <summary>
    ''' Only letters reach the box. The Enter search still works because it runs in KeyDown, which
    ''' fires before KeyPress.
    ''' </summary>
    Private Sub SelBilPosAbc_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelBilPosAbc.KeyPress
        If Not "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz".Contains(e.KeyChar) Then e.Handled = True
    End Sub
    Private Sub SelBilPosAbc_Leave(sender As Object, e As EventArgs) Handles SelBilPosAbc.Leave
        DatensatzSuchen_ABC()
    End Sub
    Private Sub SelBilPosRöm_KeyDown(sender As Object, e As KeyEventArgs) Handles SelBilPosRöm.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Enter Then DatensatzSuchen_RÖM()
    End Sub
    Private Sub SelBilPosRöm_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelBilPosRöm.KeyPress
        If Not "IiVv".Contains(e.KeyChar) Then e.Handled = True
    End Sub
    Private Sub SelBilPosRöm_Leave(sender As Object, e As EventArgs) Handles SelBilPosRöm.Leave
        DatensatzSuchen_RÖM()
    End Sub
    Private Sub SelBilPosArab_KeyDown(sender As Object, e As KeyEventArgs) Handles SelBilPosArab.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Enter Then DatensatzSuchen_123()
    End Sub
    ''' <summary>
    ''' Accepts only digits; the Enter search runs from KeyDown as in the other boxes.
    ''' </summary>
    Private Sub SelBilPosArab_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelBilPosArab.KeyPress
        If Not "0123456789".Contains(e.KeyChar) Then e.Handled = True
    End Sub
    Private Sub SelBilPosArab_Leave(sender As Object, e As EventArgs) Handles SelBilPosArab.Leave
        DatensatzSuchen_123()
    End Sub

    ''' <summary>
    ''' Unlike the other boxes, which search only down to their own level, this one searches on all
    ''' five parts.
    ''' </summary>
    Private Sub SelBilPosAbcklein_KeyDown(sender As Object, e As KeyEventArgs) Handles SelBilPosABCklein.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Enter Then DatensatzSuchen_ABCklein()
    End Sub
    Private Sub SelBilPosABCklein_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelBilPosABCklein.KeyPress
        If Not "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz".Contains(e.KeyChar) Then e.Handled = True
    End Sub
    Private Sub SelBilPosAbcklein_Leave(sender As Object, e As EventArgs) Handles SelBilPosABCklein.Leave
        DatensatzSuchen_ABCklein()
    End Sub


    ''' <summary>
    ''' Creates a new position. The dialog supplies the five key parts and a duplicate key is
    ''' rejected; otherwise a row with placeholder text is added, saved and reloaded, and the form
    ''' moves to it with the name text selected for typing.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        Dim Row As DataRow
        Dim BilPos As DataRow()

        MyBase.tscmdNeu_Click(sender, e)

        Try
            Dim frmNeu As New frmBilanzPosNeu
            frmNeu.ScaleFaktor = Info.ScaleFaktor
            ' ShowDialog blocks until the dialog closes. An empty AktPass afterwards is taken as a
            ' cancel, and nothing is added.
            frmNeu.ShowDialog()

            If frmNeu.AktPass = "" Then Exit Sub
            ' The duplicate test builds a filter over all five key columns from the dialog's
            ' values. The side code is compared unquoted and the text parts in quotes.
            BilPos = PosData.Select("BilPosAktPass = " & frmNeu.AktPass & "AND BilPosABC = '" & frmNeu.ABC & "'AND BilPosRöm = '" & frmNeu.Röm & "'AND BilPosArab = '" & frmNeu.Arab & "'AND BilPosABCklein = '" & frmNeu.ABCklein & "'")

            ' An existing row with the same key stops the method here, so keys stay unique among
            ' rows added through this form.
            If BilPos.Count > 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Eine Position mit dieser Kennung existiert bereits.", ToolTipIcon.Error)
                Exit Sub
            End If

            Row = PosData.NewRow

            With Row
                .Item("BilPosAktPass") = frmNeu.AktPass
                .Item("BilPosABC") = frmNeu.ABC
                .Item("BilPosRöm") = frmNeu.Röm
                .Item("BilPosArab") = frmNeu.Arab
                .Item("BilPosABCklein") = frmNeu.ABCklein
                ' The row starts with the placeholder text "Neue Position" for the user to replace
                ' in the name box.
                .Item("BilPosText") = "Neue Position"
            End With

            PosData.Rows.Add(Row)

            ' The row must be saved before reloading, because PosSelect discards PosData and would
            ' drop an unsaved row.
            DatenSpeichern()

            ' After the reload, Row still belongs to the discarded table. Its values can still be
            ' read, and below they are used only to fill the selectors.
            PosSelect()

            ' The name field takes the focus before the new row is looked up: leaving the combo box or a
            ' code field searches on its level alone, and the name typed next belongs to the new row.
            inpBilPosText.Focus()

            With Row
                cmbBilPosAktPass.SelectedIndex = .Item("BilPosAktPass")
                SelBilPosAbc.Text = .Item("BilPosABC")
                ' DataRow.Item falls back to a case-insensitive column match, so 'BilPosröm' and
                ' 'BilPosarab' reach BilPosRöm and BilPosArab.
                SelBilPosRöm.Text = .Item("BilPosröm")
                SelBilPosArab.Text = .Item("BilPosarab")
                SelBilPosABCklein.Text = .Item("BilPosABCklein")

                ' The full-key search finds the reloaded copy of the new row in the rebuilt view
                ' and moves the bindings to it.
                DatensatzSuchen_ABCklein()
            End With
            ' "Neue Position" is overwritten by the name typed.
            inpBilPosText.SelectAll()


        Catch ex As Exception
            err.ProgrammName = "frmBilanzPosStamm, in Neu Anlegen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes, deletes the row the selectors show. DataPosition is then read back from the
    ''' binding and the selectors are refreshed from it.
    ''' </summary>
    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        MyBase.tscmdLoeschen_Click(sender, e)

        Try

            If MsgBox("Sind Sie sicher, diese Position löschen zu wollen?", MsgBoxStyle.YesNo, "Löschen bestätigen") = MsgBoxResult.No Then Exit Sub
            ' Delete marks the row at DataPosition, the same index the selectors were filled from.
            PosData.Rows.Item(DataPosition).Delete()
            Me.BindingContext.Item(PosData).EndCurrentEdit() 'Daten ins DataSet übertragen
            PosCon.update() 'und in die Datenbank zurückschreiben
            ' The binding position after the write decides which row the form shows next.
            DataPosition = Me.BindingContext.Item(PosData).Position
            DatensatzÄndern()

        Catch ex As Exception
            err.ProgrammName = "frmBilanzPosStamm, in Löschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Explicit save of the current edit, taking the same path as leaving the name box.
    ''' </summary>
    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        MyBase.tscmdSpeichern_Click(sender, e)
        DatenSpeichern()
    End Sub
    ''' <summary>
    ''' Lets the user pick a position in a selection window and then moves the form to it.
    ''' </summary>
    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)
        MyBase.tscmdAuswahl_Click(sender, e)

        Try

            Dim AuswahlFenster As New hvwAuswahlhilfen.frmBilanzPos()

            AuswahlFenster.init(Info, True, 0, 0)
            AuswahlFenster.ShowDialog()

            ' A number above zero means a position was chosen; otherwise the form stays where it
            ' was.
            If AuswahlFenster.ausgewählteNummer > 0 Then
                With AuswahlFenster.BPos
                    ' The chosen position's key parts are copied into the selectors and then
                    ' looked up as a full key, which also moves the bindings.
                    cmbBilPosAktPass.SelectedIndex = .intAktKz
                    SelBilPosAbc.Text = .strABC
                    SelBilPosRöm.Text = .strRom
                    SelBilPosArab.Text = .strArab
                    SelBilPosABCklein.Text = .strabcklein

                End With
                DatensatzSuchen_ABCklein()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBilanzPosStamm, in Auswahl"
            err.VbStandardFehler(ex)
        End Try
    End Sub


End Class
