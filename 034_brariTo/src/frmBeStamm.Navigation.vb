' Handles record lookup and navigation on the unit/tenant master form, builds and checks unit
' addresses, and logs the remaining credit. Toolbar buttons, the selection dialog and the typed
' number fields all lead to DatensatzSuchenBe or DatensatzSuchenBn, or they move
' BindingContext(BeData) directly. They set InWechsel and the DataPositionBe/DataPositionBn fields
' before calling DatensatzÄndern or PeriodenAuswahl. When InPeriodenAuswahl is set, navigation
' goes through BnSuchenPeriode, and tenant choices are limited to those who moved in before the
' selected period ends. DataBindingSetzenBn rebinds every tenant control to BnData so that leaving
' a field saves it through DatenSpeichern.
Imports hvwDBCon
Imports quariRa

Partial Public Class frmBeStamm
    Inherits hvwStandardForm

    Implements IMessageFilter


    ''' <summary>
    ''' Writes the remaining credit of the current unit for the month shown in lblObjMonStat into
    ''' BeRestguthabenLog. The unit is found by the binding position of BeData. If no log row exists
    ''' for that object, unit and date, a row is added with tenant number 0. If rows exist, only the
    ''' first is overwritten, which is the one with the lowest BeRestBnNr given the ORDER BY. Both
    ''' cases mark the change type as "M".
    ''' </summary>
    Private Sub AddNewOrUpdateGuthabenLog()
        Try
            Using log As New hvwDBConNET
                log.pfad = Info.HvDbPfadMand
                ' The date in the label text is turned into a date by DATEVALUE in the query, so
                ' the label must hold text the database can parse as a date.
                Dim rstLog As DataTable =
                        log.abfrageAusführen(
                            "SELECT * FROM BeRestguthabenLog " &
                            " WHERE BeRestObjNr = " & BeData.Rows(BindingContext(BeData).Position).Item("BeObjNr") &
                            " AND BeRestBeNr = " & BeData.Rows(BindingContext(BeData).Position).Item("BeBeNr") &
                            " AND BeRestÜbDatum = DATEVALUE('" & lblObjMonStat.Text & "')" &
                            " ORDER BY BeRestObjNr, BeRestBeNr, BeRestBnNr")

                ' A Nothing result means the query could not be run, so nothing is written and no
                ' error is reported here.
                If rstLog Is Nothing Then Exit Sub

                If rstLog.Rows.Count = 0 Then
                    Dim newRow As DataRow = rstLog.NewRow
                    newRow("BeRestObjNr") = BeData.Rows(BindingContext(BeData).Position).Item("BeObjNr")
                    newRow("BeRestBeNr") = BeData.Rows(BindingContext(BeData).Position).Item("BeBeNr")
                    newRow("BeRestBnNr") = 0
                    newRow("BeRestBetrag") = inpBeRestguth.Text
                    newRow("BeRestÜbDatum") = lblObjMonStat.Text
                    newRow("BeRestÄndArt") = "M"
                    rstLog.Rows.Add(newRow)
                Else
                    rstLog.Rows(0).Item("BeRestBetrag") = inpBeRestguth.Text
                    rstLog.Rows(0).Item("BeRestÄndArt") = "M"
                End If
                ' Runs for both branches, inside the Using block, so the change is written before
                ' the connection object is disposed.
                log.update()
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in AddNewOrUpdateGuthabenLog"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same eight CRLF-terminated lines as getBeAnschrift, but leaves block, staircase,
    ''' floor and door empty. Callers can therefore split both results at the same positions: index
    ''' 0 street, 1 nationality symbol, 2 postcode, 3 town.
    ''' </summary>
    Private Function getBeAnschriftKurz() As String
        Dim beAnsch As String = Trim(inpBeStrasse.Text) & Chr(13) & Chr(10)
        beAnsch = beAnsch & Trim(inpBeNationalitätSymb.Text) & Chr(13) & Chr(10)
        beAnsch = beAnsch & Trim(inpBePlz.Text) & Chr(13) & Chr(10)
        beAnsch = beAnsch & Trim(inpBeOrt.Text) & Chr(13) & Chr(10)
        beAnsch = beAnsch & Chr(13) & Chr(10)
        beAnsch = beAnsch & Chr(13) & Chr(10)
        beAnsch = beAnsch & Chr(13) & Chr(10)
        beAnsch = beAnsch & Chr(13) & Chr(10)
        Return beAnsch
    End Function
    ''' <summary>
    ''' Every field is trimmed and followed by CRLF, so the result splits into nine parts, the last
    ''' of them empty. VergleichBeObjAnschr relies on indices 0 to 3 being street, nationality
    ''' symbol, postcode and town, in that order.
    ''' </summary>
    Private Function getBeAnschrift() As String
        Dim beAnsch As String = Trim(inpBeStrasse.Text) & Chr(13) & Chr(10)
        beAnsch = beAnsch & Trim(inpBeNationalitätSymb.Text) & Chr(13) & Chr(10)
        beAnsch = beAnsch & Trim(inpBePlz.Text) & Chr(13) & Chr(10)
        beAnsch = beAnsch & Trim(inpBeOrt.Text) & Chr(13) & Chr(10)
        beAnsch = beAnsch & Trim(inpBeBlock.Text) & Chr(13) & Chr(10)
        beAnsch = beAnsch & Trim(inpBeStiege.Text) & Chr(13) & Chr(10)
        beAnsch = beAnsch & Trim(inpBeStock.Text) & Chr(13) & Chr(10)
        beAnsch = beAnsch & Trim(inpBeTuerNr.Text) & Chr(13) & Chr(10)
        Return beAnsch
    End Function
    ''' <summary>
    ''' Compares an address string built by getBeAnschrift or getBeAnschriftKurz with the address of
    ''' the first row of OoData. It returns True only when there are differences and the user
    ''' answers Yes to automatic correction. It returns False when everything matches or when the
    ''' user answers No. Answering No also sets bKeineUnterschCheck.
    ''' </summary>
    Public Function VergleichBeObjAnschr(ByVal BeAnschr As String) As Boolean
        Dim bError As Boolean = False
        Dim ObjStrasse, ObjNat, ObjOrt As String
        Dim ObjPlz As Integer
        Dim ErrText As String = String.Empty
        Dim BeAnschr_Arr As String()

        ' Splitting on Environment.NewLine matches the Chr(13) & Chr(10) separators on Windows;
        ' with fewer than four lines, the index accesses below throw.
        BeAnschr_Arr = BeAnschr.Split({Environment.NewLine}, StringSplitOptions.None)

        If IsDBNull(OoData.Rows(0).Item("ObjAnschrift")) = True Then
            ObjStrasse = ""
        Else
            ObjStrasse = Trim(OoData.Rows(0).Item("ObjAnschrift"))
        End If
        If IsDBNull(OoData.Rows(0).Item("ObjNationalitätSymb")) = True Then
            ObjNat = ""
        Else
            ObjNat = Trim(OoData.Rows(0).Item("ObjNationalitätSymb"))
        End If
        If IsDBNull(OoData.Rows(0).Item("ObjOrt")) = True Then
            ObjOrt = ""
        Else
            ObjOrt = Trim(OoData.Rows(0).Item("ObjOrt"))
        End If
        ' A missing or non-numeric object postcode becomes 0, which then differs from any postcode
        ' the unit has.
        If Integer.TryParse(OoData.Rows(0).Item("ObjPlz").ToString(), ObjPlz) = False Then ObjPlz = 0

        ' String.Equals compares exactly, so a difference only in case or in inner spaces also
        ' counts as a mismatch.
        If BeAnschr_Arr(0).Equals(ObjStrasse) = False Then
            bError = True
            ErrText = "Die Strasse des Objekts: " & ObjStrasse & " unterscheidet sich von der Strasse der Bestandseinheit: " & BeAnschr_Arr(0) & vbNewLine
        End If
        ' A nationality difference is reported only when both sides are filled in; an empty symbol
        ' on either side is accepted.
        If BeAnschr_Arr(1).Equals(ObjNat) = False Then
            If Trim(BeAnschr_Arr(1)).Length > 0 And ObjNat.Length > 0 Then
                bError = True
                ErrText = ErrText & "Das Nationen-Kennzeichen des Objekts: " & ObjNat & " unterscheidet sich von dem der Bestandseinheit: " & BeAnschr_Arr(1) & vbNewLine
            End If
        End If
        ' The object postcode is compared as a number turned back into text. A unit postcode
        ' "01010" therefore differs from an object value of 01010, because that value becomes
        ' "1010".
        If BeAnschr_Arr(2).Equals(ObjPlz.ToString()) = False Then
            bError = True
            ErrText = ErrText & "Die Postleitzahl des Objekts: " & ObjPlz.ToString() & " unterscheidet sich von der PLZ der Bestandseinheit: " & BeAnschr_Arr(2) & vbNewLine
        End If
        If BeAnschr_Arr(3).Equals(ObjOrt) = False Then
            bError = True
            ErrText = ErrText & "Der Ort des Objekts: " & ObjOrt & " unterscheidet sich von dem der Bestandseinheit: " & BeAnschr_Arr(3) & vbNewLine
        End If
        If bError = True Then
            ' Each mismatch found above added one line to ErrText, so the dialog lists all
            ' differences at once.
            If MsgBox(ErrText & vbNewLine & "Wollen Sie dass diese Ungleichheit automatisch korrigiert wird, dann bestätigen Sie diese Meldung mit JA." & vbNewLine & "Wählen Sie NEIN um bei dieser Bestandseinheit nicht mehr erinnert zu werden! (bis zum nächsten Aufruf)", vbQuestion + vbYesNo, "Objekt-/Be-Anschrift unterschiedlich!") = vbNo Then
                bKeineUnterschCheck = True
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Looks up the unit typed into SelObjNr and SelBeNr and makes it the current BeData record.
    ''' The index BeSuche returns is used directly as the BeData position, so BeSuche must list the
    ''' rows in the same order as BeData.
    ''' </summary>
    Private Sub DatensatzSuchenBe()

        If SindKeineBestandseinheitenVorhanden() Then Exit Sub

        Dim lastOpenedObjIndex As Integer

        Try
            lastOpenedObjIndex = BeSuche.Find({SelObjNr.Text, SelBeNr.Text})
            ' When nothing is found, the previous object and unit numbers are put back into the
            ' selection fields. A five-second balloon tip tells the user, and the current record
            ' stays as it was.
            If lastOpenedObjIndex < 0 Then
                SelObjNr.Text = AltObjNr.ToString()
                SelBeNr.Text = AltBeNr.ToString()

                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine Bestandseinheit unter dieser Auswahl gefunden.", ToolTipIcon.Info)

                Return
            Else
                IsValidObjBeBn()
                InWechsel = True

                ' DataPositionBe and the binding context position are set together so that code
                ' reading either one sees the new unit.
                DataPositionBe = lastOpenedObjIndex
                BindingContext(BeData).Position = lastOpenedObjIndex

                ' Outside period mode the record is reloaded with a grid rebuild; in period mode
                ' PeriodenAuswahl loads the data instead.
                If Not InPeriodenAuswahl Then
                    DatensatzÄndern(True, True)
                Else
                    PeriodenAuswahl()
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in DatensatzSuchenBe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the tenant typed into SelBnNr in BnSuche and makes it the current BnData record. If
    ''' not found, the previous tenant number is put back. GridNeuAufbauen is passed through to
    ''' DatensatzÄndern.
    ''' </summary>
    Private Sub DatensatzSuchenBn(Optional ByVal GridNeuAufbauen As Boolean = True)

        If SindKeineBestandseinheitenVorhanden() Then Exit Sub

        Dim lastOpenedObjIndex As Integer
        Try
            lastOpenedObjIndex = BnSuche.Find(SelBnNr.Text)
            If lastOpenedObjIndex < 0 Then
                SelBnNr.Text = AltBnNr
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Bestandnehmer unter dieser Auswahl gefunden.", ToolTipIcon.Info)
                Return
            Else
                IsValidObjBeBn()
                ' In period mode, a tenant whose move-in date is on or after the last day of the
                ' VerglMonStatus month is refused. Because the comparison is >=, moving in on that
                ' last day is refused too.
                If InPeriodenAuswahl Then
                    If BnData.Rows(lastOpenedObjIndex).Item("BnBezugsDatum") >= funktionen.dhLastDayinMonth(VerglMonStatus) Then
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Der ausgewählte Bestandnehmer ist erst nach der ausgewählten Periode eingezogen. Auswahl nicht möglich.", ToolTipIcon.Warning)
                        Return
                    End If
                End If
                InWechsel = True

                DataPositionBn = lastOpenedObjIndex
                BindingContext(BnData).Position = lastOpenedObjIndex

                ' VOKlick is True only for a move-in on the first of a month while DatensatzÄndern
                ' runs; afterwards it is set back to True.
                VOKlick = If(CType(BnData.Rows(lastOpenedObjIndex).Item("BnBezugsDatum"), Date).Day = 1, True, False)

                DatensatzÄndern(InAutoRefresh, GridNeuAufbauen)

                ' A missing shipping address number is stored as -1 before VersAdressSelect reads
                ' BnVersAdrNr.
                If IsDBNull(BnData.Rows(DataPositionBn).Item("VersAdrNr")) Then
                    BnVersAdrNr = -1
                Else
                    BnVersAdrNr = BnData.Rows(DataPositionBn).Item("VersAdrNr")
                End If
                VersAdressSelect()
                VOKlick = True
            End If
        Catch ex As Exception
            ' On the machines IstHrRalnetoPc detects, the error report also notes whether BnData
            ' is Nothing and gives the state of the BnCon connection.
            err.isHrRalnetoPc = err.IstHrRalnetoPc(ex)
            If err.isHrRalnetoPc Then
                err.nullrefDataTables = New List(Of String)
                If BnData Is Nothing Then err.nullrefDataTables.Add("BnData; CON-Status: " & If(IsNothing(BnCon), " NOTHING", BnCon.OLEconnection.State.ToString()))
            End If
            err.ProgrammName = "frmBeStamm, in DatensatzSuchenBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds every tenant control to BnData and attaches the save handlers, and can be called
    ''' again on the same controls. Each binding is cleared before it is added. Each handler is
    ''' removed before it is added, so repeated calls never subscribe a handler twice.
    ''' </summary>
    Private Sub DataBindingSetzenBn()
        Try
            lblAdrNr.DataBindings.Clear()
            lblAdrNr.DataBindings.Add("Text", BnData, "AdrNr")

            cmbBnAnredeSymbol.DataBindings.Clear()
            cmbBnAnredeSymbol.DataBindings.Add("SelectedIndex", BnData, "BnAnredeSymbol")

            RemoveHandler cmbBnAnredeSymbol.SelectedIndexChanged, AddressOf DatenSpeichern
            AddHandler cmbBnAnredeSymbol.SelectedIndexChanged, AddressOf DatenSpeichern

            cmbBnVersandAdressZS.DataBindings.Clear()
            cmbBnVersandAdressZS.DataBindings.Add("SelectedIndex", BnData, "BnVersandAdressZS")

            RemoveHandler cmbBnVersandAdressZS.SelectedIndexChanged, AddressOf cmbBnVersandAdressZS_SelectedIndexChanged
            AddHandler cmbBnVersandAdressZS.SelectedIndexChanged, AddressOf cmbBnVersandAdressZS_SelectedIndexChanged

            cmbBnVorschreibArtSymbol.DataBindings.Clear()
            cmbBnVorschreibArtSymbol.DataBindings.Add("SelectedIndex", BnData, "BnVorschreibArtSymbol")

            RemoveHandler cmbBnVorschreibArtSymbol.SelectedIndexChanged, AddressOf cmbBnVorschreibArtSymbol_SelectedIndexChanged
            AddHandler cmbBnVorschreibArtSymbol.SelectedIndexChanged, AddressOf cmbBnVorschreibArtSymbol_SelectedIndexChanged

            cmbBnMahnKz.DataBindings.Clear()
            cmbBnMahnKz.DataBindings.Add("SelectedIndex", BnData, "BnMahnKz")

            RemoveHandler cmbBnMahnKz.SelectedIndexChanged, AddressOf cmbBnMahnKz_SelectedIndexChanged
            AddHandler cmbBnMahnKz.SelectedIndexChanged, AddressOf cmbBnMahnKz_SelectedIndexChanged

            cmbBnMahngebKz.DataBindings.Clear()
            cmbBnMahngebKz.DataBindings.Add("SelectedIndex", BnData, "BnMahnGebKz")

            RemoveHandler cmbBnMahngebKz.SelectedIndexChanged, AddressOf cmbBnMahngebKz_SelectedIndexChanged
            AddHandler cmbBnMahngebKz.SelectedIndexChanged, AddressOf cmbBnMahngebKz_SelectedIndexChanged

            cmbBnMwstAusweis.DataBindings.Clear()
            cmbBnMwstAusweis.DataBindings.Add("SelectedIndex", BnData, "BnMwstAusweis")

            RemoveHandler cmbBnMwstAusweis.SelectedIndexChanged, AddressOf cmbBnMwstAusweis_SelectedIndexChanged
            AddHandler cmbBnMwstAusweis.SelectedIndexChanged, AddressOf cmbBnMwstAusweis_SelectedIndexChanged

            ' Outside period mode, a DBNull in BnEmailVersandJN is replaced by 0 and saved before
            ' the binding is added. The SelectedIndex binding therefore gets a number.
            cmbBnEmailVersandJN.DataBindings.Clear()
            If InPeriodenAuswahl Then
                If IsDBNull(BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnEmailVersandJN")) Then
                End If
            Else
                If IsDBNull(BnData.Rows(DataPositionBn).Item("BnEmailVersandJN")) Then
                    BnData.Rows(DataPositionBn).Item("BnEmailVersandJN") = 0
                    BnCon.update()
                End If
            End If
            cmbBnEmailVersandJN.DataBindings.Add("SelectedIndex", BnData, "BnEmailVersandJN")

            RemoveHandler cmbBnEmailVersandJN.SelectedIndexChanged, AddressOf cmbBnEmailVersandJN_SelectedIndexChanged
            AddHandler cmbBnEmailVersandJN.SelectedIndexChanged, AddressOf cmbBnEmailVersandJN_SelectedIndexChanged

            cmbBnKautionErlagKz.DataBindings.Clear()
            cmbBnKautionErlagKz.DataBindings.Add("SelectedIndex", BnData, "BnKautionErlagKz")

            RemoveHandler cmbBnKautionErlagKz.SelectedIndexChanged, AddressOf cmbBnKautionErlagKz_SelectedIndexChanged
            AddHandler cmbBnKautionErlagKz.SelectedIndexChanged, AddressOf cmbBnKautionErlagKz_SelectedIndexChanged

            ' Each TextBox binds to the BnData column named after the control minus its first
            ' three characters. For example, a control "inpXyz" binds to column "Xyz", so control
            ' names must follow that pattern. The CType calls require every TextBox in these
            ' containers to be an InputFeld.InputField.
            For Each ctl As Control In tabBnStamm.Controls
                If TypeOf ctl Is TextBox Then
                    ' The telephone field on this tab is not rebound here.
                    If ctl.Name = "inpADRTelefonNr" Then Continue For
                    ctl.DataBindings.Clear()
                    ' ZEIT and TELEFON fields bind without formatting and update the source on
                    ' every change. A DBNull value shows as "00:00:00".
                    If CType(ctl, InputFeld.InputField).FeldType.ToString = "ZEIT" Or CType(ctl, InputFeld.InputField).FeldType.ToString = "TELEFON" Then
                        ctl.DataBindings.Add("Text", BnData, ctl.Name.Substring(3), False, DataSourceUpdateMode.OnPropertyChanged, "00:00:00")
                        ' Leaving any bound field runs DatenSpeichern, which is how edits in these
                        ' containers are saved.
                        RemoveHandler ctl.Leave, AddressOf DatenSpeichern
                        AddHandler ctl.Leave, AddressOf DatenSpeichern
                    Else
                        ctl.DataBindings.Add("Text", BnData, ctl.Name.Substring(3))
                        RemoveHandler ctl.Leave, AddressOf DatenSpeichern
                        AddHandler ctl.Leave, AddressOf DatenSpeichern
                    End If
                End If
            Next

            For Each ctl As Control In grpEinAuszug.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    If CType(ctl, InputFeld.InputField).FeldType.ToString = "ZEIT" Or CType(ctl, InputFeld.InputField).FeldType.ToString = "TELEFON" Then
                        ctl.DataBindings.Add("Text", BnData, ctl.Name.Substring(3), False, DataSourceUpdateMode.OnPropertyChanged, "00:00:00")
                        RemoveHandler ctl.Leave, AddressOf DatenSpeichern
                        AddHandler ctl.Leave, AddressOf DatenSpeichern
                    Else
                        ctl.DataBindings.Add("Text", BnData, ctl.Name.Substring(3))
                        RemoveHandler ctl.Leave, AddressOf DatenSpeichern
                        AddHandler ctl.Leave, AddressOf DatenSpeichern
                    End If
                End If
            Next

            ' The tax, prepayment option and heating cost groups bind all of their TextBoxes
            ' plainly, with no ZEIT/TELEFON case.
            For Each ctl As Control In grpBNSteuer.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    ctl.DataBindings.Add("Text", BnData, ctl.Name.Substring(3))
                    RemoveHandler ctl.Leave, AddressOf DatenSpeichern
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                End If
            Next

            For Each ctl As Control In grpKaution.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    If CType(ctl, InputFeld.InputField).FeldType.ToString = "ZEIT" Or CType(ctl, InputFeld.InputField).FeldType.ToString = "TELEFON" Then
                        ctl.DataBindings.Add("Text", BnData, ctl.Name.Substring(3), False, DataSourceUpdateMode.OnPropertyChanged, "00:00:00")
                        RemoveHandler ctl.Leave, AddressOf DatenSpeichern
                        AddHandler ctl.Leave, AddressOf DatenSpeichern
                    Else
                        ctl.DataBindings.Add("Text", BnData, ctl.Name.Substring(3))
                        RemoveHandler ctl.Leave, AddressOf DatenSpeichern
                        AddHandler ctl.Leave, AddressOf DatenSpeichern
                    End If
                End If
            Next

            For Each ctl As Control In grpVorOption.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    ctl.DataBindings.Add("Text", BnData, ctl.Name.Substring(3))
                    RemoveHandler ctl.Leave, AddressOf DatenSpeichern
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                End If
            Next

            For Each ctl As Control In grpWaermKosten.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    ctl.DataBindings.Add("Text", BnData, ctl.Name.Substring(3))
                    RemoveHandler ctl.Leave, AddressOf DatenSpeichern
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                End If
            Next

            For Each ctl As Control In grpMahnung.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    If CType(ctl, InputFeld.InputField).FeldType.ToString = "ZEIT" Or CType(ctl, InputFeld.InputField).FeldType.ToString = "TELEFON" Then
                        ctl.DataBindings.Add("Text", BnData, ctl.Name.Substring(3), False, DataSourceUpdateMode.OnPropertyChanged, "00:00:00")
                        RemoveHandler ctl.Leave, AddressOf DatenSpeichern
                        AddHandler ctl.Leave, AddressOf DatenSpeichern
                    Else
                        ctl.DataBindings.Add("Text", BnData, ctl.Name.Substring(3))
                        RemoveHandler ctl.Leave, AddressOf DatenSpeichern
                        AddHandler ctl.Leave, AddressOf DatenSpeichern
                    End If
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in DataBindingSetzen_BN"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles KeyDown for all three selection fields, but checks all three lengths each time. So
    ''' while any one field is over its limit (unit over 3, object over 4, tenant over 1 character),
    ''' keys in all three fields are marked handled.
    ''' </summary>
    Private Sub BeBnAuswahl(sender As Object, e As KeyEventArgs) Handles SelObjNr.KeyDown, SelBeNr.KeyDown, SelBnNr.KeyDown
        If Me.SelBeNr.Text.Length > 3 Then e.Handled = True : Exit Sub
        If Me.SelObjNr.Text.Length > 4 Then e.Handled = True : Exit Sub
        If Me.SelBnNr.Text.Length > 1 Then e.Handled = True : Exit Sub
    End Sub

    ''' <summary>
    ''' Opens the unit/tenant selection dialog modally and then jumps to the chosen record. In
    ''' period mode the dialog is limited to the month of InPeriodenAuswDatum, from that date to the
    ''' last day of its month.
    ''' </summary>
    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)
        MyBase.tscmdAuswahl_Click(sender, e)
        '*********************************************************************************************
        '* Selektieren des Objekts -> via ShowDialog (modal) zurück in das Hauptfenster
        '*********************************************************************************************

        If Not InPeriodenAuswahl Then
            BeAuswahl = New hvwAuswahlhilfen.frmBeBn
        Else
            BeAuswahl = New hvwAuswahlhilfen.frmBeBn(InPeriodenAuswDatum, funktionen.dhLastDayinMonth(InPeriodenAuswDatum))
        End If

        BeAuswahl.init(Info, True, 0, 0)

        BeAuswahl.ShowDialog()

        ' An object number of 0 or less means nothing was chosen; the dialog is disposed and the
        ' current record is kept.
        If BeAuswahl.ausgewählteObjNummer <= 0 Then BeAuswahl.Dispose() : Exit Sub

        InWechsel = True
        SelObjNr.Text = BeAuswahl.ausgewählteObjNummer
        SelBeNr.Text = BeAuswahl.ausgewählteBeNummer
        SelBnNr.Text = BeAuswahl.ausgewählteBnNummer

        ' The unit is searched first so that BeData is positioned before the tenant is looked up.
        ' goToSelectionListBn is True only while the two searches run.
        If Not InPeriodenAuswahl Then
            goToSelectionListBn = True
            DatensatzSuchenBe()
            DatensatzSuchenBn(True)

            BeAuswahl.Dispose()
            goToSelectionListBn = False
        Else
            DatensatzSuchenBe()
            PeriodenAuswahl()

            BeAuswahl.Dispose()
        End If
    End Sub

    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        '****************************************************
        '*** erster Datensatz
        '****************************************************
        If DataPositionBe = 0 Then Exit Sub
        ' Period mode hands off to BnSuchenPeriode with index 0 and skips the BeData move below.
        InWechsel = True
        If InPeriodenAuswahl Then
            BnSuchenPeriode(0)
            Exit Sub
        End If
        ' Navigation runs before the position changes, so pending grid edits are committed to the
        ' record being left.
        Navigation()
        BindingContext(BeData).Position = 0
        ' The position is read back from the binding context, so DataPositionBe holds the position
        ' BindingContext actually accepted.
        DataPositionBe = BindingContext(BeData).Position
        DatensatzÄndern(True, True)
        IsValidObjBeBn()
    End Sub

    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        '****************************************************
        '*** vorhergehender Datensatz
        '****************************************************
        If DataPositionBe = 0 Then Exit Sub
        InWechsel = True
        'INDEX für Periodenauswahl:
        ' 0 = FirstDS
        ' 1 = PrevDS
        ' 2 = NextDS
        ' 3 = LastDS
        If InPeriodenAuswahl Then
            BnSuchenPeriode(1)
            Exit Sub
        End If
        Navigation()
        ' The check above stops this at position 0; moving back from there would not change the
        ' record.
        BindingContext(BeData).Position -= 1
        DataPositionBe = BindingContext(BeData).Position
        DatensatzÄndern(True, True)
        IsValidObjBeBn()
    End Sub

    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        '****************************************************
        '*** nächster Datensatz
        '****************************************************
        If DataPositionBe = BeData.Rows.Count - 1 Then Exit Sub
        InWechsel = True
        If InPeriodenAuswahl Then
            BnSuchenPeriode(2)
            Exit Sub
        End If
        Navigation()
        BindingContext(BeData).Position += 1
        DataPositionBe = BindingContext(BeData).Position
        DatensatzÄndern(True, True)
        IsValidObjBeBn()
    End Sub

    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        '****************************************************
        '*** letzter Datensatz
        '****************************************************
        If DataPositionBe = BeData.Rows.Count - 1 Then Exit Sub
        InWechsel = True
        If InPeriodenAuswahl Then
            BnSuchenPeriode(3)
            Exit Sub
        End If
        Navigation()
        ' Position is set to Rows.Count, and DataPositionBe then takes whatever position the
        ' binding context accepts, as in the other handlers.
        BindingContext(BeData).Position = BeData.Rows.Count
        DataPositionBe = BindingContext(BeData).Position
        DatensatzÄndern(True, True)
        IsValidObjBeBn()
    End Sub

    ''' <summary>
    ''' Called by each toolbar move outside period mode before the position changes. It commits open
    ''' edits in the three grids and resets FormGeladen and VOKlick before the next record loads.
    ''' </summary>
    Private Sub Navigation()
        grdVorschr.EndEdit()
        grdBeSchl.EndEdit()
        grdWertsicherung.EndEdit()

        FormGeladen = False
        VOKlick = True
    End Sub

    ''' <summary>
    ''' Offers an installment agreement in the tips window, showing the arrears bnRückstand
    ''' formatted as, for example, 1,234.50 for 1234.5. If the user clicks the link, the installment
    ''' tab is opened and the create handler is run with no sender. The tip button is then rebuilt
    ''' with False, and the term-in-months field gets focus.
    ''' </summary>
    Public Overrides Sub tscmdTipp_Click(sender As Object, e As EventArgs)
        MyBase.tscmdTipp_Click(sender, e)
        Dim ratenZvbgMeldung As Boolean = MyBase.LadeTippsUndTricksWindow("Für diesen BN kann eine Ratenvereinbarung " & vbCrLf & "eröffnet werden (Rückstand: " & Format(bnRückstand, "#,##0.00") & " €)", "Hier klicken, um Ratenvereinbarung anzulegen.")
        If ratenZvbgMeldung Then
            TabControl.SelectTab(tabRatenvereinbarung)
            mnuRatenzAnlegen_Click(Nothing, e)
            MyBase.ErstelleTippsUndTricksButton(False)
            inpRzdLaufzeitInMonate.Focus()
        End If
    End Sub

End Class
