''' <summary>
''' Auswahl für Druck- und Verarbeitungsläufe: je Ebene (Objekt bzw. Adresse, Auftrag oder Konto; Bestandseinheit bzw.
''' Konto oder Hauseigentümer; Bestandnehmer) ein Bereich von–bis, oder eine Liste von Einträgen "Obj/Be/Bn", deren Teile
''' eine Nummer "n" oder ein Bereich "n-m" sind (wie die Mehrfachauswahl der Auswahlhilfen sie liefert). getTable liest
''' SelectKlausel bzw. TabellenBezeichner aus der Mandantendatenbank, eingeschränkt auf die Spalten ObjBezeichner,
''' BeBezeichner und BnBezeichner, ergänzt um ZusatzParameter und OrderParamter. Bei falscher Eingabe meldet sie das und
''' gibt Nothing zurück.
''' </summary>
Public Class Auswahl
    Inherits UserControl

    ''' <summary>Die Ebenen der Auswahl; die Namen der Aufrufer stehen je Wert beisammen.</summary>
    Public Enum EAuswahlArt
        ' nur Objekte
        Objekt = 0
        ''' <summary>
        ''' Every alias shares the numeric value of its group, so any name in a group gives the same
        ''' layout and rows; Stufen and the label choice in Anordnen go only by the values 0 to 5.
        ''' </summary>
        objekte = 0
        ohne = 0
        ObjektOhneBesitzer = 0
        AlleListen = 0
        ObjBlatt = 0
        AuswahlNachTabelle = 0
        Mandaten = 0
        Auftrag_ohneBN = 0
        Debitorauswahl = 0
        ' Objekte und Bestandseinheiten
        Be = 1
        andere = 1
        ObjBndesBeBn = 1
        Heizungsbetriebsmittel = 1
        Objekte_Bestandseinheiten = 1
        Abrechnung = 1
        ObjektAuswahl = 1
        SammelBes = 1
        Bezeichner = 1
        Objekt_Bestandseinheit_Bestandnehmer = 1
        Einzeln = 1
        Bestandseinheiten = 1
        Beauswahl = 1
        BestImBuJahr = 1
        BesitzerEinzel = 1
        ObjBeNrn = 1
        Abr = 1
        BestandnehmerObjekte = 1
        msMietVerknüpfung = 1
        AuswahlBeJn = 1
        ' Objekte, Bestandseinheiten und Bestandnehmer
        Bestandnehmer = 2
        Details = 2
        m = 2
        rbtZinsliste = 2
        ' Objekte und Sachkonten
        SachKontenAuswahl = 3
        InnerhalbSachkonten = 3
        OBJBEKTO = 3
        ' Adressen der Subverwaltung und Sachkonten
        SubVerwaltung = 4
        InnerhalbSubVerwaltung = 4
        ' nach Adressnummer
        adressen = 5
        ProAdrNr = 5
        eAdrNr = 5
        Einzel = 5
        Mieter = 5
        DruckAdresseAlle = 5
        Herausgabe = 5
        EigtAuswl = 5
        VermieterAdessNr = 5
        Firma = 5
        Vermieter = 5
        Beinheit = 5
        AuswahlPerAdrNr = 5
        NurAktuelle = 5
        Leerstehung = 5
        rbtBNrAskReport = 5
        Bnr = 5
    End Enum

    Public Enum EEingabeArt
        Standard
        AlleWerte
        AuswahlListe
        BEDs
        BeBn
        Bereich
        Bes
        BestandnehmerdatenAuswahl
        Bestandseinheit
        Checkboxen
        EinzelAuswahl
        HEBeBn
        KeineSubs
        Listbox
        Liste
        Mehrere
        MehrereBereiche
        MehrereObjekteEinzeln
        Mit_ListenAuswahl
        Nummer
        ObjBeListe
        ObjBn
        ObjektBnEinheit
        ObjektNr_BeNr
        ObjekteUndBesitzer
        Ohne
        Sachkonten
        Suchen
        Tabelle
        Text
        Umsatzart_ja
        VonBis
        m
        ueberleitung
        von_bis_Feld
    End Enum

    ''' <summary>Aufwandsarten der Beiblatt-Jahresdaten (HeBeiblAufwArt, BeiblAufwArt).</summary>
    Public Enum EAufwArt
        Instandsetz = 2
        Rücklage = 5
    End Enum

    Public Property TabellenBezeichner As String = ""
    ''' <summary>
    ''' When set, this replaces both TabellenBezeichner and the Salden query; if it ends in WHERE or
    ''' AND (any case) or in "(", the condition is appended directly, otherwise " WHERE" is added
    ''' first.
    ''' </summary>
    Public Property SelectKlausel As String = ""
    ''' <summary>
    ''' The value "LEER" makes Spalte use ObjNummer, but the objListe path of getTable writes
    ''' ObjBezeichner as it stands.
    ''' </summary>
    Public Property ObjBezeichner As String = ""
    Public Property BeBezeichner As String = ""
    Public Property BnBezeichner As String = ""
    ''' <summary>
    ''' Appended as it stands when it starts with AND, OR, GROUP, HAVING or ORDER followed by a
    ''' space; any other text is joined with " AND ".
    ''' </summary>
    Public Property ZusatzParameter As String = ""
    ''' <summary>
    ''' Always appended after a space, even when empty; only the Salden query with no SelectKlausel
    ''' gets the default order SsObjNr, SsKontoNr.
    ''' </summary>
    Public Property OrderParamter As String = ""
    Public Property DatumBezeichnerAb As String = ""
    Public Property DatumBezeichnerBis As String = ""
    Public Property AbDatumEnabled As Boolean
    Public Property BisDatumEnabled As Boolean
    ''' <summary>
    ''' Anordnen reads this and the other layout flags, so a change shows only at its next run
    ''' (init, OnLoad or setting AuswahlArt).
    ''' </summary>
    Public Property AuftragJN As Boolean
    Public Property DebitorKontoAuszug As Boolean
    Public Property KreditorKontoAuszug As Boolean
    Public Property DebsAlsBe As Boolean
    Public Property KredsAlsBe As Boolean
    Public Property HesAlsBe As Boolean
    ''' <summary>
    ''' Makes level 1 a text column unless bSaldenListeSachkonten is 3, selects the Saldenlisten
    ''' variant in Spalte, and makes Auswahlhilfe open frmObjekte instead of frmBeBn.
    ''' </summary>
    Public Property SachkontenAlsBe As Boolean
    ''' <summary>
    ''' Forces a single level in Stufen, whatever AuswahlArt is, and quotes level 0 values as text.
    ''' </summary>
    Public Property SachkontenAuswahl As Boolean
    ''' <summary>
    ''' Used only when SelectKlausel is empty; getTable then builds the Salden query for the year
    ''' PerDatumBuchungsjahr.
    ''' </summary>
    Public Property SachkontenDruck As Boolean
    Public Property SubBn As Boolean
    Public Property Fix6StellenErlauben As Boolean
    ''' <summary>Ohne diese Einstellung steht die Bestandseinheit 0 für das ganze Objekt (0er-Eintrag).</summary>
    Public Property ObjBeMit0erHeBeNr As Boolean
    ''' <summary>Jahr der Salden, die SachkontenDruck liest.</summary>
    Public Property PerDatumBuchungsjahr As Short
    Public Property EingabeArt As EEingabeArt

    ''' <summary>
    ''' For address levels (AuswahlArt 4 or 5), Auswahlhilfe opens the owner dialog instead of the
    ''' address dialog.
    ''' </summary>
    Public heAdressen As Boolean
    Public bZinsliste As Boolean
    Public bSachkontenSammelObj As Boolean
    ''' <summary>getTable setzt es, wenn die Auswahl 0er-Einträge hält.</summary>
    Public b0erFlag As Boolean
    ''' <summary>
    ''' Saldenlisten-Variante der Sachkonten: 0, 1 Objekt/Konto (getTable wählt die Objekte), 2 Konto/Objekt über
    ''' ObjKanzleiKontenstamm.KontoNr, 3 Konto/Objekt über AdDaten.AdNr (getTable wählt die Konten); die Gegenseite liefert
    ''' auswObjekt.ktoSelectString. -1 (nicht gesetzt): beide Ebenen.
    ''' </summary>
    Public bSaldenListeSachkonten As Integer = -1
    ''' <summary>
    ''' Holds a back reference to this control and reads Einträge on every access, so its values
    ''' always follow the current input.
    ''' </summary>
    Public ReadOnly auswObjekt As AuswahlObjekte

    ''' <summary>
    ''' Must be set through init before getTable or Auswahlhilfe, which dereference it; Melden
    ''' checks it for Nothing and stays silent without it.
    ''' </summary>
    Private info As hvwZwInfo.hvwZwInfo
    ''' <summary>
    ''' Replaced by each getTable call; DbUpdate works on this connection, so it needs an earlier
    ''' getTable.
    ''' </summary>
    Private db As hvwDBCon.hvwDBConNET
    Private art As EAuswahlArt
    ''' <summary>
    ''' Remembers the level set before the address checkbox switched to adressen, so unchecking
    ''' restores it.
    ''' </summary>
    Private artVorAdresse As EAuswahlArt
    Private nachAdrNr As Boolean
    ''' <summary>
    ''' Index 0 is the object (or address, order, account) level, 1 the Be level, 2 the Bn level;
    ''' every per-level loop uses these positions.
    ''' </summary>
    Private ReadOnly zeile(2) As Panel, lbl(2) As Label, txtVon(2) As TextBox, txtBis(2) As TextBox
    Private ReadOnly lstAuswahl As New ListBox With {.Name = "lstAuswahl", .Location = New Point(330, 4), .Size = New Size(125, 56)}
    Private WithEvents cmdHinzu As New Button With {.Name = "cmdHinzu", .Text = "Hinzufügen", .Location = New Point(330, 62), .Width = 125}
    Private WithEvents cmdEntfernen As New Button With {.Name = "cmdEntfernen", .Text = "Entfernen", .Location = New Point(330, 90), .Width = 125}
    ''' <summary>
    ''' Stays hidden until AuswahlNachAdrNr is set to True.
    ''' </summary>
    Private WithEvents chkAdrNr As New CheckBox With {.Name = "chkAdrNr", .Text = "Auswahl nach Adressnummer", .Location = New Point(4, 88), .AutoSize = True, .Visible = False}

    Public Sub New()
        For i = 0 To 2
            lbl(i) = New Label With {.Location = New Point(0, 4), .Size = New Size(120, 20)}
            txtVon(i) = New TextBox With {.Name = "txtVon" & i, .Location = New Point(125, 0), .Width = 80}
            txtBis(i) = New TextBox With {.Name = "txtBis" & i, .Location = New Point(235, 0), .Width = 80}
            ' Rows sit 27 pixels apart: y = 4, 31 and 58 for levels 0, 1 and 2.
            zeile(i) = New Panel With {.Location = New Point(4, 4 + 27 * i), .Size = New Size(320, 24)}
            zeile(i).Controls.AddRange({lbl(i), txtVon(i), New Label With {.Text = "bis", .Location = New Point(208, 4), .Width = 25}, txtBis(i)})
        Next
        Controls.AddRange(zeile)
        Controls.AddRange({lstAuswahl, cmdHinzu, cmdEntfernen, chkAdrNr})
        Size = New Size(600, 126)
        ' Created after the controls exist, because AuswahlObjekte reads the list and fields
        ' through Einträge.
        auswObjekt = New AuswahlObjekte(Me)
        Anordnen()
    End Sub

    Public Property AuswahlArt As EAuswahlArt
        Get
            Return art
        End Get
        Set(value As EAuswahlArt)
            art = value
            ' Setting Checked raises CheckedChanged; the handler returns at once because the box
            ' already matches art, so this setter does not run again.
            chkAdrNr.Checked = (value = EAuswahlArt.adressen)
            Anordnen()
        End Set
    End Property

    ''' <summary>Bietet die Auswahl nach Adressnummer an (AuswahlArt adressen).</summary>
    Public Property AuswahlNachAdrNr As Boolean
        Get
            Return nachAdrNr
        End Get
        Set(value As Boolean)
            nachAdrNr = value
            chkAdrNr.Visible = value
        End Set
    End Property

    Public Sub init(Info As hvwZwInfo.hvwZwInfo)
        Me.info = Info
        Anordnen()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        Anordnen()
        MyBase.OnLoad(e)
    End Sub

    Private Sub Anordnen()
        For i = 0 To 2
            zeile(i).Visible = i < Stufen()
        Next
        ' Values 4 and 5 (SubVerwaltung, adressen) label level 0 "Adresse"; below them,
        ' SachkontenAuswahl comes before AuftragJN.
        lbl(0).Text = If(AuswahlArt >= EAuswahlArt.SubVerwaltung, "Adresse", If(SachkontenAuswahl, "Konto", If(AuftragJN, "Auftrag", "Objekt"))) & " von"
        lbl(1).Text = If(SachkontenAlsBe, "Konto", If(HesAlsBe, "Hauseigentümer", "Bestandseinheit")) & " von"
        lbl(2).Text = "Bestandnehmer von"
    End Sub

    Private Function Stufen() As Integer
        ' The array is indexed by the enum value: 0→1 level, 1→2, 2→3, 3→2, 4→2, 5→1;
        ' SachkontenAuswahl overrides this to 1.
        Return If(SachkontenAuswahl, 1, {1, 2, 3, 2, 2, 1}(AuswahlArt))
    End Function

    Private Sub chkAdrNr_CheckedChanged(sender As Object, e As EventArgs) Handles chkAdrNr.CheckedChanged
        ' Returns when the box already matches the current art, which ends the round trip started
        ' by the AuswahlArt setter.
        If chkAdrNr.Checked = (art = EAuswahlArt.adressen) Then Return
        If chkAdrNr.Checked Then artVorAdresse = art
        AuswahlArt = If(chkAdrNr.Checked, EAuswahlArt.adressen, artVorAdresse)
    End Sub

    Private Sub cmdHinzu_Click(sender As Object, e As EventArgs) Handles cmdHinzu.Click
        ' Empty fields add nothing; other input is added only if Zerlegen accepts it, so the list
        ' holds only valid entries until setAuswahlListe or Auswahlhilfe adds unchecked ones.
        Dim eintrag = FeldEintrag()
        If eintrag = "" Then Return
        If Zerlegen(eintrag) Is Nothing Then Melden("Ungültige Auswahl: " & eintrag) Else lstAuswahl.Items.Add(eintrag)
    End Sub

    Private Sub cmdEntfernen_Click(sender As Object, e As EventArgs) Handles cmdEntfernen.Click
        If lstAuswahl.SelectedIndex >= 0 Then lstAuswahl.Items.RemoveAt(lstAuswahl.SelectedIndex)
    End Sub

    ''' <summary>Trägt eine gewählte Nummer als Bereich der ersten Ebene ein.</summary>
    Public Sub AuswahlSetzen(nummer As Object)
        ' Sets both bounds to the same value, so FeldEintrag yields a single number; the fields
        ' count only while the list is empty.
        txtVon(0).Text = CStr(nummer)
        txtBis(0).Text = CStr(nummer)
    End Sub

    Public Function getAuswahlListe() As ListBox.ObjectCollection
        ' Returns the live collection, so changes made through it affect the next getTable.
        Return lstAuswahl.Items
    End Function

    Public Sub setAuswahlListe(liste As IEnumerable)
        lstAuswahl.Items.Clear()
        For Each eintrag In liste
            lstAuswahl.Items.Add(eintrag)
        Next
    End Sub

    ''' <summary>Öffnet die Auswahlhilfe der ersten sichtbaren Ebene; gewählte Objekte bzw. Be kommen in die Liste.</summary>
    Public Sub Auswahlhilfe()
        If AuswahlArt >= EAuswahlArt.SubVerwaltung AndAlso heAdressen Then
            Using hilfe As New hvwAuswahlhilfen.frmHauseigentuemer
                hilfe.init(info)
                hilfe.ShowDialog()
                ' A negative number is taken as "nothing chosen".
                If hilfe.ausgewAdrNr >= 0 Then AuswahlSetzen(hilfe.ausgewAdrNr)
            End Using
        ElseIf AuswahlArt >= EAuswahlArt.SubVerwaltung Then
            Using hilfe As New hvwAuswahlhilfen.frmAdressen
                hilfe.init(info)
                hilfe.ShowDialog()
                If hilfe.ausgewählteObjNummer >= 0 Then AuswahlSetzen(hilfe.ausgewählteObjNummer)
            End Using
        ElseIf SachkontenAuswahl Then
            Using hilfe As New hvwAuswahlhilfen.frmKonten(info.Buchungsjahr)
                hilfe.init(info)
                hilfe.ShowDialog()
                If hilfe.ausgewählteNummer <> "" Then AuswahlSetzen(hilfe.ausgewählteNummer)
            End Using
        Else
            ' frmBeBn is used when level 1 is shown and is not an account level; its entries go
            ' into the list unchecked, and Einträge validates them later.
            Using hilfe As hvwAuswahlhilfen.frmBase = If(Spalte(1) <> "" AndAlso Not SachkontenAlsBe, New hvwAuswahlhilfen.frmBeBn, New hvwAuswahlhilfen.frmObjekte)
                hilfe.MultiSelect = True
                hilfe.init(info)
                hilfe.ShowDialog()
                For Each eintrag In hilfe.lstOfObjekte
                    lstAuswahl.Items.Add(eintrag)
                Next
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Liest die gewählten Zeilen. objListe ersetzt die Auswahl durch diese Nummern in ObjBezeichner (Objekte der
    ''' gewählten Adressen).
    ''' </summary>
    Public Function getTable(Optional vonDatum As Date = Nothing, Optional bisDatum As Date = Nothing, Optional objListe As List(Of Integer) = Nothing) As DataTable
        Dim wo As String
        If objListe IsNot Nothing Then
            ' An empty list gives "1 = 0" and so no rows; this path skips Bedingungen, so b0erFlag
            ' is not touched.
            wo = If(objListe.Count = 0, "1 = 0", ObjBezeichner & " IN (" & String.Join(", ", objListe) & ")")
        Else
            wo = Bedingungen()
            ' Nothing means Einträge already reported the invalid entry.
            If wo Is Nothing Then Return Nothing
        End If
        Dim sql = SelectKlausel.Trim
        If sql = "" AndAlso SachkontenDruck Then
            ' SubVerwaltung reads the sub-administration balances; the built query ends in "AND",
            ' so the next step adds no WHERE.
            Dim salden = If(AuswahlArt = EAuswahlArt.SubVerwaltung, "SubObjKanzleiSalden", "ObjKanzleiSalden")
            sql = "SELECT * FROM (" & salden & " LEFT JOIN ObjDaten ON " & salden & ".SsObjNr = ObjDaten.ObjNummer) INNER JOIN ObjKanzleiKontenstamm ON (" &
                  salden & ".SsKontoNr = ObjKanzleiKontenstamm.KontoNr AND " & salden & ".SsJJ = ObjKanzleiKontenstamm.KontoJJ) WHERE SsJJ = " & PerDatumBuchungsjahr & " AND"
        ElseIf sql = "" Then
            sql = "SELECT * FROM " & TabellenBezeichner
        End If
        ' A clause ending in "WHERE (" takes the condition inside the bracket.
        Dim klammer = sql.EndsWith("(")
        ' Example: "SELECT * FROM T WHERE (" becomes "SELECT * FROM T WHERE ( (cond))"; "SELECT *
        ' FROM T" becomes "SELECT * FROM T WHERE (cond)".
        If Not (klammer OrElse sql.ToUpper.EndsWith("WHERE") OrElse sql.ToUpper.EndsWith("AND")) Then sql &= " WHERE"
        ' An empty condition selects everything through "1 = 1", which keeps the WHERE or AND
        ' valid.
        sql &= " " & If(wo = "", "1 = 1", wo) & If(klammer, ")", "")
        Dim zusatz = ZusatzParameter.Trim
        ' The trailing space in each keyword means "ORDER BY x" counts as a continuation but
        ' "ORDERS" does not.
        Dim anschluss = {"AND ", "OR ", "GROUP ", "HAVING ", "ORDER "}.Any(Function(w) zusatz.ToUpper.StartsWith(w))
        If zusatz <> "" Then sql &= If(anschluss, " ", " AND ") & zusatz
        sql &= If(OrderParamter = "" AndAlso SelectKlausel.Trim = "" AndAlso SachkontenDruck, " ORDER BY SsObjNr, SsKontoNr", " " & OrderParamter)
        ' A new connection is made on each call, using the client database path from info.
        db = New hvwDBCon.hvwDBConNET With {.pfad = info.HvDbPfadMand}
        Return db.abfrageAusführen(sql)
    End Function

    ''' <summary>Führt eine SelectKlausel aus, die selbst schreibt (SELECT … INTO, INSERT INTO … SELECT).</summary>
    Public Sub workTable(vonDatum As Date, bisDatum As Date)
        ' The returned table is discarded, so this is useful only for clauses whose effect is the
        ' write itself.
        getTable(vonDatum, bisDatum)
    End Sub

    ''' <summary>Speichert die Änderungen an der zuletzt mit getTable gelesenen Tabelle.</summary>
    Public Sub DbUpdate()
        db.update()
    End Sub

    ''' <summary>WHERE-Klausel über die gewählten Adressnummern (erste Ebene); leer, wenn sie nichts einschränkt.</summary>
    Public Function GetAdressListe(spalte As String, Optional tabelle As String = Nothing) As String
        ' Nothing (input already reported) and open ranges both give "", meaning no restriction.
        Dim liste = Einträge()
        If liste Is Nothing Then Return ""
        If Not String.IsNullOrEmpty(tabelle) Then spalte = tabelle & "." & spalte
        Dim oder = liste.Select(Function(e) Bedingung(spalte, e(0), False)).ToList()
        ' An entry with no bound on level 0 leaves the whole list unrestricted. Example: "5-7" and
        ' "9" give "WHERE ((col >= 5 AND col <= 7) OR (col = 9))".
        If oder.Contains("") Then Return ""
        Return "WHERE (" & String.Join(" OR ", oder.Select(Function(b) "(" & b & ")")) & ")"
    End Function

    ''' <summary>Ob die Auswahl das Objekt als 0er-Eintrag (Bestandseinheit 0) hält.</summary>
    Public Function IstNullerObjekteAufZinsliste(ObjNr As Integer) As Boolean
        Dim liste = Einträge()
        ' Matches by object range only, so an entry "3-8/0" holds objects 3 through 8.
        Return liste IsNot Nothing AndAlso liste.Any(Function(e) IstNuller(e) AndAlso Enthält(e(0), ObjNr))
    End Function

    ''' <summary>Die Bedingung über alle Einträge; "" wählt alles, Nothing bei ungültiger Eingabe.</summary>
    Private Function Bedingungen() As String
        Dim liste = Einträge()
        If liste Is Nothing Then Return Nothing
        Dim oder As New List(Of String)
        For Each e In liste
            ' Bedingungen only ever sets this to True and does not clear it.
            If IstNuller(e) Then b0erFlag = True
            Dim und As New List(Of String)
            For i = 0 To 2
                ' For a 0er entry the Be condition is dropped, so the whole object is selected;
                ' hidden levels give "" through Spalte.
                Dim b = If(i = 1 AndAlso IstNuller(e), "", Bedingung(Spalte(i), e(i), IstText(i)))
                If b <> "" Then und.Add(b)
            Next
            ' An entry with no condition on any level means every row, so the whole result is ""
            ' and the other entries no longer matter. Example: "3-5/2" gives "((Obj >= 3 AND Obj
            ' <= 5 AND Be = 2))".
            If und.Count = 0 Then Return ""
            oder.Add("(" & String.Join(" AND ", und) & ")")
        Next
        Return "(" & String.Join(" OR ", oder) & ")"
    End Function

    ''' <summary>Die Spalte einer Ebene, "" wenn die Ebene nicht gezeigt wird oder in der Saldenlisten-Variante nicht gilt.</summary>
    Private Function Spalte(ebene As Integer) As String
        ' Levels beyond Stufen never restrict, even when their text fields still hold values.
        If ebene >= Stufen() Then Return ""
        Dim variante = If(SachkontenAlsBe, bSaldenListeSachkonten, -1)
        Select Case ebene
            Case 0
                ' Variants 2 and 3 take the objects from ktoSelectString, variants 0 and 1 take
                ' the accounts, so each side leaves out the level the other supplies.
                If variante = 2 OrElse variante = 3 Then Return ""
                Return If(ObjBezeichner = "LEER", "ObjNummer", ObjBezeichner)
            Case 1
                If variante = 0 OrElse variante = 1 Then Return ""
                Return If(variante = 3, "AdNr", BeBezeichner)
            Case Else
                Return BnBezeichner
        End Select
    End Function

    ''' <summary>Kontonummern stehen als Text in der Datenbank.</summary>
    Private Function IstText(ebene As Integer) As Boolean
        Return (ebene = 0 AndAlso SachkontenAuswahl) OrElse (ebene = 1 AndAlso SachkontenAlsBe AndAlso bSaldenListeSachkonten <> 3)
    End Function

    Private Function IstNuller(e As String()()) As Boolean
        ' A text comparison, so only a Be part of exactly "0" counts; "00" does not.
        Return Not ObjBeMit0erHeBeNr AndAlso e(1)(0) = "0" AndAlso e(1)(1) = "0"
    End Function

    Friend Shared Function Enthält(bereich As String(), nummer As Object) As Boolean
        ' An empty bound is open; Val compares numbers, so "007" lies in the range 5 to 10.
        Return (bereich(0) = "" OrElse Val(nummer) >= Val(bereich(0))) AndAlso (bereich(1) = "" OrElse Val(nummer) <= Val(bereich(1)))
    End Function

    Friend Shared Function Bedingung(spalte As String, bereich As String(), text As Boolean) As String
        If spalte = "" Then Return ""
        Dim wert = Function(nummer As String) If(text, "'" & nummer & "'", nummer)
        ' Equal bounds give a single "="; one empty bound gives a one-sided comparison, and both
        ' empty give "" (no restriction).
        If bereich(0) <> "" AndAlso bereich(0) = bereich(1) Then Return spalte & " = " & wert(bereich(0))
        Dim teile As New List(Of String)
        If bereich(0) <> "" Then teile.Add(spalte & " >= " & wert(bereich(0)))
        If bereich(1) <> "" Then teile.Add(spalte & " <= " & wert(bereich(1)))
        Return String.Join(" AND ", teile)
    End Function

    ''' <summary>Die Einträge der Liste, ohne sie die Eingabefelder als ein Eintrag; Nothing bei ungültiger Eingabe.</summary>
    Friend Function Einträge() As List(Of String()())
        ' A non-empty list wins, and the fields are then ignored; otherwise the fields count as
        ' one entry.
        Dim texte = If(lstAuswahl.Items.Count > 0, lstAuswahl.Items.Cast(Of Object).Select(Function(o) CStr(o)), {FeldEintrag()})
        Dim liste As New List(Of String()())
        For Each t In texte
            Dim e = Zerlegen(t)
            ' The first invalid entry is reported and stops the whole read, so no partial
            ' selection is used.
            If e Is Nothing Then
                Melden("Ungültige Auswahl: " & t)
                Return Nothing
            End If
            liste.Add(e)
        Next
        Return liste
    End Function

    Private Function FeldEintrag() As String
        ' Equal bounds give one number, and only one filled bound gives an open range: von 5, bis
        ' empty gives "5-"; von 3, bis 8 gives "3-8"; two empty fields give "".
        Dim teile = Enumerable.Range(0, Stufen()).Select(Function(i) If(txtVon(i).Text.Trim = txtBis(i).Text.Trim, txtVon(i).Text.Trim, txtVon(i).Text.Trim & "-" & txtBis(i).Text.Trim))
        ' Removes only empty trailing levels: "3-8//" becomes "3-8", but "3//7" keeps its empty
        ' middle level.
        Return String.Join("/", teile).TrimEnd("/"c)
    End Function

    ''' <summary>"Obj/Be/Bn" mit Teilen "n", "n-m", "n-" oder "-m" in je {von, bis}; Nothing, wenn ein Teil keine Nummer oder von größer als bis ist.</summary>
    Private Shared Function Zerlegen(eintrag As String) As String()()
        Dim teile = eintrag.Split("/"c)
        Dim e(2)() As String
        For i = 0 To 2
            ' Missing levels become {"", ""}; a single number n gives {n, n}, since the first and
            ' last pieces of the split are the same.
            Dim b = If(i < teile.Length, teile(i), "").Split("-"c)
            e(i) = {b(0).Trim, b(b.Length - 1).Trim}
            ' Only digits are allowed after trimming, and empty bounds pass; "1-2-3" and "a" are
            ' rejected. Parts after the third are ignored.
            If b.Length > 2 OrElse e(i).Any(Function(x) Not x.All(Function(c) c >= "0"c AndAlso c <= "9"c)) Then Return Nothing
            ' A reversed range such as "12-3" is rejected, while open ranges are never compared.
            If e(i)(0) <> "" AndAlso e(i)(1) <> "" AndAlso Val(e(i)(0)) > Val(e(i)(1)) Then Return Nothing
        Next
        Return e
    End Function

    Private Sub Melden(text As String)
        ' Without info or a NotifyService the message is dropped; otherwise it shows as an error
        ' balloon for 5000 ms.
        If info IsNot Nothing AndAlso info.NotifyService IsNot Nothing Then info.NotifyService.ShowBalloonTip(5000, "Fehler", text, ToolTipIcon.Error)
    End Sub
End Class
