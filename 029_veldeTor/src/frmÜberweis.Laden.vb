Imports GlobaleProperties

Partial Public Class frmÜberweis

    Inherits quariRa.hvwStandardForm

#Region "Deklarationen..."

#End Region

#Region "Übernahme von Sonderfunktionen vom Haupthbci-Formular"

    Private Sub frmÜberweis_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            ' Suppresses text-change handling while the fields are filled. Both flags are reset
            ' only at the end of the Try, so after an exception during load they stay set.
            bNoTextChangedEvent = True
            FormGeladen = False
            err.DllName = "veldeTor"
            ' Must be set before the rights check for the empty-table case below.
            userRechteAufsForm = Info.Zugriffsrecht.ÜberwErfassen
            inpUeEmpfObjNr.MaxWert = HvwProperties.hvwProperties.MaxObjNrLength
            inpUeObnr.MaxWert = HvwProperties.hvwProperties.MaxObjNrLength
            SetToolstrip("8,9,10,11,", "8,9,10,11,")
            ' Sets the database paths, so it has to come before every query in SelectsFormLoad and
            ' AeSelect.
            DatenbankConnect()
            ' Must run before AeSelect, which sets cmbSettingsBuchArt.SelectedIndex, and before
            ' BuchArt is used as index for cmbUeBuchArt. Calling it again would add the entries
            ' twice.
            FillUeBuArtCombo() 'Lade die Einträge in das Combo Buchart
            SelectsFormLoad()
            AeSelect()
            BuFelderEnablen()
            SetTabellenVar()
            Adresse = New hvwAdressStamm.hvwAdressObjekt(Info)

            If bBeginnMitNeuer = True Then 'Wenn vom Button "Neu" in Haupt-HBCI aus aufgerufen
                NeueUeberweisung()
                ' Needs the combo entries from FillUeBuArtCombo and BuchArt as read by AeSelect.
                cmbUeBuchArt.SelectedIndex = BuchArt 'Wählt die zuletzt verwendete Bu-Art aus
                DisableComboItems(BuchArt) 'Deaktiviert alle Einträge außer dem in BuchArt angegebenen Eintrag
            Else
                UeSelect()
                DataBindingSetzen()
                ' With no transfers, only users with full access are offered a new one. Declining,
                ' or lacking the rights, leaves the data fields disabled.
                If UeData.Rows.Count = 0 Then 'sind noch keine Überw. vorhanden, 
                    If userRechteAufsForm = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff Then 'falls Rechte vergeben
                        If MsgBox("Es wurden bisher noch keine Überweisungen in Ihrer Datenbank erafsst.  Wollen Sie eine neue Überweisung erstellen?" &
                                    " (alternativ können Sie das auch über den Button 'NEU' in der Button-Leiste durchführen)", MsgBoxStyle.YesNo + MsgBoxStyle.Information,
                                    "Neue Überweisung erstellen?") = MsgBoxResult.Yes Then
                            'Prozedur aufrufen um eine neue UE zu erstellen
                            NeueUeberweisung()
                            cmbUeBuchArt.SelectedIndex = BuchArt 'Wählt die zuletzt verwendete Bu-Art aus
                            DisableComboItems(BuchArt) 'Deaktiviert alle Einträge außer dem in BuchArt angegebenen Eintrag
                        Else
                            DisableControls(False) 'Aufsformular nicht bedienbar machen
                        End If
                    Else
                        DisableControls(False) 'Aufsformular nicht bedienbar machen
                    End If
                Else 'Falls schon Überweisungen vorhanden sind,
                    AnzeigeBearbUeberweisung() 'diese anzeigen
                    ' The visible fields follow the booking type of the transfer at
                    ' DataPositionUe.
                    ChangeControlView(UeData.Rows(DataPositionUe)("UeBuchArt")) 'die angezeigten Felder ändern
                    ObjKanzleiKreditBuAnzeige()
                    PflichtFelderFehler()
                End If
            End If

            AnzeigeVorratUe()
            ' Per the tooltip, entering 3 on an invoice of 200 means 3 percent, so 6 is deducted.
            ' Entering -5 deducts 5.
            InfoSktoToolstrip.SetToolTip(picInfoSkto, "Wenn Sie bei Skonto/Rabatt einen positiven Wert eingeben, " & vbNewLine &
                                     "wird dieser als Prozentsatz vom Rechnungsbetrag gerechnet." & vbNewLine &
                                     "Bei Eingabe eines negativen Wertes (Betrag), " & vbNewLine &
                                     "wird dieser Betrag vom Rechnungsbetrag abgezogen.")
            FormGeladen = True
            bNoTextChangedEvent = False

            'Gibt die Empfängerbezeichnung frei
            inpUeEmpfName.Visible = IsNumeric(inpUeEmpfBankkonr.Text) AndAlso CDec(inpUeEmpfKreditNr.Text) = 0

            'Bei nur Leserecht Felder sperren
            If Info.Zugriffsrecht.ÜberwErfassen = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                'Einstellungen an Buttons und Menüpunkten
                funktionen.nurLesen(Me)
                For Each ctr As Control In grpOptionen.Controls
                    ctr.Enabled = False 'AE deaktivieren
                Next
            End If

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in frmÜberweis_Load"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub DisableControls(ByVal bEnable As Boolean)

        ' Only direct children are changed. A nested GroupBox is skipped, and its own controls are
        ' left as they are.
        For Each obj In Me.grpHausBank.Controls
            If TypeOf obj Is GroupBox Then 'bei Gruppenfeldern nichts machen
            Else
                obj.Enabled = bEnable
            End If
        Next

        For Each obj In Me.grpEmpfaenger.Controls
            If TypeOf obj Is GroupBox Then 'bei Gruppenfeldern nichts machen
            Else
                obj.Enabled = bEnable
            End If
        Next

        For Each obj In Me.grpUeErfasssen.Controls
            If TypeOf obj Is GroupBox Then 'bei Gruppenfeldern nichts machen
            Else
                obj.Enabled = bEnable
            End If
        Next

        For Each obj In Me.grpZusatzTexte.Controls
            If TypeOf obj Is GroupBox Then 'bei Gruppenfeldern nichts machen
            Else
                obj.Enabled = bEnable
            End If
        Next

        For Each obj In Me.grpBuchungsTeil.Controls
            If TypeOf obj Is GroupBox Then 'bei Gruppenfeldern nichts machen
            Else
                obj.Enabled = bEnable
            End If
        Next

        Me.inpUeDurchfMerkmal.Enabled = bEnable 'Einträge zur Merkmalskombo
        Me.SelÜberwNr.Enabled = bEnable 'Einträge der DeleteCmb

        ' Toolbar items 1 to 12 are switched, but item 0 is not. The toolbar needs at least 13
        ' items.
        For i = 1 To 12
            Me.ToolBar.Items.Item(i).Enabled = bEnable 'Buttons der Toolbar
        Next

    End Sub

    Private Sub DatenbankConnect()

        ' Bank codes come from the general database, and all other tables from the client
        ' database.
        BankltzCon.pfad = Info.HvDbPfadAllg
        BankKntCon.pfad = Info.HvDbPfadMand
        KredCon.pfad = Info.HvDbPfadMand
        KkCon.pfad = Info.HvDbPfadMand
        UeCon.pfad = Info.HvDbPfadMand
        UeTxtCon.pfad = Info.HvDbPfadMand
        OoCon.pfad = Info.HvDbPfadMand
        AeCon.pfad = Info.HvDbPfadMand
        GetAdressCon.pfad = Info.HvDbPfadMand
        UeAutoCon.pfad = Info.HvDbPfadMand
        BnCon.pfad = Info.HvDbPfadMand
        HeCon.pfad = Info.HvDbPfadMand
        OoKontenCon.pfad = Info.HvDbPfadMand

    End Sub

#End Region

#Region "Prozeduren im LoadEvent..."

    Private Sub FillUeBuArtCombo()

        ' The index order is the value stored in UeBuchArt and in setting 85: 0 object/office, 1
        ' creditor, 2 creditor automatic. The settings combo has no index 2.
        Me.cmbUeBuchArt.Items.Add("Obj-/Kanzleibuchung") 'in Index 0
        Me.cmbUeBuchArt.Items.Add("Kreditorenbuchung") 'in Index 1
        Me.cmbUeBuchArt.Items.Add("Kreditoren(automatisch)") 'in Index 2
        Me.cmbSettingsBuchArt.Items.Add("Obj-/Kanzleibuchung")
        Me.cmbSettingsBuchArt.Items.Add("Kreditorenbuchung")

    End Sub

    Private Sub DisableComboItems(ByVal selectedDisabledIndex As Integer)

        Try

            ' Both lists are cleared so repeated calls do not pile up earlier entries.
            ' booldisItems gets exactly one entry per combo item, in item order.
            disItems.Clear() 'liste der zu disablenden Items(string)
            booldisItems.Clear() 'liste der disabled items(boolean)

            '1 --> Neue UE
            If bNeuAnlage = True Then

                For intRowindex = 0 To cmbUeBuchArt.Items.Count - 1
                    ' With argument 2, only index 2 (Kreditoren(automatisch)) stays selectable,
                    ' whatever BuchArt holds. Any other argument disables only index 2.
                    If selectedDisabledIndex = 2 Then
                        If Not intRowindex = 2 Then 'fügt zu disenden Item zur Liste hinzu
                            disItems.Add(cmbUeBuchArt.Items(intRowindex).ToString)
                            booldisItems.Add(False)
                        Else
                            booldisItems.Add(True)
                        End If
                    Else
                        If intRowindex = 2 Then
                            disItems.Add(cmbUeBuchArt.Items(intRowindex).ToString)
                            booldisItems.Add(False)
                        Else
                            booldisItems.Add(True)
                        End If
                    End If
                Next

                'übergibt die Liste der zu disablenden Items an das Combo
                Me.cmbUeBuchArt.DisabledItems = disItems

            Else

                'Index der BuArt der gerade angezeigten Überweisung 
                Dim SelectedUeIndex As Integer = UeData.Rows(DataPositionUe).Item("UeBuchArt")

                Select Case UeData.Rows(DataPositionUe).Item("UeBuchArt")

                    Case 0 'Keine Veräderung, da immer GUI'aktiviert

                    Case 1 'Keine Veräderung, da immer GUI'aktiviert

                    Case 2

                End Select

                ' For an existing transfer, only the entry matching its stored UeBuchArt stays
                ' selectable, so its booking type cannot be switched here.
                For intRowindex = 0 To cmbUeBuchArt.Items.Count - 1
                    If Not intRowindex = SelectedUeIndex Then 'fügt zu disenden Item zur Liste hinzu
                        disItems.Add(cmbUeBuchArt.Items(intRowindex).ToString)
                        booldisItems.Add(True)
                    Else
                        booldisItems.Add(False)
                    End If
                Next

                'übergibt die Liste der zu disablenden Items an das Combo
                Me.cmbUeBuchArt.DisabledItems = disItems

            End If

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in DisableComboItems"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub SelectsFormLoad()

        Try

            ' Sql-Befehl deklarieren und dem "SelectCommand" des SqlDataAdapter zuweisen 'aktuell Bankdaten
            BankltzData = BankltzCon.abfrageAusführen("SELECT * FROM AllgBankDaten")
            BankKntData = BankKntCon.abfrageAusführen("SELECT * FROM ÜberwBankdaten ORDER BY BkNr")
            KredData = KredCon.abfrageAusführen("SELECT * FROM AdDaten WHERE AdArtCode = 2 ORDER BY AdNr")
            OoData = OoCon.abfrageAusführen("SELECT ObjNummer, ObjAnschrift, ObjGueltigAbDatum, ObjGueltigBisDatum FROM ObjDaten ORDER BY ObjNummer")
            KkData = KkCon.abfrageAusführen("SELECT KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & Info.Buchungsjahr & " ORDER BY KontoNr")
            ' The inner join leaves out creditors without an address record, so they get no entry
            ' in AdressNamen or KreditorKonten.
            GetAdressData = GetAdressCon.abfrageAusführen("SELECT AdressStamm.ADRName, AdDaten.AdNr, AdDaten.AdBankKto, AdDaten.AdBankKtoBezeich FROM  AdressStamm INNER JOIN AdDaten ON AdressStamm.ADRNummer = AdDaten.AdrNr")

            ' DataView Erstellen
            BankKtoView = New DataView(BankKntData)
            BankKtoView.Sort = "BkNr"
            KreditorView = New DataView(KredData)
            KreditorView.Sort = "AdNr"
            ObjView = New DataView(OoData)
            ObjView.Sort = "ObjNummer"
            BankLtzView = New DataView(BankltzData)
            BankLtzView.Sort = "BaBankleitz"
            SachKtoView = New DataView(KkData)
            SachKtoView.Sort = "KontoNr"

            'Erstmal Combo Füllen
            If BankKntData.Rows.Count > 0 Then 'Wenn Kontendatensätze vorhanden
                FillObjCombo()
            End If

            ' New Hashtables are created on each call, so FillHashTables starts from empty tables.
            CreateHashTables() 'HashTables erestllen
            FillHashTables() 'HashTables füllen

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in SelectsFormLoad"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub FillHashTables()

        Dim i As Integer

        Try

            ' Keys keep their type. BankKonten, AdressNamen and KreditorKonten use Decimal keys,
            ' while Bankleitzahlen, BICs and ObjAdressen use Integer keys. Lookups must use the
            ' same type, because a boxed Integer 5 does not find a Decimal 5 key.
            For i = 0 To BankKntData.Rows.Count - 1
                ' Hashtable.Add throws on a duplicate key. Neither this loop nor those for
                ' Bankleitzahlen, BICs, SachKonten and ObjAdressen check first, so one duplicate
                ' ends the fill at the catch and leaves the later tables partly empty.
                BankKonten.Add(CDec(BankKntData.Rows(i)("BkNr")), BankKntData.Rows(i)("BkBezeich"))
            Next

            'value = bankname als String, key = Bankleitzahl als Integer
            For i = 0 To BankltzData.Rows.Count - 1
                Bankleitzahlen.Add(CInt(BankltzData.Rows(i)("BaBankleitz")), BankltzData.Rows(i)("BaBezeich"))
                BICs.Add(CInt(BankltzData.Rows(i)("BaBankleitz")), BankltzData.Rows(i)("BaBIC"))

                ' Several Bankleitzahlen may share one BIC. Only the first one read is kept for
                ' the reverse lookup.
                If Not BICtoBlz.ContainsKey(BankltzData.Rows(i)("BaBIC").ToString) Then
                    BICtoBlz.Add(BankltzData.Rows(i)("BaBIC").ToString, CInt(BankltzData.Rows(i)("BaBankleitz")))
                End If
            Next

            'value = SachKontonrBezeichnung, key = SachKontonr (aktuell)
            For i = 0 To KkData.Rows.Count - 1
                ' The key is the trimmed account number as text, so lookups must trim too. Only
                ' accounts of the current booking year are loaded.
                SachKonten.Add(Trim(KkData.Rows(i)("KontoNr")).ToString, KkData.Rows(i)("KontoBezeichnung"))
            Next

            'value = ObjektAdresse, key = ObjektNr
            For i = 0 To OoData.Rows.Count - 1
                ObjAdressen.Add(CInt(OoData.Rows(i)("ObjNummer")), OoData.Rows(i)("ObjAnschrift"))
            Next

            For i = 0 To GetAdressData.Rows.Count - 1
                ' Rows without AdNr are skipped. A second row for the same AdNr keeps the first
                ' name, and a bank account used by several creditors maps to the first AdNr read.
                If Not IsDBNull(GetAdressData.Rows(i)("AdNr")) Then
                    If AdressNamen.Contains(CDec(GetAdressData.Rows(i)("AdNr"))) = False Then
                        AdressNamen.Add(CDec(GetAdressData.Rows(i)("AdNr")), GetAdressData.Rows(i)("ADRName"))
                    End If
                    If Not IsDBNull(GetAdressData.Rows(i)("AdBankKto")) Then
                        If Not KreditorKonten.ContainsKey(CDec(GetAdressData.Rows(i)("AdBankKto"))) Then
                            KreditorKonten.Add(CDec(GetAdressData.Rows(i)("AdBankKto")), CDec(GetAdressData.Rows(i)("AdNr")))
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in FillHashTables"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub RefreshHashTables()

        ' AdressNamen is not cleared here, so its entries stay and only AdNr not yet present are
        ' added. The tables are refilled from the DataTables already loaded, and no query is run
        ' again.
        BankKonten.Clear()
        Bankleitzahlen.Clear()
        BICs.Clear()
        SachKonten.Clear()
        ObjAdressen.Clear()
        BICtoBlz.Clear()
        KreditorKonten.Clear()

        FillHashTables()

    End Sub

    Private Sub CreateHashTables()

        BankKonten = New Hashtable 'BankKontonr,BankKontoBezeich
        Bankleitzahlen = New Hashtable 'Bankleitzahlen,BankBezeichnung
        BICs = New Hashtable 'Bankleitzahl, BIC
        SachKonten = New Hashtable 'SachKontonr, SachKontoBezeich
        ObjAdressen = New Hashtable 'ObjektNr,Anschrift
        AdressNamen = New Hashtable
        BICtoBlz = New Hashtable
        KreditorKonten = New Hashtable

    End Sub

    Private Sub AeSelect()

        Dim Einstell As DataRow() 'Array mit den Rows die das Suchkriterium erfüllen 
        Dim rowWerteAe As DataRow

        Try

            ' All five settings are read in one query and then picked out by number from the
            ' DataTable.
            AeData = AeCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 84 OR AllgEinstNr = 85 OR AllgEinstNr = 86 OR AllgEinstNr = 87 OR AllgEinstNr = 88")

            'Einstellung 84: Überweis.Erfassen Buchungen in Überw.erfassen
            Einstell = AeData.Select("AllgEinstNr = 84")
            'Gibt es noch keinen Eintrag in der Tabelle, wird ein neuer Eintrag erstellt
            If Einstell.Count = 0 Then
                ' A missing setting is created with its default and written to the database at
                ' once, so later loads find it.
                rowWerteAe = AeData.NewRow 'Reihe erstellen
                rowWerteAe("AllgEinstNr") = 84
                rowWerteAe("AllgEinstWert") = 1
                rowWerteAe("AllgEinstText") = "Überweis.Erfassen Buchungen in Überw.erfassen"
                AeData.Rows.Add(rowWerteAe) 'Reihe an AeData anfügen
                Me.BindingContext(AeData).EndCurrentEdit() 'Werte an AeData übergeben
                AeCon.update() 'Werte in DB speichern
            Else 'Gibt es Einträge, so werden diese an rowWerteAe übergeben
                rowWerteAe = Einstell(0)
            End If

            ' Only the value 1 turns the option on. Any other number means off.
            If rowWerteAe("AllgEinstWert") = 1 Then
                bBuErfass = True
            Else
                bBuErfass = False
            End If
            optSettingsBuErfass.Checked = bBuErfass

            'Einstellung 85: Überweis.Erfassen BuchArt,1=Kreditoren
            Einstell = AeData.Select("AllgEinstNr = 85")
            'Gibt es noch keinen Eintrag in der Tabelle, wird ein neuer Eintrag erstellt
            If Einstell.Count = 0 Then
                rowWerteAe = AeData.NewRow 'Reihe erstellen
                rowWerteAe("AllgEinstNr") = 85
                rowWerteAe("AllgEinstWert") = 0
                rowWerteAe("AllgEinstText") = "Überweis.Erfassen BuchArt,1=Kreditoren"
                AeData.Rows.Add(rowWerteAe) 'Reihe an AeData anfügen
                Me.BindingContext(AeData).EndCurrentEdit() 'Werte an AeData übergeben
                AeCon.update() 'Werte in DB speichern
            Else 'Gibt es Einträge, so werden diese an rowWerteAe übergeben
                rowWerteAe = Einstell(0)
            End If

            BuchArt = rowWerteAe("AllgEinstWert") '0= Ob-/Kanzleibuchung, 1=Kreditorbuchung, 2="Kreditoren(automatisch)"
            ' cmbSettingsBuchArt has only indices 0 and 1. A stored value of 2 or more throws
            ' here, and the catch then skips settings 86 to 88 and the handler registration.
            cmbSettingsBuchArt.SelectedIndex = rowWerteAe("AllgEinstWert")

            'Einstellungs-Nr 86: Überweis.Erfassen Skonto-Kontonr-Kanzlei(f.Buchart 1)
            Einstell = AeData.Select("AllgEinstNr = 86")
            'Gibt es noch keinen Eintrag in der Tabelle, wird ein neuer Eintrag erstellt
            If Einstell.Count = 0 Then
                rowWerteAe = AeData.NewRow 'Reihe erstellen
                rowWerteAe("AllgEinstNr") = 86
                rowWerteAe("AllgEinstWert") = ""
                rowWerteAe("AllgEinstText") = "Überweis.Erfassen Skonto-Kontonr-Kanzlei(f.Buchart 1)"
                AeData.Rows.Add(rowWerteAe) 'Reihe an AeData anfügen
                Me.BindingContext(AeData).EndCurrentEdit() 'Werte an AeData übergeben
                AeCon.update() 'Werte in DB speichern
            Else 'Gibt es Einträge, so werden diese an rowWerteAe übergeben
                rowWerteAe = Einstell(0)
            End If

            ' Text settings stored as NULL are shown as an empty field.
            If IsDBNull(rowWerteAe("AllgEinstWert")) Then
                AeSkontoKontoNrKanzl = ""
            Else
                AeSkontoKontoNrKanzl = rowWerteAe("AllgEinstWert")
            End If

            inpSkontoKontoNrKanzl.Text = AeSkontoKontoNrKanzl

            'Einstellungs-Nr 87: Überweis.Erfassen Skonto-Kontonr-Objekte(f.Buchart 1)
            Einstell = AeData.Select("AllgEinstNr = 87")
            'Gibt es noch keinen Eintrag in der Tabelle, wird ein neuer Eintrag erstellt
            If Einstell.Count = 0 Then
                rowWerteAe = AeData.NewRow 'Reihe erstellen
                rowWerteAe("AllgEinstNr") = 87
                rowWerteAe("AllgEinstWert") = ""
                rowWerteAe("AllgEinstText") = "Überweis.Erfassen Skonto-Kontonr-Objekte(f.Buchart 1)"
                AeData.Rows.Add(rowWerteAe) 'Reihe an AeData anfügen
                Me.BindingContext(AeData).EndCurrentEdit() 'Werte an AeData übergeben
                AeCon.update() 'Werte in DB speichern
            Else 'Gibt es Einträge, so werden diese an rowWerteAe übergeben
                rowWerteAe = Einstell(0)
            End If

            If IsDBNull(rowWerteAe("AllgEinstWert")) Then
                AeSkontoKontonrObj = ""
            Else
                AeSkontoKontonrObj = rowWerteAe("AllgEinstWert")
            End If

            inpSkontoKontoNrObj.Text = AeSkontoKontonrObj

            'Einstellungs-Nr 88: Überweis.Erfassen Ub-Felder 1-3 nicht löschen(vorschlagen)
            Einstell = AeData.Select("AllgEinstNr = 88")
            'Gibt es noch keinen Eintrag in der Tabelle, wird ein neuer Eintrag erstellt
            If Einstell.Count = 0 Then
                rowWerteAe = AeData.NewRow 'Reihe erstellen
                rowWerteAe("AllgEinstNr") = 88
                rowWerteAe("AllgEinstWert") = 1
                rowWerteAe("AllgEinstText") = "Überweis.Erfassen Ub-Felder 1-3 nicht löschen(vorschlagen)"
                AeData.Rows.Add(rowWerteAe) 'Reihe an AeData anfügen
                Me.BindingContext(AeData).EndCurrentEdit() 'Werte an AeData übergeben
                AeCon.update() 'Werte in DB speichern
            Else 'Gibt es Einträge, so werden diese an rowWerteAe übergeben
                rowWerteAe = Einstell(0)
            End If

            bFelderÜbernehmen = rowWerteAe("AllgEinstWert")
            optSettingsFelderÜbern.Checked = bFelderÜbernehmen

            ' The handlers are attached only during load and only after the values above are set,
            ' so loading does not trigger AeSpeichern. On a later call they are already attached,
            ' and setting the values fires AeSpeichern.
            If FormGeladen = False Then
                'Textänderungen bei den Settingsfelders des Formulars --> DB updaten
                AddHandler optSettingsBuErfass.CheckedChanged, AddressOf AeSpeichern
                AddHandler cmbSettingsBuchArt.SelectedIndexChanged, AddressOf AeSpeichern
                AddHandler inpSkontoKontoNrKanzl.TextChanged, AddressOf AeSpeichern
                AddHandler inpSkontoKontoNrObj.TextChanged, AddressOf AeSpeichern
                AddHandler optSettingsFelderÜbern.CheckedChanged, AddressOf AeSpeichern
            End If

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in AeSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region

End Class
