' Shows and edits the stored calls of one kind (AufrufArt), grouped per AnrufAdrNr or, for Obj,
' per AnrufObjNr, and times a newly created call with Timer1. init must run before the form loads,
' because Load branches on the kind and the starting numbers set there, and each connection needs
' the HvDbPfadMand path. Load reads all calls of the kind into AnrufData and binds the input
' fields to it. It then either creates a new call and starts the timer, or shows the newest call
' of the chosen number. Two positions are kept: DataPosition is the row of AnrufData that is bound
' and displayed, and DataPosNavi is an index into NavigateData, the distinct numbers the toolbar
' buttons step through. GoToLastCall turns DataPosNavi into a number and moves DataPosition to
' that number's newest call, and DatenSatzÄndern then refreshes the label, the call list and the
' documents.
Imports System.Windows.Forms
Imports System.Data
Imports System.IO
Public Class frmAnruflisten
    Inherits hvwStandardForm
    ''' <summary>
    ''' The numeric values are written into column AnrufAufrufArt by NeuerAnruf and used as literals
    ''' in the filters of AnrufAlleSelect, so the numbers 1, 2 and 3 identify the stored rows of
    ''' each kind.
    ''' </summary>
    Public Enum AufrufArt
        Obj = 1
        BeBn = 2
        He = 3
    End Enum
    ''' <summary>
    ''' Every call of the current kind. It is the binding source of the input fields and the table
    ''' whose pending edit DatenSpeichern ends before calling AnrufCon.update.
    ''' </summary>
    Private AnrufData As DataTable
    Private AnrufCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Holds the calls of the current AdrNr or ObjNr, newest AnrufBeginn first.
    ''' RefreshAnrufProAdrData rebuilds it, and it feeds both the call ListView and GoToLastCall.
    ''' </summary>
    Private AnrufProAdrData As DataTable
    ''' <summary>
    ''' Holds one row per distinct AnrufAdrNr, or AnrufObjNr for Obj, of the current kind, in
    ''' ascending order. DataPosNavi indexes into it.
    ''' </summary>
    Private NavigateData As DataTable
    Private NavigateCon As New hvwDBCon.hvwDBConNET
    Private AdrData As DataTable
    Private AdrCon As New hvwDBCon.hvwDBConNET
    Private OoData As DataTable
    Private OoCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Starts as a new instance, but init replaces it with the caller's object, whose HvDbPfadMand
    ''' and HvDbPfadDoc paths all queries use.
    ''' </summary>
    Private info As New hvwZwInfo.hvwZwInfo
    Private Fehler As New hvwAllgError.hvwAllgError
    ''' <summary>
    ''' AdrNr and ObjNr are the number whose calls are shown. DatenSatzÄndern and GoToLastCall
    ''' overwrite them from the displayed row or from NavigateData.
    ''' </summary>
    Private AdrNr As Integer
    Private ObjNr As Integer
    ''' <summary>
    ''' This value is used both as the index into AnrufData.Rows and as the BindingContext position,
    ''' so the code treats the row index and the binding position as the same.
    ''' </summary>
    Private DataPosition As Integer = 0
    Private DataPosNavi As Integer = 0
    ''' <summary>
    ''' Set when a new call starts. Timer1_Tick measures the elapsed time from it, and it is not
    ''' reset by pause or resume.
    ''' </summary>
    Private startTime As Date
    ''' <summary>
    ''' Holds one image per file extension, keyed by the extension text. All document rows of every
    ''' address share it.
    ''' </summary>
    Private imglstDokIcons As ImageList
    ''' <summary>
    ''' This field is public and only read in Load, where True makes Load create a call. Load resets
    ''' it to False afterwards, so a later reload does not create another one.
    ''' </summary>
    Public bNeuerAnruf As Boolean = False
    Private enuAnrufArt As frmAnruflisten.AufrufArt

    ''' <summary>
    ''' Must be called before the form is shown, since Load reads the kind and the numbers stored
    ''' here. A number of 0 or less lets Load fall back to the first call in AnrufData.
    ''' </summary>
    Public Overloads Sub init(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal mAdrNr As Integer, ByVal mAufrufArt As frmAnruflisten.AufrufArt, ByVal mObjNr As Integer)
        Try
            info = nf
            AdrNr = mAdrNr
            ObjNr = mObjNr
            enuAnrufArt = mAufrufArt
            ' All four connections get the same path. ErstelleDataZumNavigieren later replaces
            ' NavigateCon with a new object and sets this path on it again.
            AnrufCon.pfad = info.HvDbPfadMand
            AdrCon.pfad = info.HvDbPfadMand
            OoCon.pfad = info.HvDbPfadMand
            NavigateCon.pfad = info.HvDbPfadMand
            Fehler.DllName = "quariRa"
            Fehler.init(info)
        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in init"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub frmAnruflisten_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Stopping the timer ends the call timing together with the form. The four connections
            ' are then closed in one Try block, so an exception on one of them skips the remaining
            ' ones.
            If Timer1.Enabled Then
                'den Timer für die Anruf-Aufzeichnung stoppen
                Timer1.Enabled = False
                Timer1.Stop()
            End If
            'Datenbankverbindungen schliessen
            AnrufCon.schließen()
            AdrCon.schließen()
            OoCon.schließen()
            NavigateCon.schließen()
        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in frmAnruflisten_FormClosing"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub frmAnruflisten_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F2 leads to the same routine as the toolbar Auswahl button.
        If e.KeyCode = Keys.F2 Then
            AuswahlHilfe()
        End If
    End Sub
    ''' <summary>
    ''' The order of steps matters here. AnrufData must be loaded before DataBindingSetzen binds to
    ''' it, and NavigateData must exist before GoToAdrObjNr and GoToLastCall index into it.
    ''' </summary>
    Private Sub frmAnruflisten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Menü ausblenden
            MenuBar.Visible = False

            SetToolstrip("8,9,10,11,", "8,9,10,11,")

            ' For Obj the document list is hidden and the form is narrowed. OoData is also read
            ' for the starting ObjNr, so the subject and label of a new call can show object text.
            If enuAnrufArt = AufrufArt.Obj Then
                Me.Width = 975
                lstvDokumente.Visible = False
                Label7.Visible = False
                If enuAnrufArt = AufrufArt.Obj Then
                    OoSelect()
                End If
            End If

            'vorhandene Anrufe einlesen nach ListID aufsteigend
            AnrufAlleSelect()

            'Datenbinding auf Inputfelder setzen
            DataBindingSetzen()

            If bNeuerAnruf Then
                ' For address kinds AdressSelect fills the label for the passed AdrNr. For Obj the
                ' label is built later by DatenSatzÄndern through BuildAdressLabelObjekt.
                If enuAnrufArt <> AufrufArt.Obj Then
                    'Aufrufort ist Adresse oder Beratung
                    AdressSelect()
                End If
                'neuen Anruf anlegen
                NeuerAnruf()
                ' startTime is taken after NeuerAnruf returns, and NeuerAnruf ends with a 500 ms
                ' sleep. The live duration therefore starts slightly after the AnrufBeginn stored
                ' in the row.
                startTime = DateTime.Now
                Timer1.Enabled = True
                Timer1.Start()
                bNeuerAnruf = False
                ' NeuerAnruf appends the new row at the end, so the last index is the new call.
                ' For example, with 5 existing calls the new row is index 5.
                ' ErstelleDataZumNavigieren runs after NeuerAnruf has called DatenSpeichern, so
                ' its query can include the new call's number when GoToAdrObjNr looks it up.
                If AnrufData.Rows.Count > 0 Then
                    'zum letzten Datensatz gehen
                    DataPosition = AnrufData.Rows.Count - 1
                    'Datenanzeige auf neusten Anruf einstellen
                    DatenSatzÄndern()

                    'Navigate-Data aktualisieren/ zum Navigieren
                    ErstelleDataZumNavigieren()

                    'Positione auf neuen Datensatz setzen
                    GoToAdrObjNr()
                End If
            Else
                'ohne neuen Anruf, das letzte Telefonat der/m Adress- oder ObjektNr anzeigen
                If enuAnrufArt = AufrufArt.Obj Then
                    'Objekt Anruf
                    If ObjNr <= 0 Then
                        'Standard-Anruf der ersten ObjNr anzeigen
                        ObjNr = CInt(AnrufData.Rows(0).Item("AnrufObjNr"))
                    End If
                Else
                    'Adress Anruf
                    If AdrNr <= 0 Then
                        'Standard-Anruf der ersten AdrNr anzeigen
                        AdrNr = CInt(AnrufData.Rows(0).Item("AnrufAdrNr"))
                    End If
                    ' Only address kinds run AdressSelect here. The Obj label comes from
                    ' BuildAdressLabelObjekt inside DatenSatzÄndern.
                    AdressSelect()
                End If

                'Navigate-Data aktualisieren/ zum Navigieren
                ErstelleDataZumNavigieren()

                'Positione auf entsprechende Adress- oder ObjektNr setzen
                GoToAdrObjNr()

                'Datenanzeige auf neusten Anruf einstellen
                DatenSatzÄndern()

                'springt zum zuletzt angerufenen der jeweiligen AdrId/ObjektNr
                GoToLastCall()
            End If

            ' The Pause image matches a running timer, and cmdPlayPause_Click swaps the image on
            ' each toggle.
            cmdPlayPause.Image = My.Resources.Pause_icon
            cmdStop.Image = My.Resources.Stop_icon

            ' During Load, LadeDokumente may already have created the list. It is created here
            ' only if it is still missing, and it is always assigned so later documents reuse it.
            If IsNothing(imglstDokIcons) Then
                imglstDokIcons = New ImageList
            End If
            lstvDokumente.SmallImageList = imglstDokIcons
        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in frmAnruflisten_Load"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads every call of the current kind ordered by AnrufID, so the last row holds the highest
    ''' ID. The branches differ only in the literal kind and, for Obj, in a second sort on
    ''' AnrufObjNr. Any other value leaves AnrufData unchanged.
    ''' </summary>
    Private Sub AnrufAlleSelect()
        'an Datum
        If enuAnrufArt = AufrufArt.Obj Then
            'schließt Anrufe ein welche aus einer BeBn gstartet wurden
            AnrufData = AnrufCon.abfrageAusführen("SELECT * FROM Anruflisten WHERE AnrufAufrufArt = 1 ORDER BY AnrufID, AnrufObjNr;")
        ElseIf enuAnrufArt = AufrufArt.BeBn Then
            AnrufData = AnrufCon.abfrageAusführen("SELECT * FROM Anruflisten WHERE AnrufAufrufArt = 2 ORDER BY AnrufID;")
        ElseIf enuAnrufArt = AufrufArt.He Then
            AnrufData = AnrufCon.abfrageAusführen("SELECT * FROM Anruflisten WHERE AnrufAufrufArt = 3 ORDER BY AnrufID;")
        End If
    End Sub

    ''' <summary>
    ''' GROUP BY with a HAVING on the kind returns each number once, ascending. Because DataPosNavi
    ''' is only an index, a rebuild after an insert or delete can change which number it points at.
    ''' For example, with numbers 3, 7, 9 and DataPosNavi 1, the number is 7. After all calls of 3
    ''' are removed, index 1 means 9.
    ''' </summary>
    Private Sub ErstelleDataZumNavigieren()
        'creates a compact and complete new ANrufData-DataView, sorted for the selected Object or Adress and latest call att.
        NavigateCon.schließen()
        NavigateCon = Nothing
        NavigateCon = New hvwDBCon.hvwDBConNET
        NavigateCon.pfad = info.HvDbPfadMand

        ' The BeBn and He branches run the same statement, and the kind is concatenated into the
        ' HAVING clause as its integer value.
        If enuAnrufArt = AufrufArt.BeBn Then
            NavigateData = NavigateCon.abfrageAusführen("SELECT AnrufAdrNr, AnrufAufrufArt FROM Anruflisten " & _
                            " GROUP BY Anruflisten.AnrufAdrNr, Anruflisten.AnrufAufrufArt " & _
                            " HAVING (AnrufAufrufArt = " & CInt(enuAnrufArt) & ") " & _
                            "ORDER BY AnrufAdrNr, AnrufAufrufArt ASC;")
        ElseIf enuAnrufArt = AufrufArt.He Then
            NavigateData = NavigateCon.abfrageAusführen("SELECT AnrufAdrNr, AnrufAufrufArt FROM Anruflisten " & _
                            " GROUP BY Anruflisten.AnrufAdrNr, Anruflisten.AnrufAufrufArt " & _
                            " HAVING (AnrufAufrufArt = " & CInt(enuAnrufArt) & ") " & _
                            "ORDER BY AnrufAdrNr, AnrufAufrufArt ASC;")
        ElseIf enuAnrufArt = AufrufArt.Obj Then
            NavigateData = NavigateCon.abfrageAusführen("SELECT AnrufObjNr, AnrufAufrufArt FROM Anruflisten " & _
                            " GROUP BY Anruflisten.AnrufObjNr , Anruflisten.AnrufAufrufArt " & _
                            " HAVING (AnrufAufrufArt = " & CInt(enuAnrufArt) & ") " & _
                            "ORDER BY AnrufObjNr, AnrufAufrufArt ASC;")
        End If


    End Sub
    Private Sub AdressSelect()
        'an AdressStamm-Tabelle
        Try
            'in der DB nach der AdrNr suchen
            AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdrNr)
            ' The label is rebuilt only when AdressStamm has the number. Otherwise lblAdrNr keeps
            ' its previous text.
            If AdrData.Rows.Count > 0 Then
                BuildAdressLabel()
            End If
        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in AdressSelect"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Takes the number at DataPosNavi and rebuilds AnrufProAdrData for it. Its row 0 is the newest
    ''' call, because AnrufBeginn sorts descending, and that call becomes the current row. An
    ''' out-of-range DataPosNavi throws into the Catch.
    ''' </summary>
    Private Sub GoToLastCall()
        'setzt die Position der Anrufe auf den jüngsten Anruf einer AdrNr oder ObjNr
        Try
            If enuAnrufArt = AufrufArt.Obj Then
                ObjNr = CInt(NavigateData.Rows(DataPosNavi).Item("AnrufObjNr"))
            Else
                AdrNr = CInt(NavigateData.Rows(DataPosNavi).Item("AnrufAdrNr"))
            End If
            RefreshAnrufProAdrData()
            If AnrufProAdrData.Rows.Count > 0 Then
                'Datentabelle nach AnrufID sortieren
                'damit danach richtig gesucht werden kann
                Dim Sort As DataView
                ' Find returns the index within a view sorted by AnrufID. AnrufData is loaded in
                ' AnrufID order and new IDs are MAX+1, so that index is taken as the row index.
                ' For example, with IDs 1, 2, 5, 8, finding 5 gives 2.
                Sort = New DataView(AnrufData)
                Sort.Sort = "AnrufID"


                'letzter Anruf der aktuellen AdrNr wird aktiv
                Dim iPosCall As Integer = Sort.Find(CInt(AnrufProAdrData.Rows(0).Item("AnrufID")))
                If iPosCall >= 0 Then
                    'Datenbankposition setzen
                    If DataPosition <> iPosCall Then
                        DataPosition = iPosCall

                        'Datenanzeige ändern
                        DatenSatzÄndern()
                    End If
                End If


                Sort.Dispose()
                Sort = Nothing
                BuildDurationLabel()

            Else
                'ja erledigt sich von selbst, da keine neuen Rows mehr da sind und er bei 0 bleiben muss also Datenfelder löschen
            End If
        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in GoToLastCall"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Jumps to the call with the given AnrufID, which is taken from the call list double-click,
    ''' and leaves DataPosNavi unchanged. An unknown ID keeps the current row but still refreshes
    ''' the duration.
    ''' </summary>
    Private Sub GoToSpecificCall(ByVal AnrufID As Integer)
        'Datentabelle nach AnrufID sortieren
        'damit danach richtig gesucht werden kann
        Try
            ' With no calls there is nothing to search, and BuildDurationLabel would have no row
            ' to read.
            If AnrufData.Rows.Count = 0 Then
                Exit Sub
            End If
            Dim Sort As DataView
            Sort = New DataView(AnrufData)
            Sort.Sort = "AnrufID"


            'gewählter Anruf wird aktiv
            Dim iPosCall As Integer = Sort.Find(AnrufID)
            If iPosCall >= 0 Then
                'Datenbankposition setzen
                DataPosition = iPosCall
                'Datenanzeige ändern
                DatenSatzÄndern()
            End If

            Sort.Dispose()
            Sort = Nothing
            BuildDurationLabel()
        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in GoToSpecificCall"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Maps the current AdrNr or ObjNr to its index in NavigateData. NavigateData is already
    ''' ascending by that number, so the sorted view's index equals the row index that GoToLastCall
    ''' reads. An unknown number keeps the old DataPosNavi.
    ''' </summary>
    Private Sub GoToAdrObjNr()
        Dim Sort As DataView
        Sort = New DataView(NavigateData)
        Dim iPos As Integer = -1

        If enuAnrufArt = AufrufArt.Obj Then
            Sort.Sort = "AnrufObjNr"
            iPos = Sort.Find(ObjNr)
        Else
            Sort.Sort = "AnrufAdrNr"
            iPos = Sort.Find(AdrNr)
        End If

        If iPos < 0 Then
            Exit Sub
        End If

        DataPosNavi = iPos
    End Sub

    Private Sub DataBindingSetzen()
        'setzt das Datenbinding
        Try
            ' Only controls placed directly on the form are scanned. Each InputField is bound to
            ' the column named by its control name without the first three characters, so
            ' inpAnrufBetreff binds to AnrufBetreff.
            For Each ctl As Control In Me.Controls
                If TypeOf ctl Is InputFeld.InputField Then
                    'Data-Binding löschen
                    ctl.DataBindings.Clear()
                    'Data-Binding neu setzen
                    If ctl.Name = inpAnrufBeginn.Name Then
                        ' Begin and end are formatted as HH:mm:ss, and a null value shows
                        ' "00:00:00". OnPropertyChanged pushes every text change into the current
                        ' row.
                        ctl.DataBindings.Add("Text", AnrufData, ctl.Name.Substring(3), True, DataSourceUpdateMode.OnPropertyChanged, "00:00:00", "HH:mm:ss")
                    ElseIf ctl.Name = inpAnrufEnde.Name Then
                        ctl.DataBindings.Add("Text", AnrufData, ctl.Name.Substring(3), True, DataSourceUpdateMode.OnPropertyChanged, "00:00:00", "HH:mm:ss")
                    Else
                        ctl.DataBindings.Add("Text", AnrufData, ctl.Name.Substring(3))
                    End If
                    'Daten speichern beim Verlassen des Feldes
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                End If
            Next

            'Data-Binding löschen
            rchAnrufKommentar.DataBindings.Clear()
            'Data-Binding neu setzen
            rchAnrufKommentar.DataBindings.Add("Text", AnrufData, "AnrufKommentar")
            'DAtenspeichern bei Leave des Feldes
            AddHandler rchAnrufKommentar.Leave, AddressOf DatenSpeichern
        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in DataBindingSetzen"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' EndCurrentEdit moves the pending edit of the bound row into AnrufData before AnrufCon.update
    ''' runs, so the value just typed is included. The routine has no parameters, which VB's relaxed
    ''' delegate conversion allows for the Leave handlers.
    ''' </summary>
    Private Sub DatenSpeichern()
        Try
            BindingContext.Item(AnrufData).EndCurrentEdit()
            'Daten in DB speichern
            AnrufCon.update()
        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in DatenSpeichern"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The new ID is MAX(AnrufID) over the whole table, not only the current kind, plus 1. An empty
    ''' table returns a null MAX and keeps the start value 1. A MAX of 41 gives 42.
    ''' </summary>
    Private Sub NeuerAnruf()
        'neuen NeuerAnruf anlegen, ID der letzten+1
        Try
            Dim AnrufId As Integer = 1
            'an Datum
            Dim id As DataTable
            Dim iCon As New hvwDBCon.hvwDBConNET
            iCon.pfad = info.HvDbPfadMand
            id = iCon.abfrageAusführen("SELECT MAX(AnrufID) as MaxID FROM Anruflisten")
            If id.Rows.Count > 0 Then
                If Not IsDBNull(id.Rows(0).Item("MaxID")) Then
                    AnrufId = CInt(id.Rows(0).Item("MaxID")) + 1
                End If
            End If
            iCon.schließen()

            'Beitext
            Dim AnrufBetreffText As String
            ' For Obj the subject uses GetObjAnschrift, which reads OoData, so OoSelect must
            ' already have run for this ObjNr. Other kinds use the address name.
            If enuAnrufArt = AufrufArt.Obj Then
                AnrufBetreffText = "Neuer Anruf Obj-Nr.: " & ObjNr.ToString & " - " & GetObjAnschrift()
            Else
                AnrufBetreffText = "Neuer Anruf " & funktionen.getAdressName(AdrNr, info, True, False, False)
            End If

            Dim row As DataRow
            row = AnrufData.NewRow

            row("AnrufID") = AnrufId
            row("AnrufBetreff") = AnrufBetreffText
            row("AnrufAdrNr") = AdrNr
            row("AnrufBetreuer") = Environment.UserName
            row("AnrufDatum") = Now.ToShortDateString
            ' Begin and end both start at the same moment, so a call stopped at once has zero
            ' length. BuildDurationLabel then shows it as 00:00:01 because it adds a second.
            row("AnrufBeginn") = Now
            row("AnrufEnde") = Now
            row("AnrufKommentar") = ""
            ' Both AdrNr and ObjNr are stored whatever the kind. Later filters only use the one
            ' that matches the kind.
            row("AnrufObjNr") = ObjNr
            row("AnrufAufrufArt") = CInt(enuAnrufArt)

            AnrufData.Rows.Add(row)


            'DoppelClitck verhindern ListV selber einfügen
            If lstvAnruflisteAdrNr.Items.Count > 0 Then
                Dim AnrufListViewItems As ListViewItem
                AnrufListViewItems = New ListViewItem
                AnrufListViewItems.SubItems.Add(Now.ToShortDateString)
                AnrufListViewItems.SubItems.Add(Now.ToShortTimeString)
                AnrufListViewItems.SubItems.Add(AnrufId.ToString)

                lstvAnruflisteAdrNr.Items.Insert(0, AnrufListViewItems)
            End If

            cmdPlayPause.Enabled = True
            cmdStop.Enabled = True

            DatenSpeichern()
            Threading.Thread.Sleep(500)

        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in NeuerAnruf"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub BuildAdressLabel()
        Try
            ' The name comes first, and the multi-line address follows after a line break.
            lblAdrNr.Text = funktionen.getAdressName(AdrNr, info, False, False, False)
            lblAdrNr.Text &= vbCrLf & funktionen.getAnschriftMehrzeilig(AdrNr, info)
        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in BuildAdressLabel"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub BuildAdressLabelObjekt()
        Try
            ' OoData is re-read for the current ObjNr each time, so GetObjBezeichnung and
            ' GetObjAnschrift describe this object. The Bezeichnung text ends with a tab
            ' character.
            OoSelect()
            lblAdrNr.Text = "Objekt: " & ObjNr.ToString & vbCrLf & GetObjBezeichnung() & vbCrLf & GetObjAnschrift()
        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in BuildAdressLabelObjekt"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Moves the binding to DataPosition and takes the number from that row, so the shown list and
    ''' label follow the displayed call. It then reloads the call list, and for BeBn and He the
    ''' documents, for that number. An invalid DataPosition throws into the Catch.
    ''' </summary>
    Private Sub DatenSatzÄndern()
        Try
            'Datenposition setzen
            Me.BindingContext(AnrufData).Position = DataPosition
            If enuAnrufArt = AufrufArt.Obj Then
                'aktualisiert ObjNr
                ObjNr = CInt(AnrufData.Rows(DataPosition).Item("AnrufObjNr"))
                'aktualisiert Adresslabel
                BuildAdressLabelObjekt()
            Else
                'aktualisiert AdrNr
                AdrNr = CInt(AnrufData.Rows(DataPosition).Item("AnrufAdrNr"))
                'aktualisiert Adresslabel
                BuildAdressLabel()
            End If
            'aktuallisiert singleAdrData
            RefreshAnrufProAdrData()
            'Anrufliste neu laden
            LadeAnrufListv()
            If enuAnrufArt = AufrufArt.BeBn Or enuAnrufArt = AufrufArt.He Then
                'lädt Dokumente
                LadeDokumente()
            End If

        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in DatenSatzÄndern"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fires every 1000 ms and writes the current time into the end field while the new call, the
    ''' last row, is shown. Only the Hours, Minutes
    ''' and Seconds parts are shown, so whole days are dropped; 1 h 2 min 5 s gives "01:02:05".
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The end field is only overwritten while the last row, the new call, is displayed, and
        ' the binding carries this into AnrufEnde. The duration label below keeps counting
        ' whichever call is shown.
        If DataPosition = AnrufData.Rows.Count - 1 Then
            inpAnrufEnde.Text = Format(Now, "HH:mm:ss")
        End If

        ' The duration is measured from startTime, which a pause does not move. After resuming,
        ' the label therefore jumps by the paused time.
        Dim endTime As DateTime = System.DateTime.Now
        Dim difference As TimeSpan = endTime.Subtract(startTime)

        lblAnrufDauer.Text = difference.Hours.ToString("D2") & ":" & difference.Minutes.ToString("D2") & ":" & difference.Seconds.ToString("D2")
    End Sub
    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DatenSpeichern()
    End Sub

    ''' <summary>
    ''' The new call takes AdrNr from the displayed row, and ObjNr keeps the value DatenSatzÄndern
    ''' last set. NavigateData is not rebuilt here.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AdrNr = CInt(AnrufData.Rows(DataPosition).Item("AnrufAdrNr"))

        NeuerAnruf()

        startTime = DateTime.Now
        Timer1.Enabled = True
        Timer1.Start()

        ' As in Load, the appended row is the last index and becomes the displayed call.
        If AnrufData.Rows.Count > 0 Then
            'zum letzten Datensatz gehen
            DataPosition = AnrufData.Rows.Count - 1
            'Datenanzeige auf neusten Anruf einstellen
            DatenSatzÄndern()
        End If

    End Sub
    ''' <summary>
    ''' After confirmation, this deletes the displayed row and saves. If the number has no calls
    ''' left, it leaves NavigateData, so DataPosNavi moves one back, unless it is 0, before the
    ''' rebuild. For example, deleting the only call of 7 in 3, 7, 9 at DataPosNavi 1 shows 3.
    ''' Otherwise the newest remaining call of the same number is shown.
    ''' </summary>
    Public Overrides Sub tscmdLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If MsgBox("Wollen Sie den Anruf '" & inpAnrufBetreff.Text & "' wirklich endgültig löschen?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "Anruf löschen") = MsgBoxResult.No Then
                Exit Sub
            End If
            AnrufData.Rows(DataPosition).Delete()
            DatenSpeichern()
            'Datenfelder aktualisieren

            RefreshAnrufProAdrData()
            ' RefreshAnrufProAdrData uses Select, which skips rows marked deleted, so this count
            ' excludes the call just removed.
            If AnrufProAdrData.Rows.Count = 0 Then
                If AnrufData.Rows.Count > 0 Then
                    'zum vorherigen Datensatz gehen
                    If DataPosNavi <> 0 Then
                        DataPosNavi -= 1
                    End If
                    'Datenanzeige auf neusten Anruf einstellen
                    Threading.Thread.Sleep(500)
                    'ruft den aktuellen anruf auf
                    ErstelleDataZumNavigieren()
                    GoToLastCall()
                    If enuAnrufArt = AufrufArt.Obj Then
                        ' GoToLastCall may switch to another number, so the label is rebuilt for
                        ' the number it set.
                        BuildAdressLabelObjekt()
                    Else
                        AdressSelect()
                        BuildAdressLabel()
                    End If
                Else
                    'es wurde der letzte Anruf aus der Tabelle gelöscht
                    lstvAnruflisteAdrNr.Items.Clear()
                    MsgBox("Es wurde der letzte Anruf in den Anruflisten gelöscht, somit ist kein weiterer Anruf mehr vorhanden. Das Formular wird geschlossen.", MsgBoxStyle.Information, "Kein weiterer Anruf vorhanden")
                    ' With no calls left, navigation has nothing to index, so the form is closed
                    ' right after the message.
                    Me.Close()
                    Exit Sub
                End If
            Else
                Threading.Thread.Sleep(500)
                'ruft den aktuellen anruf auf
                GoToLastCall()
            End If
        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in tscmdLoeschen_Click"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filters AnrufData by number and kind, newest AnrufBeginn first. The matches are copied into
    ''' a new table whose columns are added by name only, which makes them String columns, so
    ''' readers convert the values back with CDate and CInt.
    ''' </summary>
    Private Sub RefreshAnrufProAdrData()
        Dim Selection() As DataRow
        If enuAnrufArt = AufrufArt.Obj Then
            Selection = AnrufData.Select("AnrufObjNr = " & ObjNr & " AND " & _
                                        "AnrufAufrufArt = " & CInt(enuAnrufArt), "AnrufBeginn DESC")
        Else
            Selection = AnrufData.Select("AnrufAdrNr = " & AdrNr & " AND " & _
                                            "AnrufAufrufArt = " & CInt(enuAnrufArt), "AnrufBeginn DESC")
        End If

        AnrufProAdrData = New DataTable

        For n As Integer = 0 To AnrufData.Columns.Count - 1
            AnrufProAdrData.Columns.Add(AnrufData.Columns(n).ColumnName)
        Next

        For n As Integer = 0 To Selection.Length - 1
            AnrufProAdrData.ImportRow(Selection(n))
        Next
    End Sub

    ''' <summary>
    ''' A new call in progress is handled first, and Cancel stops the navigation. If the first
    ''' number is already shown, nothing happens.
    ''' </summary>
    Public Overrides Sub tscmdFirstDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not NeuerAnrufInProgress() Then
            Exit Sub
        End If
        If DataPosNavi = 0 Then
            Exit Sub
        End If

        DataPosNavi = 0
        GoToLastCall()
    End Sub

    ''' <summary>
    ''' Moves one number back in NavigateData. At index 0 it does nothing.
    ''' </summary>
    Public Overrides Sub tscmdPrevDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not NeuerAnrufInProgress() Then
            Exit Sub
        End If
        If DataPosNavi = 0 Then
            Exit Sub
        End If

        DataPosNavi -= 1
        GoToLastCall()
    End Sub
    ''' <summary>
    ''' Moves one number forward. With 3 numbers it stops at index 2.
    ''' </summary>
    Public Overrides Sub tscmdNextDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not NeuerAnrufInProgress() Then
            Exit Sub
        End If
        If DataPosNavi = NavigateData.Rows.Count - 1 Then
            Exit Sub
        End If

        DataPosNavi += 1
        GoToLastCall()
    End Sub
    ''' <summary>
    ''' Jumps to the highest number of NavigateData, unless it is already shown.
    ''' </summary>
    Public Overrides Sub tscmdLastDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not NeuerAnrufInProgress() Then
            Exit Sub
        End If
        If DataPosNavi = NavigateData.Rows.Count - 1 Then
            Exit Sub
        End If

        DataPosNavi = NavigateData.Rows.Count - 1
        GoToLastCall()
    End Sub
    Public Overrides Sub tscmdAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AuswahlHilfe()
    End Sub
    Private Sub AuswahlHilfe()
    End Sub
    ''' <summary>
    ''' Navigation may only go on when this returns True. A running timer is the only sign of a new
    ''' call, so a call paused with cmdPlayPause does not prompt. Yes deletes the last row of
    ''' AnrufData, which is the new call. No saves it. Cancel returns False and leaves
    ''' the timer running.
    ''' </summary>
    Private Function NeuerAnrufInProgress() As Boolean
        'beim navigieren darf kein neuer Anruf in Bearb. sein
        Try
            If Timer1.Enabled Then
                Dim meldung As Integer
                meldung = MsgBox("Sie befinden sich aktiv in einem neuangelegten Anruf. Wollen Sie den eben angelegten Anruf verwerfen, dann bestätigen Sie mit JA. Um zu Speichern und Fortzufahren klicken Sie bitte auf NEIN. Wählen Sie Abbrechen um zum aktiven Anruf zurückzukehren.", _
                             MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel, "Aktiver Anruf")

                If meldung = MsgBoxResult.Yes Then
                    ' ErstelleDataZumNavigieren then drops the discarded call's number if that
                    ' number has no other calls.
                    AnrufData.Rows(AnrufData.Rows.Count - 1).Delete()
                    DatenSpeichern()

                    'Datenfelder aktualisieren
                    ErstelleDataZumNavigieren()
                    cmdPlayPause.Enabled = False
                    cmdStop.Enabled = False
                    ' With no rows reported, the timer is stopped, and False keeps the caller from
                    ' navigating into empty data.
                    If AnrufData.Rows.Count = 0 Then
                        Timer1.Enabled = False
                        Timer1.Stop()

                        Return False
                    End If


                ElseIf meldung = MsgBoxResult.No Then
                    DatenSpeichern()
                    cmdPlayPause.Enabled = False
                    cmdStop.Enabled = False

                Else
                    'Abbrechen
                    Return False
                End If
                ' Both the Yes and No answers reach this point, so the timer stops and later
                ' navigation no longer prompts.
                Timer1.Enabled = False
                Timer1.Stop()
            End If
            Return True
        Catch ex As Exception
            ' After an exception the function ends without a Return, so it yields False and the
            ' navigation is cancelled.
            Fehler.ProgrammName = "frmAnruflisten, in NeuerAnrufInProgress"
            Fehler.VbStandardFehler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Fills one item per call of the current number, newest first. The columns are subject, date,
    ''' begin as HH:mm (9:05 gives "09:05") and AnrufID in SubItems(3), which the double-click
    ''' handler reads.
    ''' </summary>
    Private Sub LadeAnrufListv()
        'lädt die ListView
        Try
            lstvAnruflisteAdrNr.Items.Clear()
            For n As Integer = 0 To AnrufProAdrData.Rows.Count - 1
                Dim item As ListViewItem = lstvAnruflisteAdrNr.Items.Add(AnrufProAdrData.Rows(n).Item("AnrufBetreff").ToString)
                item.SubItems.Add(CDate(AnrufProAdrData.Rows(n).Item("AnrufDatum")).ToShortDateString)
                Dim AnrufBeginn As DateTime = CDate(AnrufProAdrData.Rows(n).Item("AnrufBeginn"))
                item.SubItems.Add(AnrufBeginn.Hour.ToString("D2") & ":" & AnrufBeginn.Minute.ToString("D2"))
                item.SubItems.Add(AnrufProAdrData.Rows(n).Item("AnrufID").ToString)
            Next
            lstvAnruflisteAdrNr.Refresh()
        Catch ex As Exception
            Fehler.ProgrammName = "frmAnruflisten, in LadeAnrufListv"
            Fehler.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub lstvAnruflisteAdrNr_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstvAnruflisteAdrNr.MouseDoubleClick
        Dim lvi As ListViewItem = lstvAnruflisteAdrNr.HitTest(e.Location).Item
        If Not lvi Is Nothing Then
            ' The ID is read from the fourth column, where both LadeAnrufListv and NeuerAnruf put
            ' it.
            Dim AnrufID As Integer = CInt(lvi.SubItems(3).Text)
            GoToSpecificCall(AnrufID)
        End If
    End Sub
    Private Sub cmdPlayPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlayPause.Click
        ' Only the timer is toggled. startTime stays the same, so a resumed call keeps its
        ' original start.
        If Timer1.Enabled Then
            cmdPlayPause.Image = My.Resources.Play_icon
            Timer1.Stop()
            Timer1.Enabled = False
        Else
            cmdPlayPause.Image = My.Resources.Pause_icon
            Timer1.Start()
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        ' Ends the timing of the new call and saves it. Both buttons are disabled, and with the
        ' timer off, NeuerAnrufInProgress no longer prompts.
        Timer1.Stop()
        Timer1.Enabled = False
        DatenSpeichern()
        cmdPlayPause.Enabled = False
        cmdStop.Enabled = False
    End Sub
    ''' <summary>
    ''' The duration is end minus begin plus one second, and whole days are dropped. For example,
    ''' 10:00:00 to 10:02:29 gives "00:02:30". ElementAtOrDefault yields Nothing past the end, and
    ''' indexing it throws into the caller's Catch.
    ''' </summary>
    Private Sub BuildDurationLabel()
        'rechnung; differenz
        Dim AnrufBeginn As Date = Convert.ToDateTime(AnrufData.AsEnumerable.ElementAtOrDefault(DataPosition)("AnrufBeginn"))
        Dim AnrufEnde As Date = Convert.ToDateTime(AnrufData.AsEnumerable.ElementAtOrDefault(DataPosition)("AnrufEnde"))

        Dim difference As TimeSpan = AnrufEnde.Subtract(AnrufBeginn).Add(TimeSpan.FromSeconds(1))

        lblAnrufDauer.Text = difference.Hours.ToString("D2") & ":" & difference.Minutes.ToString("D2") & ":" & difference.Seconds.ToString("D2")
    End Sub
    ''' <summary>
    ''' Reads the Dateiinfo rows of the current AdrNr from the HvDbPfadDoc database. Each full path
    ''' is DateiPfad followed directly by DateiName, and rows with a null part or a missing file are
    ''' skipped.
    ''' </summary>
    Private Sub LadeDokumente()
        'Befüllen der ListView mit den Dokumenten
        lstvDokumente.Items.Clear()
        Dim AdrDocCon As New hvwDBCon.hvwDBConNET
        AdrDocCon.pfad = info.HvDbPfadDoc

        Dim DocData As DataTable = AdrDocCon.abfrageAusführen("SELECT * FROM Dateiinfo WHERE DateiAdrNr = " & AdrNr)

        Dim DokPfad As String
        For n As Integer = 0 To DocData.Rows.Count - 1

            If IsDBNull(DocData.Rows(n).Item("DateiPfad")) Or IsDBNull(DocData.Rows(n).Item("DateiName")) Then
                Continue For
            End If

            DokPfad = DocData.Rows(n).Item("DateiPfad").ToString & DocData.Rows(n).Item("DateiName").ToString

            If System.IO.File.Exists(DokPfad) Then
                Dim ico As Drawing.Icon
                Try
                    ico = Me.IconFromFilePath(DokPfad)

                Catch exc As Exception
                    ico = Nothing
                End Try
                Dim fiDoc As New System.IO.FileInfo(DokPfad)

                Dim iImageIndex As Integer
                ' Icons are keyed by extension, so every ".pdf" file shares the icon of the first
                ' one found. A failed icon lookup adds no image for that extension.
                If IsNothing(imglstDokIcons) Then
                    imglstDokIcons = New ImageList
                    If Not ico Is Nothing Then
                        imglstDokIcons.Images.Add(fiDoc.Extension, ico)
                        lstvDokumente.SmallImageList = imglstDokIcons
                        iImageIndex = 0
                    End If
                Else
                    If imglstDokIcons.Images.ContainsKey(fiDoc.Extension) Then
                        iImageIndex = imglstDokIcons.Images.IndexOfKey(fiDoc.Extension)
                    ElseIf Not ico Is Nothing Then
                        imglstDokIcons.Images.Add(fiDoc.Extension, ico)
                        iImageIndex = imglstDokIcons.Images.IndexOfKey(fiDoc.Extension)
                    End If
                End If


                ' The name is the item text and the folder is SubItems(1). The double-click
                ' handler joins them back into the path.
                Dim item As ListViewItem = lstvDokumente.Items.Add(DocData.Rows(n).Item("DateiName").ToString, iImageIndex)
                item.SubItems.Add(DocData.Rows(n).Item("DateiPfad").ToString)
            End If
        Next
        lstvDokumente.Refresh()
        AdrDocCon.schließen()
    End Sub

    ''' <summary>
    ''' Icon.ExtractAssociatedIcon does not accept UNC paths. For a path starting with "\\", the
    ''' icon is therefore taken from an empty temp file with the same extension, created once and
    ''' then reused. Any failure returns Nothing, and the message appears only when a debugger is
    ''' attached.
    ''' </summary>
    Private Function IconFromFilePath(ByVal filePath As String) As System.Drawing.Icon
        Dim result As Icon = Nothing
        Try
            If filePath.StartsWith("\\") Then
                Dim TMP_Datei As String = funktionen.GetTempSpacePfadEndsWBackslash(info.HvDbPfadMand, False) & "neue Datei" & IO.Path.GetExtension(filePath)
                If Not System.IO.File.Exists(TMP_Datei) Then
                    Try
                        System.IO.File.Create(TMP_Datei).Close()
                    Catch ex As Exception
                        Return Nothing
                    End Try

                End If
                filePath = TMP_Datei
            End If

            result = System.Drawing.Icon.ExtractAssociatedIcon(filePath)
        Catch ex As Exception
            If Debugger.IsAttached Then
                MsgBox(ex.Message)
            End If
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Opens the file through Process.Start, using the same path concatenation as LadeDokumente. If
    ''' the file no longer exists, a message is shown and nothing is opened.
    ''' </summary>
    Private Sub lstvDokumente_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstvDokumente.MouseDoubleClick
        Dim lvi As ListViewItem = lstvDokumente.HitTest(e.Location).Item
        If Not lvi Is Nothing Then
            If Not System.IO.File.Exists(lvi.SubItems(1).Text & lvi.Text) Then
                MsgBox("Die Datei wurde entweder gelöscht oder verschoben!" & vbNewLine & "Der Eintrag wird aus der Datenbank entfernt.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Datei nicht gefunden")

                Exit Sub
            End If
            Process.Start(lvi.SubItems(1).Text & lvi.Text)
        End If
    End Sub
    ''' <summary>
    ''' Uses the first OoData row, which OoSelect loaded. It returns an empty string when there is
    ''' no row or the value is null, and otherwise appends a tab.
    ''' </summary>
    Private Function GetObjBezeichnung() As String
        Dim ObjTxt As String = ""
        If OoData.Rows.Count = 0 Then
            Return String.Empty
        End If
        If Not IsDBNull(OoData.Rows(0).Item("ObjBezeichnung")) Then
            ObjTxt = OoData.Rows(0).Item("ObjBezeichnung").ToString & Chr(9)
        End If
        Return ObjTxt
    End Function
    ''' <summary>
    ''' Uses the first OoData row and returns an empty string when there is no row or the address is
    ''' null.
    ''' </summary>
    Private Function GetObjAnschrift() As String
        Dim ObjAnschrift As String = ""
        If OoData.Rows.Count = 0 Then
            Return String.Empty
        End If
        If Not IsDBNull(OoData.Rows(0).Item("ObjAnschrift")) Then
            ObjAnschrift = OoData.Rows(0).Item("ObjAnschrift").ToString
        End If
        Return ObjAnschrift
    End Function

    Private Sub OoSelect()
        ' ObjNr is concatenated into the query as integer text. Only the two columns read by
        ' GetObjBezeichnung and GetObjAnschrift are selected.
        OoData = OoCon.abfrageAusführen("SELECT ObjBezeichnung, ObjAnschrift FROM ObjDaten WHERE ObjNummer = " & ObjNr.ToString)
    End Sub
End Class
