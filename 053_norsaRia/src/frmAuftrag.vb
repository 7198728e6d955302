Imports hvwDBCon
Imports hvwAllgError
Imports hvwZwInfo
Imports quariRa
Imports combit.ListLabel24
Imports combit.ListLabel24.CalcEngine
Imports InputFeld

Imports AdressLabel
Imports JetOleDb
Imports Microsoft.VisualBasic
Imports AuswahlObjBeBn
Imports prileVex
Imports hvwNeuAnlagen


Partial Public Class frmAuftrag
    Inherits hvwStandardForm

    Private Sub ArtikelAuswahlListe(Optional AfNeuEröffVerarb As Boolean = False)
        Try
            'Artikelsuchliste anzeigen
            Dim neueARListe As New frmArtikelListe
            neueARListe.init(Info)
            neueARListe.ShowDialog()
            Dim AuswahlArKey As String
            AuswahlArKey = neueARListe.AuswahlArtikelCode
            neueARListe.Dispose()
            Select Case AuswahlArKey
                ' An empty code means the list was closed without a choice. The article fields
                ' stay untouched and ArSelect is not run.
                Case ""
                    'Als ersten Eintrag die Fortlaufnummer verwenden.
                    inpAbFortlNr.Focus()
                    Exit Sub
                Case Else
                    inpAbArtikelNr.Text = AuswahlArKey
                    inpAbArtikelNr.Focus()
            End Select
            'Die Daten zum Artikelcode aus der Datenbank abrufen.
            ArSelect(AuswahlArKey, AfNeuEröffVerarb)

            '... und ermitteln, ob die neue Artikelnr verwendet werden soll.
            NeuArKeyCheck(True, AfNeuEröffVerarb)
            ' After a choice the cursor moves on to the quantity.
            inpAbLieferArtikelMenge.Focus()
        Catch ex As Exception
            err.ProgrammName = "frmAuftrag, in ArtikelAuswahlListe"
            ' Ist ex nicht Nothing, kann eine konkrete Fehlerbehandlung
            ' erfolgen, ansonsten fängt diese Fehlerabfrage hier alles ab
            If Not ex Is Nothing Then
                err.VbStandardFehler(ex)
            End If
        End Try
    End Sub

    Private Sub NeuArKeyCheck(Optional MeldungGewünscht As Boolean = False, Optional AfNeuEröffVerarb As Boolean = False)
        'Neuer Artikelcode ist gekennzeichnet; evtl. abfragen , ob dieser verwendet werden soll.

        'neuerArtikelcode verwenden ?
        NeuArKeyVerwenden = False

        'ohne gewünschte Meldung keine Abfrage.
        If Not MeldungGewünscht Then Exit Sub

        'sicherstellen, dass ArData vorhanden
        If ArData.Rows.Count = 0 Then
            'keine Überprüfung auf einen neuen Artikelcode möglich; weil kein ArData vorhanden.
            Exit Sub
        End If

        With ArData.Rows(0)
            ' Wenn kein neuartikelcode eingetragen
            If IsDBNull(.Item("ArNeuArKey")) Then Exit Sub
            'wenn vorhanden, dann Ja/ Nein abfragen, ob dieser verwendet werden soll.
            If Trim(CStr(.Item("ArNeuArKey"))) <> Nothing Then
                If MsgBox("Artikelnummer " & .Item("ArKey") & " ist eine aufgelassene Artikelnummer." & vbNewLine _
                            & "Dies führt zur Entnahme eines unaktuellen Artikelpreises !" & vbNewLine _
                            & vbNewLine & "Die neue Artikelnummer ist " & .Item("ArNeuArKey") & vbNewLine _
                            & vbNewLine & "Soll die  n e u e  Artikelnummer und der Preis der neuen Artikelnummer verwendet werden ... Ja klicken ?" _
                            & vbNewLine & "Nicht verwenden ... Nein klicken.", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Verwendung einer aufgelassen Artikelnummer") = vbYes Then
                    'neue Artikelnummer verwenden
                    inpAbArtikelNr.Text = CStr(.Item("ArNeuArKey"))
                    'neuen Preis verwenden
                    NeuenPreisVerwenden = True
                    'Die Daten zum NeuArtikelcode aus der Datenbank abrufen.
                    ArSelect(CStr(.Item("ArNeuArKey")), AfNeuEröffVerarb)
                    NeuArKeyVerwenden = True
                End If
            End If
        End With

    End Sub

    Private Sub inpAbArtikelNr_KeyDown(sender As Object, e As KeyEventArgs) Handles inpAbArtikelNr.KeyDown
        ' F2 opens the article list from the article number field.
        If e.KeyCode = Keys.F2 Then
            'Artikelliste abrufen.
            ArtikelAuswahlListe()
        End If
    End Sub
    ''' <summary>
    ''' Leave always passes the default, so a user leaving the field never runs the opening-balance
    ''' mode.
    ''' </summary>
    Private Sub inpAbArtikelNr_Leave() Handles inpAbArtikelNr.Leave
        inpAbArtikelNr_LostFocus()
    End Sub
    Private Sub inpAbArtikelNr_LostFocus(Optional AfNeuEröffVerarb As Boolean = False)

        Try

            ' Position number "0" means header data only, so no article check and no line save.
            If inpAbFortlNr.Text = "0" Then
                'nur Kopfdaten erfassen bzw. anzeigen ... keine Positionsdaten.
                Exit Sub
            End If

            Dim KeyArtikelBestnd As Boolean
            'Artikelcode prüfen; bei Fehler verlassen.
            KeyArtikelBestnd = ArKeyPrüfung(True, AfNeuEröffVerarb)
            ' ArKeyPrüfung returns True when the check fails (empty or unknown code), so True
            ' means leave without saving.
            If KeyArtikelBestnd = True Then Exit Sub

            ' An empty or zero quantity is saved as 1.
            If inpAbLieferArtikelMenge.Text = "0" Or inpAbLieferArtikelMenge.Text = "" Then
                inpAbLieferArtikelMenge.Text = "1"
            End If

            'sicherstellen, daß DatenPosition nicht größer als die vorhandene Datenanzahl ist. (Nach Löschung)
            If AbDataPosition = AbData.Rows.Count Then
                AbDataPosition -= 1
            End If

            If AbData.Rows.Count = 0 Then
                'Es ist keine Position vorhanden.
            Else
                'Die Datenposition im Auftrag neu formatieren.
                With AbData.Rows(AbDataPosition)
                    ' AbData is joined with ArDaten. Here the bare AbDaten row is read again by
                    ' its three key columns, AbAuftrNr, AbKeyNr and AbFortlNr, and then saved
                    ' through AbSaveCon.
                    AbSaveData = AbSaveCon.abfrageAusführen("SELECT * FROM AbDaten WHERE  AbAuftrNr = " & .Item("AbAuftrNr") _
                                                                                & " AND " _
                                                                                & " AbKeyNr = " & .Item("AbKeyNr") _
                                                                                & " AND " _
                                                                                & " AbFortlNr = " & .Item("AbFortlNr") & "")
                    '25.01.14 Fehler in Ab-Sachen beseitigt.
                    If AbSaveData.Rows.Count = 0 Then
                        Exit Sub
                    Else
                        'Daten geändert übernehmen.
                        With AbSaveData.Rows(0)
                            .Item("AbArtikelNr") = inpAbArtikelNr.Text
                            ' The article price is taken only when the field holds 0, e.g. when no
                            ' F2 search was used.
                            If CDec(inpAbArtikelPreis.Text) = 0 Then
                                'Daten zB im 2.LostFocus(normal) aus dem Artikel holen; zB wenn keine F2-Suche gewünscht.
                                If ArData.Rows.Count = 0 Then
                                    'kein Artikel vorhanden, dann Preis neu eingeben.
                                    Exit Sub
                                Else
                                    '2.Ist-Preis verwenden.
                                    inpAbArtikelPreis.Text = ArData.Rows(0).Item("ArArtikelPreis")
                                    .Item("AbArtikelPreis") = CDec(inpAbArtikelPreis.Text)
                                End If
                            End If

                            .Item("AbLieferArtikelMenge") = inpAbLieferArtikelMenge.Text
                        End With
                        ' The pending edit is committed before update() so the changed values
                        ' reach the database. AbSelect then reloads the lines from the saved
                        ' state.
                        Me.BindingContext(AbSaveData).EndCurrentEdit()
                        AbSaveCon.update()
                        AbSelect(lblAuftragsnummer.Text, False)
                    End If
                End With
            End If

        Catch ex As Exception
            err.ProgrammName = "frmAuftrag, in inpAbArtikelNr_LostFocus"
            ' Ist ex nicht Nothing, kann eine konkrete Fehlerbehandlung
            ' erfolgen, ansonsten fängt diese Fehlerabfrage hier alles ab
            If Not ex Is Nothing Then
                err.VbStandardFehler(ex)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns True on failure. Besides the check it loads ArData and fills the article fields.
    ''' </summary>
    Private Function ArKeyPrüfung(Optional MeldungGewünscht As Boolean = False, Optional AfNeuEröffVerarb As Boolean = False) As Boolean
        'So wird gleichgültig , ob MeldungGewünscht oder nicht , eine Fehlermeldung angezeigt , wenn ArtikelCode nicht vorhanden in Stamm ist.

        ArKeyPrüfung = False
        Dim ArtikelCode As String

        Try
            ArtikelCode = inpAbArtikelNr.Text
            ' A String compared with Nothing is equal when empty, so an empty field is caught here
            ' too.
            If ArtikelCode = Nothing Then
                ArKeyPrüfung = True
                lblArtikelBezeich.Text = Nothing
                inpAbArtikelPreis.Text = 0
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Artikelcode leer ist ungültig.", ToolTipIcon.Error)
                inpAbArtikelNr.Focus()
                Exit Function
            End If

            'Den Artikeldatensatz im Artikelstamm (ArData) abrufen.
            ArSelect(ArtikelCode, AfNeuEröffVerarb)
            If ArData.Rows.Count = 0 Then ArKeyPrüfung = True

            If ArKeyPrüfung = True Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Artikelcode nicht im Artikelstamm existent." _
                                & vbNewLine & "Verwenden Sie die Suchhilfe für gültige Kundencodes.", ToolTipIcon.Error)
                inpAbArtikelNr.Focus()
                Exit Function
            Else
                'Check ob die gefundene Artikelnummer eine neue Artikelnummer hat.
                NeuArKeyCheck(MeldungGewünscht, AfNeuEröffVerarb)
            End If


        Catch ex As Exception
            err.ProgrammName = "frmAuftrag, in ArKeyPrüfung"
            ' Ist ex nicht Nothing, kann eine konkrete Fehlerbehandlung
            ' erfolgen, ansonsten fängt diese Fehlerabfrage hier alles ab
            If Not ex Is Nothing Then
                err.VbStandardFehler(ex)
            End If
        End Try

    End Function


    Private Sub ArSelect(SelectArNr As String, Optional AfNeuEröffVerarb As Boolean = False)
        'Artikelstamm-Datensatz abrufen.

        Try

            'Falls Verarbeitung Neu einer Eröffnungs-Verarbeitung ... kein Artikeldaten relevant.
            If AfNeuEröffVerarb = True Then Exit Sub

            ' Quotes are doubled so the code fits the SQL literal. With LIKE, % and _ in the code
            ' still act as wildcards. Only the first returned row is used.
            ArData = ArCon.abfrageAusführen("SELECT ArKey, ArKurztext, ArArtikelEinstPreis, ArArtikelPreis, " _
                                           & " ArNeuArKey, ArRabatt " _
                                           & " FROM ArDaten WHERE ArKey LIKE '" & Replace(SelectArNr, "'", "''") & "'")

            With ArData
                If .Rows.Count = 0 Then
                    If SelectArNr = Nothing Then
                        'Ohne Artikelsuche verlassen.
                        lblArtikelBezeich.Text = Nothing
                        inpAbArtikelPreis.Text = "0,00"
                    Else
                        ' ...ABER Artikelcode <> leer ... Änderungen verhindern und Artikelcode erneut eingeben.
                        lblArtikelBezeich.Text = "***nicht existent***"
                        inpAbArtikelPreis.Text = "0,00"
                    End If

                Else
                    'Wenn stamm vorhanden, Daten abrufen bzw. Eingabefelder füllen.
                    With .Rows(0)
                        'Artikeldaten übernehmen.
                        inpAbArtikelNr.Text = .Item("ArKey")
                        lblArtikelBezeich.Text = .Item("ArKurztext")
                        'Kurztext vorbesetzen etc.
                        inpAbKurztext.Text = ""
                        'Preis in Kopie übernehmen.
                        If NeuenPreisVerwenden = True Then
                            'Variantenweise Preis verwenden
                            If VerarbVariante = 1 Then
                                'Artikelpreis neu: 
                                inpAbArtikelPreis.Text = .Item("ArArtikelPreis")
                            Else
                                inpAbArtikelPreis.Text = .Item("ArArtikelEinstPreis")
                            End If

                            NeuenPreisVerwenden = False
                        Else
                            'hier ist  inpAbArtikelPreis.Text = 0 z.B. aus Neuanlage..

                            'inpAbArtikelPreis.Text kann in äußerst Ausnahmefällen auch keine Zahl enthalten. z.B. ein Kundencode !
                            If Not IsNumeric(inpAbArtikelPreis.Text) Then inpAbArtikelPreis.Text = "0,00"
                            If CDec(inpAbArtikelPreis.Text) = 0 Then
                                'Variantenweise Preis verwenden
                                If VerarbVariante = 1 Then
                                    'Artikelpreis neu: 
                                    inpAbArtikelPreis.Text = .Item("ArArtikelPreis")
                                Else
                                    inpAbArtikelPreis.Text = .Item("ArArtikelEinstPreis")
                                End If
                            End If
                        End If

                        ' Only ArRabatt = 1 enables the discount flag, and otherwise the flag is
                        ' reset to the first entry. LadenAllerFelder instead enables it for any
                        ' non-zero ArRabatt.
                        If .Item("ArRabatt") = 1 Then
                            cmbAbRabattKz.Enabled = True
                        Else
                            cmbAbRabattKz.Enabled = False
                            cmbAbRabattKz.SelectedIndex = 0
                        End If

                    End With 'arData(0) ... End with
                End If 'datensatz vorhanden 

            End With 'arData ... End with


        Catch ex As Exception
            err.ProgrammName = "frmAuftrag, in ArtikelAuswahlListe"
            ' Ist ex nicht Nothing, kann eine konkrete Fehlerbehandlung
            ' erfolgen, ansonsten fängt diese Fehlerabfrage hier alles ab
            If Not ex Is Nothing Then
                err.VbStandardFehler(ex)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The field values written here are the placeholders the other checks treat as empty, e.g.
    ''' article "0" and account fields "0". Prices use the comma as decimal separator.
    ''' </summary>
    Private Sub LeerenAllerFelder()

        'Felder auf neue Einträge übertragen.
        inpAfLieferdatum.Text = Format(Now, "dd.MM.yyyy")      ' in LeerenAllerFelder
        ' The screen shows 1 here, while a new order row stores AfletztAbKeyNr = 0.
        lblAfLetztAbKeyNr.Text = "1"   ' in LeerenAllerFelder
        inpAfPaketpreis.Text = "0,00"        ' in LeerenAllerFelder
        cmbAfRabatt.SelectedIndex = 0   ' in LeerenAllerFelder
        inpAfVersandartText1.Text = ""        ' in LeerenAllerFelder
        inpAfVersandartText2.Text = ""        ' in LeerenAllerFelder
        inpAbArtikelNr.Text = "0"          ' in LeerenAllerFelder
        inpAbLieferArtikelMenge.Text = "0"   ' in LeerenAllerFelder
        inpAbArtikelPreis.Text = "0,00"      ' in LeerenAllerFelder
        inpAbKurztext.Text = ""              ' in LeerenAllerFelder
        cmbAbRabattKz.SelectedIndex = 0 ' in LeerenAllerFelder
        lblArtikelBezeich.Text = ""     ' in LeerenAllerFelder
        cmbAfVersandartCode.SelectedIndex = 0  ' in LeerenAllerFelder
        'alle Kontenfelder leeren.
        inpDeKontoNr.Text = "0"    '   in LeerenAllerFelder
        inpDebObjNr.Text = "0"     '   in LeerenAllerFelder
        inpObjnr.Text = "0"
        inpHeNr.Text = "0"
        inpObjAusw.Text = "0"
        inpBeAusw.Text = "0"
        inpBnAusw.Text = "0"
        cmbBuchArt.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Adds a new order row for the current VerarbVariante and saves it at once. It then reloads
    ''' the order list so the new number becomes the latest.
    ''' </summary>
    Private Sub NeuenAfAnlegen(Optional inStornoAfAnlegen As Boolean = False)
        'Optional inStornoAfAnlegen :Wenn gesetzt : Stornoauftrag direkt in AfDaten erzeugen (zB bei keinen AbDaten).


        Try
            Dim tmpAfDaten As DataRow = AfAllData.NewRow()
            With tmpAfDaten
                'InputfeldVorbelegungen
                .Item("AfBelegartCode") = VerarbVariante  'Abhängig von der Verarbeitungsart.
                ' The number continues from the highest AfAuftrNr of the current VerarbVariante,
                ' e.g. last 57 gives 58. LetzteAfAuftrNr must be current, which AfSelectAll below
                ' ensures for the next call.
                .Item("AfAuftrNr") = LetzteAfAuftrNr + 1
                .Item("AfRechNr") = 0
                .Item("AfletztAbKeyNr") = 0  'ab 11-12-08; Um Einheitlichkeit in Online-Programm zu haben.
                .Item("AfAbAnzEcht") = 0
                .Item("AfAdKeyNr") = 0
                .Item("AfLieferschNr") = 0
                .Item("AfPaketpreisCode") = 0
                .Item("AfPaketpreis") = 0
                .Item("AfVersandartCode") = 0
                .Item("AfVersandArtText1") = " "
                .Item("AfVersandArtText2") = " "
                .Item("AfVersandartText3") = " "
                .Item("AfVersandartText4") = " "
                .Item("AfVersandartText5") = " "
                ' Formatting and parsing back drops the time part, so only the date is stored.
                ' Parsing "dd.MM.yyyy" depends on the current culture.
                .Item("AfLieferdatum") = CDate(Format(Now, "dd.MM.yyyy"))
                ' 30.12.1899 is day 0 of the OLE Automation date, written where no invoice date
                ' exists yet.
                .Item("AfFakturenDatum") = DateValue("30.12.1899")
                '14/3/2011 ab hier
                .Item("AfStornoAuftrNr") = 0
                .Item("AfStornoKz") = 0
                .Item("AfStornoRechNr") = 0
                .Item("AfStornoRechDatum") = DateValue("30.12.1899")
                .Item("AfAuftrArtCode") = 0
                .Item("AfAbSummenpreis") = 0
                .Item("AfRabatt") = 0
                .Item("AfAbSummenrabatt") = 0
                .Item("AfZahlBedingCode") = 0
                .Item("AfBuchungsNr") = 0
                .Item("AfBuchungsArt") = 0
                cmbAfRabatt.SelectedIndex = 0
                cmbAfVersandartCode.SelectedIndex = 0

                If inStornoAfAnlegen = True Then
                    .Item("AfAdKeyNr") = StornoAdKeyNr
                    .Item("AfLieferschNr") = StornoLieferschNr
                    .Item("AfLieferDatum") = StornoLieferDatum

                    .Item("AfStornoAuftrNr") = StornoAuftrNr  '= AuftrageingabeNr
                    ' StornoKz 2 marks this row as the cancellation order created here. New
                    ' ordinary rows get 0.
                    .Item("AfStornoKz") = 2
                    .Item("AfStornoRechNr") = StornoRechNr
                    .Item("AfStornoRechDatum") = StornoRechDatum

                    ' The cancellation carries the negated package price, e.g. 12,50 becomes
                    ' -12,5.
                    .Item("AfPaketpreis") = -CDbl(StornoPaketpreis)

                    'da reihenfolge : Lieferung storniert wird ODER Rechnung storniert wird immer gleich sein muss.
                    .Item("AfBuchungsArt") = AfDataEinzeln.Rows(AfDataEinzelnPosition).Item("AfBuchungsArt")
                    'nun das select im Form ausführen (LadenAllerFelder) in einem nächsten Schritt

                End If
                '14/2/2011 bis hier

            End With
            ' The row is added and committed before update() so it is written to AfDaten.
            AfAllData.Rows.Add(tmpAfDaten)
            Me.BindingContext(AfAllData).EndCurrentEdit()
            AfAllCon.update()

            ' in der Combobox EinzelAuftrag wird der relevante Datensatz an die oberste Stelle gereiht. (wegen Storno zB)
            AfDataEinzeln = AfConEinzeln.abfrageAusführen("SELECT * FROM AfDaten WHERE AfAuftrNr = " & CLng(lblAuftragsnummer.Text))
            AfDataEinzelnPosition = 0
            'Datenquellen mit neuem Stand bélegen.
            AfSelectAll()

        Catch ex As Exception
            err.ProgrammName = "frmAuftrag, in NeuenAfAnlegen"
            ' Ist ex nicht Nothing, kann eine konkrete Fehlerbehandlung
            ' erfolgen, ansonsten fängt diese Fehlerabfrage hier alles ab
            If Not ex Is Nothing Then
                err.VbStandardFehler(ex)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reloads all orders of the current VerarbVariante in number order and points to the last one.
    ''' With no orders the position becomes -1.
    ''' </summary>
    Private Sub AfSelectAll()

        Try

            AfAllData = AfAllCon.abfrageAusführen("SELECT * FROM AfDaten " _
                                                    & " WHERE AfBelegArtCode = " & VerarbVariante _
                                                    & " ORDER BY AfAuftrNr")
            ' The last row is the newest order because of ORDER BY AfAuftrNr.
            AfAllDataPosition = AfAllData.Rows.Count - 1

            AnzUndWerteFeststellen()    '25.11.05:Davor <> Wenn Eintrag in Tabelle.

        Catch ex As Exception
            err.ProgrammName = "frmAuftrag, in AfSelectAll"
            ' Ist ex nicht Nothing, kann eine konkrete Fehlerbehandlung
            ' erfolgen, ansonsten fängt diese Fehlerabfrage hier alles ab
            If Not ex Is Nothing Then
                err.VbStandardFehler(ex)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Shows the newest order of the current VerarbVariante with its first line. If no order exists
    ''' it only checks whether the article master is empty.
    ''' </summary>
    Private Sub LadenAllerFelder()


        Try
            ' RSource is set to False again only when the article master is empty.
            RSource = True

            'Auftragskopfdaten ... mit letzter Auftragsnummer suchen.
            AfAllData = AfAllCon.abfrageAusführen("SELECT * FROM AfDaten " _
                                                    & " WHERE AfBelegArtCode = " & VerarbVariante _
                                                    & " ORDER BY AfAuftrNr")
            'Wenn Auftragsdaten vorhanden
            With AfAllData

                If .Rows.Count > 0 Then
                    AfAllDataPosition = .Rows.Count - 1 'Max.Rechd.Nr.
                    With .Rows(.Rows.Count - 1)

                        'Auftragskopfdaten vorbefüllen.
                        inpAfLieferdatum.Text = .Item("AfLieferdatum")  ' in LadenAllerFelder
                        ' SelectedIndex is set straight from the stored code, so the code must be
                        ' a valid index of the combo. Otherwise the assignment throws, and the
                        ' remaining fields are left unloaded.
                        cmbBuchArt.SelectedIndex = .Item("AfBuchungsArt")  ' in LadenAllerFelder
                        lblAfLetztAbKeyNr.Text = .Item("AfLetztAbKeyNr")    ' in LadenAllerFelder
                        inpAfPaketpreis.Text = .Item("AfPaketpreis")        ' in LadenAllerFelder
                        If .Item("AfRabatt") > 0 Then
                            ' AfRabatt is stored one higher than the combo index, e.g. 3 selects
                            ' index 2. Both 0 and 1 select the first entry.
                            cmbAfRabatt.SelectedIndex = .Item("AfRabatt") - 1   ' in LadenAllerFelder
                        Else
                            cmbAfRabatt.SelectedIndex = 0
                        End If
                        inpAfVersandartText1.Text = .Item("AfVersandartText1")        ' in LadenAllerFelder
                        inpAfVersandartText2.Text = .Item("AfVersandartText2")        ' in LadenAllerFelder
                        ' The same index rule applies to AfVersandartCode.
                        cmbAfVersandartCode.SelectedIndex = .Item("AfVersandartCode")  ' in LadenAllerFelder

                        Dim selAfAdKeyNr As String       ' in LadenAllerFelder
                        selAfAdKeyNr = .Item("AfAdKeyNr")
                        cmbBuchArt.SelectedIndex = .Item("AfBuchungsArt")
                        Select Case .Item("AfBuchungsArt")
                            Case = 0
                                ' AfAdKeyNr holds the account fields packed into one string, split
                                ' by AfBuchungsArt. For 0 the first five characters are the object
                                ' number and the rest is the account, e.g. "1234567890" gives
                                ' "12345" and "67890". A key of five characters or fewer leaves
                                ' the account empty, which becomes "0".
                                inpDebObjNr.Text = Mid(selAfAdKeyNr, 1, 5) ' in LadenAllerFelder
                                inpDeKontoNr.Text = Mid(selAfAdKeyNr, 6)   ' in LadenAllerFelder
                                If inpDeKontoNr.Text = "" Then
                                    inpDeKontoNr.Text = "0"
                                End If
                            Case = 1
                                ' For AfBuchungsArt 1 the key splits into characters 1-5 and 6-9,
                                ' e.g. "123456789" gives "12345" and "6789".
                                inpObjnr.Text = Strings.Left(selAfAdKeyNr, 5)   ' in LadenAllerFelder
                                inpHeNr.Text = Mid(selAfAdKeyNr, 6, 4) ' in LadenAllerFelder
                            Case = 2
                                ' For AfBuchungsArt 2 the key splits into characters 1-5, 6-9 and
                                ' 10-11, e.g. "12345678901" gives "12345", "6789" and "01".
                                inpObjAusw.Text = Strings.Left(selAfAdKeyNr, 5)          ' in LadenAllerFelder
                                inpBeAusw.Text = Mid(selAfAdKeyNr, 6, 4)            ' in LadenAllerFelder
                                inpBnAusw.Text = Mid(selAfAdKeyNr, 10, 2)
                        End Select

                        BuchArtVerarb()

                        lblRabattsumme.Text = Format(.Item("AfAbSummenrabatt"), "##,##0.00")

                    End With
                Else
                    'Wenn kein Auftrag vorhanden...prüfen , ob ArtikelStamm komplett leer ist ??
                    ArData = ArCon.abfrageAusführen("SELECT * FROM ArDaten")
                    If ArData.Rows.Count = 0 Then
                        MsgBox("Der Artikelstamm ist komplett leer. " _
                                    & "Bevor Sie nun Ihren ersten Auftrag erfassen, " _
                                    & vbNewLine & "legen Sie im Artikelstamm mindestens einen Artikel an.")
                        inpDeKontoNr.Visible = True
                        inpDebObjNr.Visible = True
                        cmbBuchArt.SelectedIndex = 0
                        RSource = False '03-09-07
                    End If
                    'wenn gar nichts vorhanden ... verlassen.
                    Exit Sub
                End If
            End With

            'Anzahlfelder und WerteFelder feststellen
            AnzUndWerteFeststellen()

            'Auftragspositionsdaten relevant, wenn Auftragskopfdaten vorhanden.
            AbData = AbCon.abfrageAusführen("SELECT * FROM AbDaten LEFT JOIN ArDaten ON AbDaten.AbArtikelNr = ArDaten.ArKey" _
                                                      & " WHERE AbAuftrNr = " & lblAuftragsnummer.Text _
                                                      & " AND AbBelegArtCode = " & VerarbVariante _
                                                      & " ORDER BY AbFortlNr")

            ' The screen always starts on the first line, ordered by AbFortlNr.
            AbDataPosition = 0

            With AbData
                If .Rows.Count > 0 Then
                    With .Rows(0)
                        'Komponenten einzeln versorgen. (gem.MSN)
                        If Not IsDBNull(.Item("AbArtikelNr")) Then
                            inpAbArtikelNr.Text = .Item("AbArtikelNr")
                        Else
                            inpAbArtikelNr.Text = ""
                        End If
                        If Not IsDBNull(.Item("AbLieferArtikelMenge")) Then
                            inpAbLieferArtikelMenge.Text = .Item("AbLieferArtikelMenge")
                        Else
                            inpAbLieferArtikelMenge.Text = "0"
                        End If
                        If Not IsDBNull(.Item("AbArtikelPreis")) Then
                            inpAbArtikelPreis.Text = .Item("AbArtikelPreis")
                        Else
                            inpAbArtikelPreis.Text = ""
                        End If

                        If Not IsDBNull(.Item("AbKurztext")) Then
                            inpAbKurztext.Text = .Item("AbKurztext")
                        Else
                            inpAbKurztext.Text = ""
                        End If
                        '09-10-06
                        If Not IsDBNull(.Item("AbRabattKz")) Then
                            ' "" and "R" are the only recognized flags. Any other value leaves the
                            ' previous selection unchanged.
                            Select Case .Item("AbRabattKz")
                                Case = ""
                                    cmbAbRabattKz.SelectedIndex = 0
                                Case = "R"
                                    cmbAbRabattKz.SelectedIndex = 1
                            End Select
                        Else
                            cmbAbRabattKz.SelectedIndex = 0
                        End If
                        If (Not IsDBNull(.Item("AbArtikelPreis")) And Not IsDBNull(.Item("AbLieferArtikelMenge"))) Then
                            ' Line total is price times quantity, e.g. 2,50 * 4 gives 10,00.
                            lblPosPreis.Text = Format(.Item("AbArtikelPreis") * .Item("AbLieferArtikelMenge"), "#,##0.00")
                        Else
                            lblPosPreis.Text = "0,00"
                        End If

                    End With 'AbData.Rows(0)...

                End If 'If AbData.Rows.Count ... End if

            End With 'abData ... End With


            'Noch für ArData-Artikelbezeichnung ... ArCon bemühen.
            If (inpAbArtikelNr.Text <> " " And Not IsDBNull(inpAbArtikelNr.Text) And inpAbArtikelNr.Text <> "0" And inpAbArtikelNr.Text <> "") Then
                ArData = ArCon.abfrageAusführen("SELECT * FROM ArDaten WHERE ArKey LIKE '" & Replace(inpAbArtikelNr.Text, "'", "''") & "'")
                With ArData
                    If .Rows.Count > 0 Then
                        lblArtikelBezeich.Text = .Rows(0).Item("ArKurztext")      ' in LadenAllerFelder
                        If .Rows(0).Item("ArRabatt") = 0 Then
                            cmbAbRabattKz.Enabled = False
                        Else
                            cmbAbRabattKz.Enabled = True
                        End If
                    End If

                End With
            End If

        Catch ex As Exception
            err.ProgrammName = "frmAuftrag, in LadenAllerFelder"
            ' Ist ex nicht Nothing, kann eine konkrete Fehlerbehandlung
            ' erfolgen, ansonsten fängt diese Fehlerabfrage hier alles ab
            If Not ex Is Nothing Then
                err.VbStandardFehler(ex)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Sets LetzteAfAuftrNr and the displayed order number from the last row of AfAllData. With no
    ''' rows both become 0.
    ''' </summary>
    Private Sub AnzUndWerteFeststellen()

        Try
            'Letzte Lieferscheindatensatz-Nr. feststellen und Anzahlfelder versorgen.
            With AfAllData
                If .Rows.Count > 0 Then
                    With .Rows(.Rows.Count - 1)
                        LetzteAfAuftrNr = .Item("AfAuftrNr")
                        lblLetzteAfAuftrNr.Text = CStr(LetzteAfAuftrNr)
                    End With

                Else
                    lblLetzteAfAuftrNr.Text = 0
                    LetzteAfAuftrNr = 0
                End If

                lblAuftragsnummer.Text = CStr(LetzteAfAuftrNr)

            End With

        Catch ex As Exception
            err.ProgrammName = "frmAuftrag, in AnzUndWerteFeststellen"
            ' Ist ex nicht Nothing, kann eine konkrete Fehlerbehandlung
            ' erfolgen, ansonsten fängt diese Fehlerabfrage hier alles ab
            If Not ex Is Nothing Then
                err.VbStandardFehler(ex)
            End If
        End Try


    End Sub

End Class
