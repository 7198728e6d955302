Imports System.Linq
Imports System.Collections.Generic
Imports quariRa
Imports hvwLiz
Imports hvwDBCon
Imports System.Runtime.InteropServices

Partial Public Class frmDokImport
    Inherits quariRa.hvwStandardForm

    ' Setzt einen Platzhalterstext in einem CombBox
    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, msg As Integer, wParam As Integer, <MarshalAs(UnmanagedType.LPWStr)> lParam As String) As Integer
    End Function

    '' Für die Adressenanzeige in den CmBoxen

    Private Sub HauseigentümerLaden(objNr As Int32)
        Try
            Dim listHesUndAdrNr As New List(Of String)

            cmbSubmieterUndHEObjekte.Items.Clear()
            ' The empty entry stays at index 0, so SelectedIndex = 0 further down selects this
            ' blank entry rather than the first owner. When the query finds no owners, the combo
            ' holds only this entry.
            cmbSubmieterUndHEObjekte.Items.Add("")
            Using datenbank As New hvwDBConNET
                datenbank.pfad = Info.HvDbPfadMand
                Dim HeTable As DataTable = datenbank.abfrageAusführen("SELECT HeObjNr, HeHeNr, AdrNr, ObjNummer
                     FROM HauseigentümerDaten INNER JOIN ObjDaten ON (HauseigentümerDaten.HeHeNr = ObjDaten.ObjHeHeNr) AND (HauseigentümerDaten.HeObjNr = ObjDaten.ObjHeObjNr) 
                     WHERE ObjNummer = " & objNr & " ORDER BY HeObjNr, HeHeNr;")

                ' Leaving here still disposes the connection through the Using block.
                If HeTable Is Nothing OrElse HeTable.Rows.Count = 0 Then Exit Sub

                ' The table is created once and kept for the life of the form. Rows from every
                ' object shown so far accumulate in it.
                If HauseigentuemerTable Is Nothing Then
                    ''hier erstellen wir die Tabelle, die wir an das Form weitergeben
                    ''die obige Tabelle 'HeTable' hat nur Nummern, aber z.B. bei der Personensuche in der Vermieteradresse
                    ''benötigen wir den Namen der Person
                    ErstelleHauseigentuemerTable()
                End If
                For Each zeile As DataRow In HeTable.Rows
                    ' A NULL AdrNr cannot convert to Int32 and ends in the Catch below.
                    Dim adrNr As Int32 = zeile("AdrNr")
                    Dim namen As String = funktionen.getAdressName(adrNr, Info, False, True, False)
                    listHesUndAdrNr.Add(adrNr.ToString & " / " & namen)

                    ''hier können wir bereits die Tabelle, aus der binNeDaten gelesen werden, füllen
                    ''mit HeHeNr, HeObjNr und  BeObjNr (die wir schon in objNr haben
                    Dim hAdrNrs As DataRow() = HauseigentuemerTable.Select("HeAdrNr = '" & adrNr.ToString & "'")

                    If Not hAdrNrs Is Nothing AndAlso hAdrNrs.Length > 0 Then
                    Else
                        'die AdrNr wurde noch nicht eingetragen, deshalb machen wir das hier
                        Dim hrRow As DataRow = HauseigentuemerTable.NewRow
                        hrRow("HeObjNr") = objNr
                        hrRow("HeAdrNr") = adrNr
                        hrRow("HeAdrName") = namen
                        hrRow("HeNr") = zeile("HeHeNr")
                        HauseigentuemerTable.Rows.Add(hrRow)
                    End If
                Next

                If listHesUndAdrNr.Count > 0 Then
                    cmbSubmieterUndHEObjekte.Items.AddRange(listHesUndAdrNr.ToArray)
                    If cmbSubmieterUndHEObjekte.Items.Count > 0 Then
                        cmbSubmieterUndHEObjekte.SelectedIndex = 0
                    End If
                End If

            End Using

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in HauseigentümerLaden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Erstellt die Tabelle, aus der die BNNeDaten für die erstellung der Dokumente gelesen wird
    ''' </summary>
    Private Sub ErstelleHauseigentuemerTable()
        HauseigentuemerTable = New DataTable("Hauseigenteumer")
        HauseigentuemerTable.Columns.Add("ObjNr")
        HauseigentuemerTable.Columns.Add("HeObjNr")
        HauseigentuemerTable.Columns.Add("HeAdrNr")
        ' Columns added by name alone are String columns. That is why the Select filter quotes the
        ' address number and compares it as text.
        HauseigentuemerTable.Columns.Add("HeAdrName")
        HauseigentuemerTable.Columns.Add("HeNr")
    End Sub

    ''' <summary>
    ''' The menu toggle decides whether the second combo lists the object's units or its owners.
    ''' </summary>
    Private Sub ObjekteAnzeigen(ByVal objektNr As Int32)
        UnterbindeNavigation = True
        NavigateTo(objektNr.ToString, "", "", False)
        inpVermieterUndHEAdrNr.Text = ""
        inpObjNr.Text = objektNr.ToString
        _unitNumberInput.Text = ""
        _tenantNumberInput.Text = ""
        lblBnName.Text = AdressLabelAnzeige(False)
        If tsmnuSwtichToBe.Checked Then
            BestandsEinheitenLaden(objektNr)
        Else
            HauseigentümerLaden(objektNr)
        End If
        UnterbindeNavigation = False
    End Sub

    ''' <summary>
    ''' Fills the first combo with all objects as "ObjNr / Anschrift" and shows the first one. If
    ''' GetObjektTable failed, the combo is left unchanged.
    ''' </summary>
    Private Sub LadeAlleHEsDesObjekts()
        Try
            Dim resHETable As DataTable = GetObjektTable()
            If resHETable Is Nothing Then Return

            Dim objNrs As New List(Of Int32)
            Dim objktList As New List(Of String)

            For Each zeile As DataRow In resHETable.Rows
                ' This keeps only the first row per object number, so objNrs runs parallel to the
                ' combo items. objNrs(0) is therefore the object of item 0.
                If objNrs.Contains(zeile("ObjNummer")) Then
                    Continue For
                End If
                objNrs.Add(zeile("ObjNummer"))

                objktList.Add(zeile("ObjNummer").ToString & " / " & zeile("ObjAnschrift").ToString)
            Next
            cmbVermieterUndHEAdrNr.Items.Clear()
            cmbVermieterUndHEAdrNr.Items.AddRange(objktList.ToArray)

            If cmbVermieterUndHEAdrNr.Items.Count > 0 Then
                ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the
                ' first entry's data is loaded explicitly below.
                cmbVermieterUndHEAdrNr.SelectedIndex = 0

                If objNrs.Count > 0 Then
                    ObjekteAnzeigen(objNrs(0))
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in LadeAlleHEsDesObjekts"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the first combo with every owner address once, as "AdrNr / Name", and shows the
    ''' objects of the first owner.
    ''' </summary>
    Private Sub LadeAlleHEsDesMandanten()
        Try

            cmbVermieterUndHEAdrNr.Items.Clear()

            Dim resHEAdrNrs As New List(Of Int32)
            Dim HENames As New List(Of String)

            Using datenbank As New hvwDBConNET
                datenbank.pfad = Info.HvDbPfadMand
                ' Sorting by AdrNr groups all records of one owner together. The loop keeps one
                ' entry per address, and resHEAdrNrs stays parallel to the combo items.
                Dim resHETable As DataTable = datenbank.abfrageAusführen("SELECT HeObjNr, HeHeNr, AdrNr FROM HauseigentümerDaten ORDER BY AdrNr, HeObjNr, HeHeNr;")
                ' On an empty result the first combo stays cleared and no owner is shown.
                If resHETable Is Nothing OrElse resHETable.Rows.Count = 0 Then Exit Sub
                For Each zeile As DataRow In resHETable.Rows
                    If resHEAdrNrs.Contains(zeile("AdrNr")) Then Continue For
                    Dim adrName As String = funktionen.getAdressName(zeile("AdrNr"), Info, False, True, False)
                    resHEAdrNrs.Add(zeile("AdrNr"))
                    HENames.Add(zeile("AdrNr") & " / " & adrName)
                Next
            End Using
            cmbVermieterUndHEAdrNr.Items.AddRange(HENames.ToArray)

            If cmbVermieterUndHEAdrNr.Items.Count > 0 Then
                cmbVermieterUndHEAdrNr.SelectedIndex = 0

                If resHEAdrNrs.Count > 0 Then
                    ObjekteAnzeigenProHE(resHEAdrNrs(0))
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in LadeAlleHEsDesMandanten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function GetObjektTable() As DataTable
        Try
            Using datenbank As New hvwDBConNET
                datenbank.pfad = Info.HvDbPfadMand
                ' The DataTable holds its rows in memory, so it remains usable after the
                ' connection is disposed.
                Return datenbank.abfrageAusführen("SELECT * FROM ObjDaten ORDER BY ObjNummer; ")
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in GetObjektTable"
            err.VbStandardFehler(ex)
            ' Callers test for Nothing and leave their combos unchanged.
            Return Nothing
        End Try
    End Function

    Private Sub HauseigentumerAnzeigen(adressNr As Int32, objNr As String, heNr As String)
        UnterbindeNavigation = True
        curAdrNr = adressNr
        NavigateTo(objNr.ToString, heNr.ToString, "", True)
        inpVermieterUndHEAdrNr.Text = ""
        inpObjNr.Text = objNr
        _unitNumberInput.Text = heNr
        _tenantNumberInput.Text = ""
        If curAdrNr <= 0 Then curAdrNr = adressNr
        lblBnName.Text = AdressLabelAnzeige(False)
        UnterbindeNavigation = False
    End Sub

    Private Sub ObjektEinesHEsAnzeigen(adressNr As Int32, objNr As Int32)
        UnterbindeNavigation = True
        NavigateVermieterEbene(adressNr, objNr.ToString, "", "", "HE")
        inpVermieterUndHEAdrNr.Text = ""
        inpObjNr.Text = ""
        _unitNumberInput.Text = ""
        _tenantNumberInput.Text = ""
        ' adressNr is taken only when no positive address is current, so a previously chosen
        ' address is kept.
        If curAdrNr <= 0 Then curAdrNr = adressNr
        UnterbindeNavigation = False
    End Sub

    ''' <summary>
    ''' Shows one owner. It resets the number inputs and lists every object of that owner in the
    ''' second combo.
    ''' </summary>
    Private Sub ObjekteAnzeigenProHE(adressNr As Int32)
        UnterbindeNavigation = True
        NavigateVermieterEbene(adressNr, "", "", "", "HE")
        inpVermieterUndHEAdrNr.Text = ""
        inpObjNr.Text = ""
        _unitNumberInput.Text = ""
        _tenantNumberInput.Text = ""
        If curAdrNr <= 0 Then curAdrNr = adressNr
        lblBnName.Text = AdressLabelAnzeigeVermieter(adressNr, "", "", "")
        LadeAlleObjekteDesHEs(adressNr)
        UnterbindeNavigation = False
    End Sub

    Private Sub LadeAlleObjekteDesHEs(adressNr As Int32)
        Try
            ''die Objekte kriegen wir über die HeObjNr's und die ObjNr der HE (ObjHeObjNr)
            ''ebenso die Objekte des eigenen HE's
            cmbSubmieterUndHEObjekte.Items.Clear()
            Dim objNrs As New List(Of Int32)
            Dim objktList As New List(Of String)

            Using datenbank As New hvwDBConNET
                datenbank.pfad = Info.HvDbPfadMand
                Dim resHeTable As DataTable = datenbank.abfrageAusführen("SELECT HeObjNr, HeHeNr, AdrNr FROM HauseigentümerDaten  WHERE AdrNr = " & adressNr & " ORDER BY HeObjNr, HeHeNr;")
                If resHeTable Is Nothing OrElse resHeTable.Rows.Count = 0 Then Return
                For Each zeile As DataRow In resHeTable.Rows
                    ' An object belongs to the owner record either through the owner keys
                    ' ObjHeObjNr/ObjHeHeNr or because its own number equals HeObjNr. objNrs
                    ' removes objects reached through more than one record.
                    Dim resObjTable As DataTable = datenbank.abfrageAusführen("SELECT ObjNummer, ObjBezeichnung, ObjAnschrift FROM ObjDaten  WHERE (ObjHeObjNr = " & zeile("HeObjNr") & " AND ObjHeHeNr = " & zeile("HeHeNr") & ") OR (ObjNummer = " & zeile("HeObjNr") & ") ORDER BY ObjNummer; ")
                    ' A failed object query skips only this owner record and keeps the objects
                    ' already collected.
                    If resObjTable Is Nothing Then Continue For
                    For Each objZeile As DataRow In resObjTable.Rows
                        If objNrs.Contains(objZeile("ObjNummer")) Then
                            Continue For
                        End If
                        objNrs.Add(objZeile("ObjNummer"))
                        objktList.Add(objZeile("ObjNummer").ToString & " / " & objZeile("ObjAnschrift").ToString)
                    Next
                Next
            End Using

            cmbSubmieterUndHEObjekte.Items.AddRange(objktList.ToArray)

            ' No item is selected here, so the cue banner stays visible until the user picks an
            ' object.
            If cmbSubmieterUndHEObjekte.Items.Count > 0 Then
                ErstelleSubmieterUndHEObjekte()
                ' Reading Handle creates the window handle if it does not exist yet, so the
                ' message always reaches a real control.
                SendMessage(cmbSubmieterUndHEObjekte.Handle, CB_SETCUEBANNER, 0, "Objekt hier auswählen ...")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in LadeAlleObjekteDesHEs"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as LadeAlleHEsDesObjekts, but it also loads the tenants of the first object.
    ''' </summary>
    Private Sub LadeAlleBEsDesObjekts()
        Try
            Dim resHETable As DataTable = GetObjektTable()
            If resHETable Is Nothing Then Return

            Dim objNrs As New List(Of Int32)
            Dim objktList As New List(Of String)

            For Each zeile As DataRow In resHETable.Rows
                If objNrs.Contains(zeile("ObjNummer")) Then
                    Continue For
                End If
                objNrs.Add(zeile("ObjNummer"))

                objktList.Add(zeile("ObjNummer").ToString & " / " & zeile("ObjAnschrift").ToString)
            Next
            cmbVermieterUndHEAdrNr.Items.Clear()
            cmbVermieterUndHEAdrNr.Items.AddRange(objktList.ToArray)

            If cmbVermieterUndHEAdrNr.Items.Count > 0 Then
                cmbVermieterUndHEAdrNr.SelectedIndex = 0

                If objNrs.Count > 0 Then
                    ObjekteAnzeigen(objNrs(0))
                End If
                ' Passing unit 0 fills the tenant combo with every tenant of the first object.
                BestandsNehmerLaden(objNrs(0), 0)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in LadeAlleBEsDesObjekts"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the object's units as "BeNr / Strasse", ordered by unit number. The tenant selection
    ''' finds a unit by this leading number.
    ''' </summary>
    Private Sub BestandsEinheitenLaden(objNr As Int32)
        Try
            Dim listBEs As New List(Of String)
            cmbSubmieterUndHEObjekte.Items.Clear()

            Using datenbank As New hvwDBConNET
                datenbank.pfad = Info.HvDbPfadMand
                Dim BeTable As DataTable = datenbank.abfrageAusführen("SELECT * FROM BestandseinheitsDaten WHERE BeObjNr = " & objNr & " ORDER BY BeObjNr, BeBeNr; ")

                If BeTable Is Nothing OrElse BeTable.Rows.Count = 0 Then Exit Sub

                For Each zeile As DataRow In BeTable.Rows
                    listBEs.Add(zeile("BeBeNr") & " / " & zeile("BeStrasse"))
                Next

                If listBEs.Count > 0 Then
                    cmbSubmieterUndHEObjekte.Items.AddRange(listBEs.ToArray)
                    ErstelleSubmieterUndHEObjekte()
                    SendMessage(cmbSubmieterUndHEObjekte.Handle, CB_SETCUEBANNER, 0, "BEstandseinheit hier auswählen ...")
                End If
            End Using

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in BesatndsEinheitenLaden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub BestandNehmerAnzeigen(ByVal adressNr As Int32, ObjNr As Int32, beNr As Int32, bnNr As Int32)
        UnterbindeNavigation = True
        curAdrNr = adressNr
        NavigateTo(ObjNr.ToString, beNr.ToString, bnNr.ToString, False)
        inpVermieterUndHEAdrNr.Text = ""
        inpObjNr.Text = ObjNr.ToString
        _unitNumberInput.Text = beNr.ToString
        _tenantNumberInput.Text = bnNr.ToString
        If curAdrNr <= 0 Then curAdrNr = adressNr
        lblBnName.Text = AdressLabelAnzeige(False)
        UnterbindeNavigation = False
    End Sub

    ''' <summary>
    ''' Lädt die Liste der Bestandsnehmer, die (in der Form BeNr / BnNr / Name) im cmbBestandnehmer Combobox
    ''' angezeigt werden soll
    ''' </summary>
    Private Sub BestandsNehmerLaden(objNr As Int32, beNr As Int32)
        Try
            Dim listBNs As New List(Of String)
            cmbBestandnehmer.Items.Clear()

            Using datenbank As New hvwDBConNET
                datenbank.pfad = Info.HvDbPfadMand
                Dim temp As String = "SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & objNr & " AND BnBeNr = " & beNr & " ORDER BY BnObjNr, BnBeNr, BnBnNr; "
                ' A unit number of zero or less drops the unit filter and lists the tenants of all
                ' units of the object.
                If beNr <= 0 Then
                    temp = "SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & objNr & " ORDER BY BnObjNr, BnBeNr, BnBnNr; "
                End If
                Dim BnTable As DataTable = datenbank.abfrageAusführen(temp)

                If BnTable Is Nothing OrElse BnTable.Rows.Count = 0 Then Exit Sub

                For Each zeile As DataRow In BnTable.Rows
                    Dim adrNr As Int32 = zeile("AdrNr")
                    Dim bnName As String = funktionen.getAdressName(adrNr, Info, False, True, False)

                    listBNs.Add(zeile("BnBeNr") & " / " & zeile("BnBnNr") & " / " & bnName)
                Next

                If listBNs.Count > 0 Then
                    cmbBestandnehmer.Items.AddRange(listBNs.ToArray)
                    ErstelleBestandnehmerDict()

                    ' The tenant combo is enabled and shown only when tenants exist. On an empty
                    ' result it keeps its previous state, but its items have already been cleared.
                    cmbBestandnehmer.Enabled = True
                    cmbBestandnehmer.Visible = True
                End If
            End Using
            ' These fields are only set when tenants were found. An empty result leaves by Exit
            ' Sub before reaching them.
            inpObjNr.Text = objNr.ToString
            _unitNumberInput.Text = beNr.ToString
            _tenantNumberInput.Text = ""
            inpVermieterUndHEAdrNr.Text = ""
            AdressLabelAnzeige(False)
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in BesatndsNehmerLaden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmbBestandnehmer_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbBestandnehmer.SelectionChangeCommitted
        BestandNehmerWurdeAusgewählt()
    End Sub

    ''' <summary>
    ''' Handles a tenant pick. It parses object, unit and tenant numbers from the combo texts,
    ''' aligns the unit combo, then resolves and shows the tenant's address.
    ''' </summary>
    Private Sub BestandNehmerWurdeAusgewählt()
        Try
            ''ObjNr und Bezeichnung auseinander dröseln
            Dim objNr As String = cmbVermieterUndHEAdrNr.SelectedItem.ToString
            ' The object number is the text before the first space of an item like "12 /
            ' Anschrift". If an item has no space, IndexOf returns -1 and Substring throws. If
            ' nothing is selected, SelectedItem is Nothing. In both cases the outer Catch reports
            ' the error.
            objNr = objNr.Substring(0, objNr.IndexOf(" "))

            If Not IsNumeric(objNr) Then Exit Sub

            Dim beNrBez As String = cmbBestandnehmer.SelectedItem.ToString
            Dim beNr As String = beNrBez.Substring(0, beNrBez.IndexOf(" "))

            If Not IsNumeric(beNr) Then Exit Sub

            ''Wenn es nicht die passende Bestandseinheit, oder die des passenden Objektes ist, muss die auch eingestellt
            ''werden
            If cmbSubmieterUndHEObjekte.SelectedIndex < 0 OrElse Not cmbSubmieterUndHEObjekte.SelectedItem.ToString.StartsWith(beNr) Then
                Dim index As Int32 = GetObjektInComboBox(cmbSubmieterUndHEObjekte, CInt(beNr))
                If index < 0 Then Exit Sub
                cmbSubmieterUndHEObjekte.SelectedIndex = index
            End If

            '' Die BnNr auseinander nehmen
            Dim bnNr As String = cmbBestandnehmer.SelectedItem.ToString
            ' den String ab dem ersten Vorkommen von " / " abschneiden
            bnNr = bnNr.Substring(bnNr.IndexOf(" / ") + " / ".Length)
            ' ev. vorlaufende Leerzeichen entfernen
            bnNr = Trim(bnNr)
            ' Den String ab dem ersten Vorkommen von " " abschneiden -> es ist die BnNr
            bnNr = bnNr.Substring(0, bnNr.IndexOf(" "))

            If Not IsNumeric(bnNr) Then Exit Sub
            Dim ErgebnisAdrNr As Int32 = funktionen.getAdrNr(Info.HvDbPfadMand, CInt(objNr), CInt(beNr), CInt(bnNr), -1)

            ' Hier zeigen wir den Bestandsnehmer an
            BestandNehmerAnzeigen(ErgebnisAdrNr, CInt(objNr), CInt(beNr), CInt(bnNr))

            ''jetzt noch die Dicts neu erstellen
            ErstelleBestandnehmerDict()
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in BestandNehmerWurdeAusgewählt"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Handles a pick in the first combo. It hides the search list and clears the search input,
    ''' leaves the text-search view, then shows the selected entry's data.
    ''' </summary>
    Private Sub AdresseAnzeigenVermieterHEundObjekte()
        Try
            lstVermieterUndHEAdrNr.Visible = False
            inpVermieterUndHEAdrNr.Text = ""
            ' Was wurde ausgewählt?
            Dim vermHEObjNr As String = cmbVermieterUndHEAdrNr.SelectedItem.ToString

            ' es wurde ein Vermieter ausgewählt z.B.: "324"
            ' cmbVermieterUndHEAdrNr wurde als Item "324" hinzugefügt
            ' in dictVermieterUndHEAdrNr trägt sich Key=1324 mit der Value "324" ein
            ' frage, ob eine Value in dictVermieterUndHEAdrNr = vermHEObjNr enthalten ist
            If dictVermieterUndHEAdrNr.ContainsValue(vermHEObjNr) Then
                Dim lTemp As New List(Of String)
                lTemp.Add(vermHEObjNr)
                Dim query = From Kvp As KeyValuePair(Of Int32, String) In dictVermieterUndHEAdrNr
                            Where lTemp.Contains(Kvp.Value)
                            Select Kvp.Key
                ' nimm daraus den Key, denn der Key ist eindeutig und nur der unterscheidet den Vermieter/HE/Objekt von anderen mit den selben ObjNr 
                ' das Konzept ist also, dass wir über die Suche nach dem darstellenden Text des Vermieters/HE/Objektes den Key bekommen
                ' dieser Key wird z.B. in weiterer Folge als Primrky der aktuell ausgewählten Adresse angesehen
                Dim SubmieterAdrNr As String = "0"
                Try
                    If Not query Is Nothing Then
                        SubmieterAdrNr = query.First.ToString
                    End If
                Catch
                    ' nix, da kann nix schief gehen - weil! wenn der String in der OB vorhanden ist, dann auch die AdrNr
                End Try
            Else
                ' es wurde kein Vermieter als Item "324" hinzugefügt, weil wir keine passende AdrNr als Key in dictVermieterUndHEAdrNr gefunden haben
                ' - müsste eigentlich nie passieren
            End If

            ' wir dürfen also gefahrlos die Liste mit der Ansicht der durch Texte suchbaren Löschen
            AnsichtTextsucheVermieterHeObj(False)

            ''Daten anzeigen
            ObjOderHeAdrOderVermieterWurdeAusgewählt()
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in AdresseAnzeigenVermieterHEundObjekte"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as AdresseAnzeigenVermieterHEundObjekte, for the second combo.
    ''' </summary>
    Private Sub AdresseAnzeigenSubmieterUndHEObjekte()
        Try
            lstVermieterUndHEAdrNr.Visible = False
            inpSubmieterUndHEObjekte.Text = ""
            ' Was wurde ausgewählt?
            Dim submHEObjBne As String = cmbSubmieterUndHEObjekte.SelectedItem.ToString

            ' es wurde ein Vermieter ausgewählt z.B.: "324"
            ' cmbSubmieterUndHEObjekte wurde als Item "324" hinzugefügt
            ' in dictSubmieterUndHEObjekte trägt sich Key=1324 mit der Value "324" ein
            ' frage, ob eine Value in dictSubmieterUndHEObjekte = submHEObjBne enthalten ist
            If dictSubmieterUndHEObjekte.ContainsValue(submHEObjBne) Then
                Dim lTemp As New List(Of String)
                lTemp.Add(submHEObjBne)
                Dim query = From Kvp As KeyValuePair(Of Int32, String) In dictSubmieterUndHEObjekte
                            Where lTemp.Contains(Kvp.Value)
                            Select Kvp.Key
                ' nimm daraus den Key, denn der Key ist eindeutig und nur der unterscheidet den Vermieter/HE/Objekt von anderen mit den selben ObjNr 
                ' das Konzept ist also, dass wir über die Suche nach dem darstellenden Text des Vermieters/HE/Objektes den Key bekommen
                ' dieser Key wird z.B. in weiterer Folge als Primrky der aktuell ausgewählten Adresse angesehen
                Dim SubmieterAdrNr As String = "0"
                Try
                    If Not query Is Nothing Then
                        SubmieterAdrNr = query.First.ToString
                    End If
                Catch
                    ' nix, da kann nix schief gehen - weil! wenn der String in der OB vorhanden ist, dann auch die AdrNr
                End Try
            Else
                ' es wurde kein Vermieter als Item "324" hinzugefügt, weil wir keine passende AdrNr als Key in dictSubmieterUndHEObjekte gefunden haben
                ' - müsste eigentlich nie passieren
            End If
            ' wir dürfen also gefahrlos die Liste mit der Ansicht der durch Texte suchbaren Löschen
            AnsichtTextsucheSubmieterHeObj(False)

            ''Daten anzeigen im Panel "Daten"
            BeOderHeObjOderSubmieterWurdeAusgewählt()

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in AdresseAnzeigenSubmieterUndHEObjekte"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
