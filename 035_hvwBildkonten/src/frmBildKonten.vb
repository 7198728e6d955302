Imports JetOleDb

''' <summary>
''' Bildkonto: die Buchungen eines Kontos mit laufendem Saldo. Die abgeleiteten Forms legen über init die
''' Buchungsart fest, beschriften die Auswahlfelder und geben mit _kontoArt die Saldofarben vor.
''' </summary>
Public MustInherit Class frmBildKonten

    Public Enum BildkontenArt
        BnBu
        SubBnBu
        HeBu
        DebBu
        KredBu
        HauptVerw
        ''' <summary>
        ''' Sachkonten is only a second name for HauptVerw. Both, and SubSachBu, are handled by the
        ''' Case Else in KontoAnzeigen.
        ''' </summary>
        Sachkonten = HauptVerw
        SubSachBu
    End Enum

    ''' <summary>
    ''' For Sachkonten, StammAnzeigen sets this from KontoAbschlArt on each display. While it is
    ''' Nothing, SaldoFarbe returns black.
    ''' </summary>
    Protected _kontoArt As Konto
    ''' <summary>
    ''' _art is set once in init and decides which tables KontoAnzeigen reads.
    ''' </summary>
    Private _art As BildkontenArt

    Public MustOverride ReadOnly Property SollSaldoText As String
    Public MustOverride ReadOnly Property HabenSaldoText As String

    ' Eine geänderte Auswahl zeigt ein schon offenes Bildkonto gleich neu an.
    Public Property AuswObjNr As Integer
        Get
            ' Val returns 0 for empty or non-numeric text.
            Return Val(SelObjNr.Text)
        End Get
        Set(value As Integer)
            SelObjNr.Text = value
            ' A form that is not yet visible is only filled in. Its Load handler displays the
            ' account later.
            If Visible Then KontoAnzeigen()
        End Set
    End Property

    Public Property AuswKtoNr As Decimal
        Get
            Return Val(SelKtoNr.Text)
        End Get
        Set(value As Decimal)
            SelKtoNr.Text = value
            If Visible Then KontoAnzeigen()
        End Set
    End Property

    Public Property AuswBnNr As Integer
        Get
            Return Val(SelBnNr.Text)
        End Get
        Set(value As Integer)
            SelBnNr.Text = value
            If Visible Then KontoAnzeigen()
        End Set
    End Property

    ''' <summary>
    ''' KtoNr ist je nach Art die BeNr, HeNr, Debitoren-/Kreditorennummer oder das Sachkonto; 0 lässt das Feld leer.
    ''' </summary>
    Protected Overloads Sub init(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal art As BildkontenArt, ByVal ObjNr As Integer, ByVal KtoNr As Decimal, ByVal BnNr As Integer)
        MyBase.init(nf)
        _art = art
        If ObjNr > 0 Then SelObjNr.Text = ObjNr
        If KtoNr > 0 Then SelKtoNr.Text = KtoNr
        If BnNr > 0 Then SelBnNr.Text = BnNr
        ' nur Aktualisieren (12) und Hilfe (13) bleiben sichtbar
        SetToolstrip("0,1,2,3,4,5,6,7,8,9,10,11,14,15,16,17,18,", "0,1,2,3,4,5,6,7,8,9,10,11,14,15,16,17,18,19,")
    End Sub

    Private Sub frmBildKonten_Load(sender As Object, e As EventArgs) Handles Me.Load
        KontoAnzeigen()
    End Sub

    Public Overrides Sub tscmdRefresh_Click(ByVal sender As Object, ByVal e As EventArgs)
        KontoAnzeigen()
    End Sub

    Private Sub Sel_KeyDown(sender As Object, e As KeyEventArgs) Handles SelObjNr.KeyDown, SelKtoNr.KeyDown, SelBnNr.KeyDown
        If e.KeyCode = Keys.Enter Then KontoAnzeigen()
    End Sub

    Public Sub KontoAnzeigen()
        Try
            grdBuchungen.Rows.Clear()
            For Each l In {lblAdressFeld, lblBezugsDatum, lblAuszugsDatum, lblLtztMahnDatum, lblLtztMahnSaldo, lblMahnstufe, lblSaldoText, lblSaldo}
                l.Text = ""
            Next
            ' Grid and labels are cleared first, so a missing object or account number leaves an
            ' empty view.
            If Trim(SelObjNr.Text) = "" Or Trim(SelKtoNr.Text) = "" Then Exit Sub

            Dim ObjNr As Integer = Val(SelObjNr.Text)
            Dim KtoNr As Long = Val(SelKtoNr.Text)
            Dim buchungen, stamm, p, sp As String
            Dim schlüssel As Object() = {ObjNr, KtoNr}
            ' Both key arrays start as the same {ObjNr, KtoNr}. HeBu uses them unchanged for
            ' bookings and master data.
            Dim stammSchlüssel As Object() = schlüssel
            Select Case _art
                Case BildkontenArt.BnBu
                    buchungen = "BestandnehmerBuchungen WHERE BbObjNr = ? AND BbBeNr = ? AND BbBnNr = ?" : p = "Bb"
                    stamm = "BestandnehmerDaten WHERE BnObjNr = ? AND BnBeNr = ? AND BnBnNr = ?" : sp = "Bn"
                    ' Bn and SubBn accounts need the Bn number as a third key, in the order of the
                    ' ? placeholders.
                    schlüssel = {ObjNr, KtoNr, AuswBnNr} : stammSchlüssel = schlüssel
                Case BildkontenArt.SubBnBu
                    buchungen = "SubBestandnehmerBuchungen WHERE SubBbObjNr = ? AND SubBbBeNr = ? AND SubBbSubBnNr = ?" : p = "SubBb"
                    stamm = "SubBestandnehmerDaten WHERE SubBnObjNr = ? AND SubBnBeNr = ? AND SubBnSubBnNr = ?" : sp = "SubBn"
                    schlüssel = {ObjNr, KtoNr, AuswBnNr} : stammSchlüssel = schlüssel
                Case BildkontenArt.HeBu
                    buchungen = "HeBuchungen WHERE HbObjNr = ? AND HbHeNr = ?" : p = "Hb"
                    stamm = "HauseigentümerDaten WHERE HeObjNr = ? AND HeHeNr = ?" : sp = "He"
                Case BildkontenArt.DebBu, BildkontenArt.KredBu
                    If _art = BildkontenArt.DebBu Then
                        buchungen = "DebitorenBuchungen WHERE DbObjNr = ? AND DbKontoNr = ?" : p = "Db"
                    Else
                        buchungen = "KreditorenBuchungen WHERE KbObjNr = ? AND KbKontoNr = ?" : p = "Kb"
                    End If
                    ' AdArtCode: 1 Debitor, 2 Kreditor
                    stamm = "AdDaten WHERE AdArtCode = ? AND AdNr = ?" : sp = "Ad"
                    ' The master record is keyed by art code instead of object. DebBu with account
                    ' 4711 reads AdDaten using {1, 4711}.
                    stammSchlüssel = {IIf(_art = BildkontenArt.DebBu, 1, 2), KtoNr}
                Case Else
                    ' Sachkonten stehen in einer Tabelle je Buchungsjahr; in der Sub-Verwaltung ist ObjNr die AdrNr.
                    buchungen = IIf(_art = BildkontenArt.SubSachBu, "Sub", "") & "ObjKanzleiBuchungen" & Info.Buchungsjahr & " WHERE BuObjNr = ? AND BuKontoNr = ?" : p = "Bu"
                    stamm = "ObjKanzleiKontenstamm WHERE KontoJJ = ? AND KontoNr = ?" : sp = "Konto"
                    ' The Sachkonto number is passed as trimmed text. The master data is keyed by
                    ' booking year, not by object.
                    schlüssel = {ObjNr, Trim(SelKtoNr.Text)}
                    stammSchlüssel = {Info.Buchungsjahr, Trim(SelKtoNr.Text)}
            End Select

            Dim stammDaten As DataTable = Lesen("SELECT * FROM " & stamm, stammSchlüssel)
            ' Only the first master row is shown.
            If stammDaten.Rows.Count > 0 Then StammAnzeigen(stammDaten.Rows(0), sp)

            Dim saldo As Decimal = 0
            ' Column names are built from the prefix, e.g. BbDatum. Sorting by date, document
            ' number and Nr makes the running balance follow the booking order.
            For Each r As DataRow In Lesen("SELECT * FROM " & buchungen & " ORDER BY " & p & "Datum, " & p & "BelegNr, " & p & "Nr", schlüssel).Rows
                Dim betrag As Decimal = r(p & "Betrag")
                Dim haben As Boolean = r(p & "SH") = "H"
                ' H adds and S subtracts. H 100 followed by S 150 gives 100 and then -50, which is
                ' shown as 50 with " S".
                saldo += IIf(haben, betrag, -betrag)
                ' Feld returns "" for columns the current booking table lacks, so those cells stay
                ' empty.
                Dim i As Integer = grdBuchungen.Rows.Add(CDate(r(p & "Datum")).ToShortDateString, r(p & "BelegNr"), Trim(r(p & "Text1") & " " & r(p & "Text2")),
                                                         r(p & "GegKontoNr"), IIf(haben, "", FormatNumber(betrag, 2)), IIf(haben, FormatNumber(betrag, 2), ""),
                                                         If(Feld(r, "BuUstBetrag") = "", "", FormatNumber(r("BuUstBetrag"), 2)), Feld(r, "HbBeiblKz"), FormatNumber(Math.Abs(saldo), 2) & IIf(saldo < 0, " S", IIf(saldo > 0, " H", "")))
                grdBuchungen.Rows(i).Cells(colSaldo.Index).Style.ForeColor = SaldoFarbe(saldo)
            Next
            ' A balance of exactly zero gets the credit (Haben) text.
            lblSaldoText.Text = IIf(saldo < 0, SollSaldoText, HabenSaldoText) & ":"
            lblSaldo.Text = FormatNumber(Math.Abs(saldo), 2)
            lblSaldo.ForeColor = SaldoFarbe(saldo)
        Catch ex As Exception
            err.ProgrammName = "frmBildKonten, in KontoAnzeigen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub StammAnzeigen(ByVal s As DataRow, ByVal sp As String)
        ' Only the non-empty fields among Name, Name2, Bezeichnung and Anschrift are joined, one
        ' per line.
        lblAdressFeld.Text = Join((From f In {"Name", "Name2", "Bezeichnung", "Anschrift"} Where Feld(s, sp & f) <> "" Select Feld(s, sp & f)).ToArray, vbCrLf)
        ' The postcode and town line is added only when Ort has a value.
        If Feld(s, sp & "Ort") <> "" Then lblAdressFeld.Text &= vbCrLf & Feld(s, sp & "Plz") & " " & Feld(s, sp & "Ort")
        If sp = "Konto" Then
            _kontoArt = New Konto(Val(Feld(s, "KontoAbschlArt")))
            lblAdressFeld.Text &= vbCrLf & _kontoArt.AbschlussArtBezeichnung
        End If
        lblBezugsDatum.Text = Datum(s, sp & "BezugsDatum")
        lblAuszugsDatum.Text = Datum(s, sp & "AuszugsDatum")
        lblLtztMahnDatum.Text = Datum(s, sp & "LetztesMahnDatum")
        If Feld(s, sp & "LetzterMahnSaldo") <> "" Then lblLtztMahnSaldo.Text = FormatNumber(s(sp & "LetzterMahnSaldo"), 2)
        lblMahnstufe.Text = Feld(s, sp & "Mahnstufe")
    End Sub

    ' Leerer Text, wo die Tabelle die Spalte nicht hat oder sie leer ist
    Private Function Feld(ByVal r As DataRow, ByVal spalte As String) As String
        If Not r.Table.Columns.Contains(spalte) Then Return ""
        ' Appending "" turns DBNull into an empty string before trimming.
        Return Trim(r(spalte) & "")
    End Function

    ' 30.12.1899 steht für "kein Datum"
    Private Function Datum(ByVal r As DataRow, ByVal spalte As String) As String
        ' Feld is checked first, so CDate never receives an empty or null value.
        If Feld(r, spalte) = "" OrElse CDate(r(spalte)) <= #12/30/1899# Then Return ""
        Return CDate(r(spalte)).ToShortDateString
    End Function

    Private Function SaldoFarbe(ByVal saldo As Decimal) As Color
        If _kontoArt Is Nothing Then Return Color.Black
        Return _kontoArt.GetSaldoFontFarbe(saldo)
    End Function

    Private Function Lesen(ByVal sql As String, ByVal werte As Object()) As DataTable
        Using con As New hvwDBCon.hvwDBConNET
            con.pfad = Info.HvDbPfadMand
            con.verbinden()
            Dim cmd As New OleDbCommand(sql, con.OLEconnection)
            ' OleDb parameters are positional, so werte must follow the order of the ?
            ' placeholders in sql.
            For Each w In werte
                cmd.Parameters.Add(New OleDbParameter("?", w))
            Next
            Dim dt As New DataTable
            Using r = cmd.ExecuteReader()
                ' The rows are loaded completely before the reader and the connection are closed.
                dt.Load(r)
            End Using
            Return dt
        End Using
    End Function

End Class
