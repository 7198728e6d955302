' Turns a generic Buchung into a row for the DataTable of one account kind (creditor, debtor,
' owner, general ledger, Bestandnehmer, Sub-Bestandnehmer), adds it to that table and passes the
' row to the matching DbHandler method, whose result decides the return value. Counter-booking
' classes implement IGegenBuchung and single-booking classes implement IEinzelBuchung, and all of
' them implement IAllgBuchung, so callers can pick one by its kind and use it through the shared
' interface. A caller must assign BuchungsTable, with the column names the class writes, before
' calling ErstelleBuchungsDatensatz. BuchungsJournal carries a journal number range and a booking
' year, and Objekt loads one ObjDaten row and reads collective account numbers from it.
Option Explicit On

Imports hvwAuswahlHilfen
Imports System.Windows.Forms.Control
Imports GlobaleProperties


''' <summary>
''' Counter booking on a creditor account, written into the Kb-prefixed columns of the assigned
''' table. It shares its storage call and its collective booking type with KredEinzelBuchung but
''' fills fewer fields from the booking.
''' </summary>
Public Class KredGegenbuchung
    Implements IGegenBuchung, IAllgBuchung

    ''' <summary>
    ''' Holds whatever table the caller assigns; until then it is Nothing, and
    ''' ErstelleBuchungsDatensatz fails with a NullReferenceException on NewRow.
    ''' </summary>
    Private _buchungsTable As DataTable

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fixed marker for this class; each class in this file returns its own BuchungsKennzeichen
    ''' value from Art.
    ''' </summary>
    Public ReadOnly Property Art() As BuchungsKennzeichen Implements IAllgBuchung.Art
        Get
            Return BuchungsKennzeichen.KreditorenGegen
        End Get
    End Property

    ''' <summary>
    ''' Fixed position of this kind in the counter-booking choice, taken from the
    ''' GegenBuchungsArtInComboBox enum.
    ''' </summary>
    Public ReadOnly Property ArtLautComboIndex() As GegenBuchungsArtInComboBox Implements IGegenBuchung.ArtLautComboIndex
        Get
            Return GegenBuchungsArtInComboBox.KreditorenGegen
        End Get
    End Property

    ''' <summary>
    ''' Short code for this kind; the codes returned across this file (KG, DG, HG, O, K, D, H, B, S,
    ''' US) are all different from each other.
    ''' </summary>
    Public ReadOnly Property IdentityText() As String Implements IAllgBuchung.IdentityText
        Get
            Return "KG"
        End Get
    End Property

    Public Property BuchungsTable() As DataTable Implements IAllgBuchung.BuchungsTable
        Get
            Return _buchungsTable
        End Get
        Set(ByVal value As DataTable)
            _buchungsTable = value
        End Set
    End Property

    ''' <summary>
    ''' Single-booking kinds offered together with a creditor counter booking; the creditor kind
    ''' itself is left out. The result is an Object array, the type that ComboBox.Items.AddRange
    ''' accepts.
    ''' </summary>
    Public Function GetEinzelbuchungsArten() As Object() Implements IGegenBuchung.GetEinzelbuchungsArten
        Return New Object() {"Sachbuchung", "Debitorenbuchung", "Hauseigentümerbuchung", "Bestandnehmerbuchung", "Sub-Bestandnehmerbuchung"}
    End Function

    ''' <summary>
    ''' Copies the booking fields into a new row, adds the row to BuchungsTable, then hands it to
    ''' DbHandler.NeueKreditorenBuErfolgreich. Returns True when that call reports success,
    ''' otherwise shows a critical message box and returns False.
    ''' </summary>
    Public Function ErstelleBuchungsDatensatz(ByVal buchung As Buchung) As Boolean Implements IAllgBuchung.ErstelleBuchungsDatensatz

        Dim neueZeile As DataRow = BuchungsTable.NewRow()

        With neueZeile
            .Item("KbObjNr") = buchung.Konto.ObjektNummer
            ' CType throws InvalidCastException unless buchung.Konto is a KreditorenKonto, so only
            ' bookings on creditor accounts may be passed here.
            .Item("KbKontoNr") = CType(buchung.Konto, KreditorenKonto).KreditorenNr
            .Item("KbDatum") = buchung.BuchungsDatum
            .Item("KbBelegNr") = buchung.BelegNummer
            .Item("KbNr") = buchung.Buchungsnummer
            .Item("KbBetrag") = buchung.BuchungsBetrag
            .Item("KbSH") = buchung.SollHabenKennzeichen
            .Item("KbSHVorzeichen") = buchung.SollHabenVorzeichen
            .Item("KbText1") = buchung.BuchungsText1
            .Item("KbText2") = buchung.BuchungsText2
            .Item("KbJournalNr") = buchung.JournalNummer
            .Item("KbJournalPlazierungNr") = buchung.JournalPlatzierungsNummer
            .Item("KbArt") = buchung.BuchungsArt
            .Item("KbGegKontoNr") = buchung.GegenKontonummer
            ' A new row starts with AusgabeNr 0. As a counter booking it stores no invoice number,
            ' no settlement code and a net payment of 0, whereas KredEinzelBuchung copies
            ' AusglCode and BruttoZahlung from the booking.
            .Item("KbAusgabeNr") = 0
            .Item("KbRechnr") = Nothing
            .Item("KbAusglCode") = Nothing
            .Item("KbNettoZahlung") = 0
        End With

        ' The row joins the in-memory table before storage is tried, and it stays there whatever
        ' the storage call returns.
        BuchungsTable.Rows.Add(neueZeile)

        ' The message asks the user to check the booking journal because the row may be only
        ' partly stored.
        If Not DbHandler.NeueKreditorenBuErfolgreich(neueZeile) Then
            MsgBox("ACHTUNG: Beim Speichern der letzten Kreditorengegenbuchung ist ein Fehler aufgetreten und deshalb konnte sie nicht vollständig erstellt werden. " & vbCrLf & "Bitte prüfen Sie das Buchungs-Journal.", MsgBoxStyle.Critical, "Fehler Kreditorengegenbuchung")
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Same collective booking type that KredEinzelBuchung returns, so both creditor kinds are
    ''' collected the same way.
    ''' </summary>
    Public Function ErstelleSammelbuchung() As ISammelBuchung Implements IAllgBuchung.ErstelleSammelbuchung
        Return New KredSammelBuchung()
    End Function

End Class


''' <summary>
''' Counter booking on a debtor account, written into Db-prefixed columns. It mirrors
''' KredGegenbuchung, except that it sets the settlement code to an empty string and fills no
''' net-payment column.
''' </summary>
Public Class DebGegenbuchung
    Implements IGegenBuchung, IAllgBuchung

    ''' <summary>
    ''' Assigned by the caller before any row is built; Nothing until then.
    ''' </summary>
    Private _buchungsTable As DataTable

    Public Sub New()
    End Sub

    Public ReadOnly Property Art() As BuchungsKennzeichen Implements IAllgBuchung.Art
        Get
            Return BuchungsKennzeichen.DebitorenGegen
        End Get
    End Property

    Public ReadOnly Property ArtLautComboIndex() As GegenBuchungsArtInComboBox Implements IGegenBuchung.ArtLautComboIndex
        Get
            Return GegenBuchungsArtInComboBox.DebitorenGegen
        End Get
    End Property

    Public ReadOnly Property IdentityText() As String Implements IAllgBuchung.IdentityText
        Get
            ' Two-letter code; the single debtor booking uses "D".
            Return "DG"
        End Get
    End Property

    Public Property BuchungsTable() As DataTable Implements IAllgBuchung.BuchungsTable
        Get
            Return _buchungsTable
        End Get
        Set(ByVal value As DataTable)
            _buchungsTable = value
        End Set
    End Property

    Public Function GetEinzelbuchungsArten() As Object() Implements IGegenBuchung.GetEinzelbuchungsArten
        ' Same list as for creditors, but with the creditor kind offered and the debtor kind left
        ' out.
        Return New Object() {"Sachbuchung", "Kreditorenbuchung", "Hauseigentümerbuchung", "Bestandnehmerbuchung", "Sub-Bestandnehmerbuchung"}
    End Function

    ''' <summary>
    ''' Same steps as the creditor counter booking, with the storage call
    ''' NeueDebitorenBuErfolgreich.
    ''' </summary>
    Public Function ErstelleBuchungsDatensatz(ByVal buchung As Buchung) As Boolean Implements IAllgBuchung.ErstelleBuchungsDatensatz

        Dim neueZeile As DataRow = BuchungsTable.NewRow()

        With neueZeile
            .Item("DbObjNr") = buchung.Konto.ObjektNummer
            ' Throws InvalidCastException unless buchung.Konto is a DebitorenKonto.
            .Item("DbKontoNr") = CType(buchung.Konto, DebitorenKonto).DebitorenNr
            .Item("DbDatum") = buchung.BuchungsDatum
            .Item("DbBelegNr") = buchung.BelegNummer
            .Item("DbNr") = buchung.Buchungsnummer
            .Item("DbBetrag") = buchung.BuchungsBetrag
            .Item("DbSH") = buchung.SollHabenKennzeichen
            .Item("DbSHVorzeichen") = buchung.SollHabenVorzeichen
            .Item("DbText1") = buchung.BuchungsText1
            .Item("DbText2") = buchung.BuchungsText2
            .Item("DbJournalNr") = buchung.JournalNummer
            .Item("DbJournalPlazierungNr") = buchung.JournalPlatzierungsNummer
            .Item("DbArt") = buchung.BuchungsArt
            .Item("DbGegKontoNr") = buchung.GegenKontonummer
            .Item("DbAusgabeNr") = 0
            .Item("DbRechnr") = Nothing
            ' Settlement code is an empty string here, while KredGegenbuchung assigns Nothing to
            ' its code column.
            .Item("DbAusglCode") = ""
        End With

        ' Added to the in-memory table before storage; a failed save leaves the row in the table.
        BuchungsTable.Rows.Add(neueZeile)

        If Not DbHandler.NeueDebitorenBuErfolgreich(neueZeile) Then
            MsgBox("ACHTUNG: Beim Speichern der letzten Debitorengegenbuchung ist ein Fehler aufgetreten und deshalb konnte sie nicht vollständig erstellt werden. " & vbCrLf & "Bitte prüfen Sie das Buchungs-Journal.", MsgBoxStyle.Critical, "Fehler Debitorengegenbuchung")
            Return False
        Else
            Return True
        End If

    End Function

    Public Function ErstelleSammelbuchung() As ISammelBuchung Implements IAllgBuchung.ErstelleSammelbuchung
        ' Shares this collective booking type with DebEinzelBuchung.
        Return New DebSammelBuchung()
    End Function

End Class


''' <summary>
''' Counter booking on an owner account, written into Hb-prefixed columns, where the account number
''' goes into HbHeNr instead of a KontoNr column.
''' </summary>
Public Class HeGegenbuchung
    Implements IGegenBuchung, IAllgBuchung

    ''' <summary>
    ''' Must be assigned with an Hb-column table before ErstelleBuchungsDatensatz is called.
    ''' </summary>
    Private _buchungsTable As DataTable

    Public Sub New()
    End Sub

    Public ReadOnly Property Art() As BuchungsKennzeichen Implements IAllgBuchung.Art
        Get
            Return BuchungsKennzeichen.HauseigentümerGegen
        End Get
    End Property

    Public ReadOnly Property ArtLautComboIndex() As GegenBuchungsArtInComboBox Implements IGegenBuchung.ArtLautComboIndex
        Get
            Return GegenBuchungsArtInComboBox.HauseigentümerGegen
        End Get
    End Property

    Public ReadOnly Property IdentityText() As String Implements IAllgBuchung.IdentityText
        Get
            Return "HG"
        End Get
    End Property

    Public Property BuchungsTable() As DataTable Implements IAllgBuchung.BuchungsTable
        Get
            Return _buchungsTable
        End Get
        Set(ByVal value As DataTable)
            _buchungsTable = value
        End Set
    End Property

    Public Function GetEinzelbuchungsArten() As Object() Implements IGegenBuchung.GetEinzelbuchungsArten
        ' Only one single-booking kind is offered with an owner counter booking, so the choice has
        ' a single entry.
        Return New Object() {"Sachbuchung"}
    End Function

    ''' <summary>
    ''' Builds and stores the row through DbHandler.NeueHeBuErfolgreich, returning its result after
    ''' a message box on failure.
    ''' </summary>
    Public Function ErstelleBuchungsDatensatz(ByVal buchung As Buchung) As Boolean Implements IAllgBuchung.ErstelleBuchungsDatensatz

        Dim neueZeile As DataRow = BuchungsTable.NewRow()

        With neueZeile
            .Item("HbObjNr") = buchung.Konto.ObjektNummer
            ' Throws InvalidCastException unless buchung.Konto is a HauseigentümerKonto.
            .Item("HbHeNr") = CType(buchung.Konto, HauseigentümerKonto).HauseigentümerNr
            .Item("HbDatum") = buchung.BuchungsDatum
            .Item("HbBelegNr") = buchung.BelegNummer
            .Item("HbNr") = buchung.Buchungsnummer
            .Item("HbBetrag") = buchung.BuchungsBetrag
            .Item("HbSH") = buchung.SollHabenKennzeichen
            .Item("HbSHVorzeichen") = buchung.SollHabenVorzeichen
            .Item("HbText1") = buchung.BuchungsText1
            .Item("HbText2") = buchung.BuchungsText2
            .Item("HbJournalNr") = buchung.JournalNummer
            .Item("HbJournalPlazierungNr") = buchung.JournalPlatzierungsNummer
            .Item("HbArt") = buchung.BuchungsArt
            ' AusgabeNr starts at 0 as in every class here; no invoice, settlement or net-payment
            ' columns exist in this row.
            .Item("HbAusgabeNr") = 0
            .Item("HbGegKontoNr") = buchung.GegenKontonummer
        End With

        BuchungsTable.Rows.Add(neueZeile)

        ' Same storage call that HeEinzelBuchung uses.
        If Not DbHandler.NeueHeBuErfolgreich(neueZeile) Then
            MsgBox("ACHTUNG: Beim Speichern der letzten HE-Gegenbuchung ist ein Fehler aufgetreten und deshalb konnte sie nicht vollständig erstellt werden. " & vbCrLf & "Bitte prüfen Sie das Buchungs-Journal.", MsgBoxStyle.Critical, "Fehler HE-Gegenbuchung")
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Shares this collective booking type with HeEinzelBuchung.
    ''' </summary>
    Public Function ErstelleSammelbuchung() As ISammelBuchung Implements IAllgBuchung.ErstelleSammelbuchung
        Return New HeSammelBuchung()
    End Function

End Class


''' <summary>
''' Single booking on a general-ledger account, written into Bu-prefixed columns. It is the only
''' class here that stores a VAT amount, and its storage call also receives the booking year of the
''' SachKonto.
''' </summary>
Public Class ObjKanzleiEinzelBuchung
    Implements IEinzelBuchung, IAllgBuchung

    Private _buchungsTable As DataTable

    Public Sub New()
    End Sub

    Public ReadOnly Property Art() As BuchungsKennzeichen Implements IAllgBuchung.Art
        Get
            ' Same marker value family as UstBuchung uses, which differs only in Art.
            Return BuchungsKennzeichen.SachkontoEinzel
        End Get
    End Property

    Public ReadOnly Property ArtLautComboIndex() As EinzelBuchungsArtInComboBox Implements IEinzelBuchung.ArtLautComboIndex
        Get
            Return EinzelBuchungsArtInComboBox.SachkontoEinzel
        End Get
    End Property

    Public Property BuchungsTable() As DataTable Implements IAllgBuchung.BuchungsTable
        Get
            Return _buchungsTable
        End Get
        Set(ByVal value As DataTable)
            _buchungsTable = value
        End Set
    End Property

    Public ReadOnly Property IdentityText() As String Implements IAllgBuchung.IdentityText
        Get
            Return "O"
        End Get
    End Property

    Public Function ErstelleBuchungsDatensatz(ByVal buchung As Buchung) As Boolean Implements IAllgBuchung.ErstelleBuchungsDatensatz

        ' Fails with NullReferenceException when BuchungsTable has not been assigned.
        Dim neueZeile As DataRow = BuchungsTable.NewRow()

        With neueZeile
            .Item("BuObjNr") = buchung.Konto.ObjektNummer
            ' Throws InvalidCastException unless buchung.Konto is a SachKonto; the same cast is
            ' repeated for the booking year below.
            .Item("BuKontoNr") = CType(buchung.Konto, SachKonto).KontoNummer
            .Item("BuDatum") = buchung.BuchungsDatum
            .Item("BuBelegNr") = buchung.BelegNummer
            .Item("BuNr") = buchung.Buchungsnummer
            .Item("BuBetrag") = buchung.BuchungsBetrag
            .Item("BuSH") = buchung.SollHabenKennzeichen
            .Item("BuSHVorzeichen") = buchung.SollHabenVorzeichen
            ' VAT amount is copied unchanged from the booking; no other row type in this file has
            ' such a column.
            .Item("BuUstbetrag") = buchung.BuchungsUstBetrag
            .Item("BuText1") = buchung.BuchungsText1
            .Item("BuText2") = buchung.BuchungsText2
            .Item("BuGegKontoNr") = buchung.GegenKontonummer
            .Item("BuJournalNr") = buchung.JournalNummer
            .Item("BuJournalPlazierungNr") = buchung.JournalPlatzierungsNummer
            .Item("BuArt") = buchung.BuchungsArt
            .Item("BuAusgabeNr") = 0
            ' Correction marker is assigned Nothing here, while the Bestandnehmer rows use an
            ' empty string.
            .Item("BuKorrKz") = Nothing
        End With

        BuchungsTable.Rows.Add(neueZeile)

        ' Unlike the other storage calls, this one takes the booking year as a second argument,
        ' read from the SachKonto.
        If Not DbHandler.NeueObjKanzleiBuErfolgreich(neueZeile, CType(buchung.Konto, SachKonto).BuchungsJahr) Then
            MsgBox("ACHTUNG: Beim Speichern der letzten Sachbuchung ist ein Fehler aufgetreten und deshalb konnte sie nicht vollständig erstellt werden. " & vbCrLf & "Bitte prüfen Sie das Buchungs-Journal.", MsgBoxStyle.Critical, "Fehler Sachbuchung")
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns Nothing, so callers that ask for a collective booking must handle a missing result
    ''' for this kind.
    ''' </summary>
    Public Function ErstelleSammelbuchung() As ISammelBuchung Implements IAllgBuchung.ErstelleSammelbuchung
        Return Nothing
    End Function

End Class


''' <summary>
''' Single booking on a creditor account, writing the same Kb columns as KredGegenbuchung plus an
''' input-tax amount of 0, and copying the settlement code and payment amount from the booking.
''' </summary>
Public Class KredEinzelBuchung
    Implements IEinzelBuchung, IAllgBuchung

    Private _buchungsTable As DataTable

    Public Sub New()
    End Sub

    Public ReadOnly Property Art() As BuchungsKennzeichen Implements IAllgBuchung.Art
        Get
            Return BuchungsKennzeichen.KreditorenEinzel
        End Get
    End Property

    ''' <summary>
    ''' Position of this kind in the single-booking choice, taken from EinzelBuchungsArtInComboBox.
    ''' </summary>
    Public ReadOnly Property ArtLautComboIndex() As EinzelBuchungsArtInComboBox Implements IEinzelBuchung.ArtLautComboIndex
        Get
            Return EinzelBuchungsArtInComboBox.KreditorenEinzel
        End Get
    End Property

    Public Property BuchungsTable() As DataTable Implements IAllgBuchung.BuchungsTable
        Get
            Return _buchungsTable
        End Get
        Set(ByVal value As DataTable)
            _buchungsTable = value
        End Set
    End Property

    Public ReadOnly Property IdentityText() As String Implements IAllgBuchung.IdentityText
        Get
            Return "K"
        End Get
    End Property

    ''' <summary>
    ''' Builds the row, adds it to BuchungsTable and stores it through NeueKreditorenBuErfolgreich;
    ''' False after a message box on failure, True otherwise.
    ''' </summary>
    Public Function ErstelleBuchungsDatensatz(ByVal buchung As Buchung) As Boolean Implements IAllgBuchung.ErstelleBuchungsDatensatz

        Dim neueZeile As DataRow = BuchungsTable.NewRow()

        With neueZeile
            .Item("KbObjNr") = buchung.Konto.ObjektNummer
            ' Throws InvalidCastException unless buchung.Konto is a KreditorenKonto.
            .Item("KbKontonr") = CType(buchung.Konto, KreditorenKonto).KreditorenNr
            .Item("KbDatum") = buchung.BuchungsDatum
            .Item("KbBelegNr") = buchung.BelegNummer
            .Item("KbNr") = buchung.Buchungsnummer
            .Item("KbBetrag") = buchung.BuchungsBetrag
            .Item("KbSH") = buchung.SollHabenKennzeichen
            .Item("KbSHVorzeichen") = buchung.SollHabenVorzeichen
            .Item("KbText1") = buchung.BuchungsText1
            .Item("KbText2") = buchung.BuchungsText2
            .Item("KbGegKontoNr") = buchung.GegenKontonummer
            .Item("KbJournalNr") = buchung.JournalNummer
            .Item("KbJournalPlazierungNr") = buchung.JournalPlatzierungsNummer
            .Item("KbArt") = buchung.BuchungsArt
            .Item("KbAusgabeNr") = 0
            ' Input-tax amount is always stored as 0 for this row.
            .Item("KbVorstBetrag") = 0
            .Item("KbRechnr") = Nothing
            ' The net-payment column is filled with the booking's BruttoZahlung value as is; a
            ' booking with BruttoZahlung 120 stores 120.
            .Item("KbNettoZahlung") = buchung.BruttoZahlung
            ' Settlement code comes from the booking, unlike the creditor counter booking.
            .Item("KbAusglCode") = buchung.AusglCode
        End With

        ' Row stays in the in-memory table even when the storage call fails.
        BuchungsTable.Rows.Add(neueZeile)

        If Not DbHandler.NeueKreditorenBuErfolgreich(neueZeile) Then
            MsgBox("ACHTUNG: Beim Speichern der letzten Sachbuchung ist ein Fehler aufgetreten und deshalb konnte sie nicht vollständig erstellt werden. " & vbCrLf & "Bitte prüfen Sie das Buchungs-Journal.", MsgBoxStyle.Critical, "Fehler KreditorenEinzelbuchung")
            Return False
        Else
            Return True
        End If

    End Function

    Public Function ErstelleSammelbuchung() As ISammelBuchung Implements IAllgBuchung.ErstelleSammelbuchung
        ' Same collective type as the creditor counter booking.
        Return New KredSammelBuchung()
    End Function

End Class


''' <summary>
''' Single booking on a debtor account in Db-prefixed columns, adding the settlement code and
''' invoice number from the booking to the fields the debtor counter booking fills.
''' </summary>
Public Class DebEinzelBuchung
    Implements IEinzelBuchung, IAllgBuchung

    Private _buchungsTable As DataTable

    Public Sub New()
    End Sub

    Public ReadOnly Property Art() As BuchungsKennzeichen Implements IAllgBuchung.Art
        Get
            Return BuchungsKennzeichen.DebitorenEinzel
        End Get
    End Property

    Public ReadOnly Property ArtLautComboIndex() As EinzelBuchungsArtInComboBox Implements IEinzelBuchung.ArtLautComboIndex
        Get
            Return EinzelBuchungsArtInComboBox.DebitorenEinzel
        End Get
    End Property

    Public Property BuchungsTable() As DataTable Implements IAllgBuchung.BuchungsTable
        Get
            Return _buchungsTable
        End Get
        Set(ByVal value As DataTable)
            _buchungsTable = value
        End Set
    End Property

    Public ReadOnly Property IdentityText() As String Implements IAllgBuchung.IdentityText
        Get
            Return "D"
        End Get
    End Property

    ''' <summary>
    ''' Builds, adds and stores the row through NeueDebitorenBuErfolgreich, with the usual message
    ''' box and False on failure.
    ''' </summary>
    Public Function ErstelleBuchungsDatensatz(ByVal buchung As Buchung) As Boolean Implements IAllgBuchung.ErstelleBuchungsDatensatz

        Dim neueZeile As DataRow = BuchungsTable.NewRow()

        With neueZeile
            .Item("DbObjNr") = buchung.Konto.ObjektNummer
            ' Throws InvalidCastException unless buchung.Konto is a DebitorenKonto.
            .Item("DbKontonr") = CType(buchung.Konto, DebitorenKonto).DebitorenNr
            .Item("DbDatum") = buchung.BuchungsDatum
            .Item("DbBelegNr") = buchung.BelegNummer
            .Item("DbNr") = buchung.Buchungsnummer
            .Item("DbBetrag") = buchung.BuchungsBetrag
            .Item("DbSH") = buchung.SollHabenKennzeichen
            .Item("DbSHVorzeichen") = buchung.SollHabenVorzeichen
            .Item("DbText1") = buchung.BuchungsText1
            .Item("DbText2") = buchung.BuchungsText2
            .Item("DbGegKontoNr") = buchung.GegenKontonummer
            .Item("DbJournalNr") = buchung.JournalNummer
            .Item("DbJournalPlazierungNr") = buchung.JournalPlatzierungsNummer
            .Item("DbArt") = buchung.BuchungsArt
            .Item("DbAusgabeNr") = 0
            ' DbRechnr is assigned twice in this block; the later assignment from buchung.RechNr
            ' is the value the row keeps.
            .Item("DbRechnr") = Nothing
            ' Settlement code taken from the booking, where the counter booking stores an empty
            ' string.
            .Item("DbAusglCode") = buchung.AusglCode
            .Item("DbRechnr") = buchung.RechNr
        End With

        BuchungsTable.Rows.Add(neueZeile)

        If Not DbHandler.NeueDebitorenBuErfolgreich(neueZeile) Then
            MsgBox("ACHTUNG: Beim Speichern der letzten Sachbuchung ist ein Fehler aufgetreten und deshalb konnte sie nicht vollständig erstellt werden. " & vbCrLf & "Bitte prüfen Sie das Buchungs-Journal.", MsgBoxStyle.Critical, "Fehler DebitorenEinzelbuchung")
            Return False
        Else
            Return True
        End If

    End Function

    Public Function ErstelleSammelbuchung() As ISammelBuchung Implements IAllgBuchung.ErstelleSammelbuchung
        ' Shares this collective type with DebGegenbuchung.
        Return New DebSammelBuchung()
    End Function

End Class


''' <summary>
''' Single booking on an owner account in Hb-prefixed columns; it adds HbBeiblKz set to 0 to the
''' fields the owner counter booking fills.
''' </summary>
Public Class HeEinzelBuchung
    Implements IEinzelBuchung, IAllgBuchung

    Private _buchungsTable As DataTable

    Public Sub New()
    End Sub

    Public ReadOnly Property Art() As BuchungsKennzeichen Implements IAllgBuchung.Art
        Get
            Return BuchungsKennzeichen.HauseigentümerEinzel
        End Get
    End Property

    Public ReadOnly Property ArtLautComboIndex() As EinzelBuchungsArtInComboBox Implements IEinzelBuchung.ArtLautComboIndex
        Get
            Return EinzelBuchungsArtInComboBox.HauseigentümerEinzel
        End Get
    End Property

    Public Property BuchungsTable() As DataTable Implements IAllgBuchung.BuchungsTable
        Get
            Return _buchungsTable
        End Get
        Set(ByVal value As DataTable)
            _buchungsTable = value
        End Set
    End Property

    Public ReadOnly Property IdentityText() As String Implements IAllgBuchung.IdentityText
        Get
            Return "H"
        End Get
    End Property

    ''' <summary>
    ''' Builds and stores the row through NeueHeBuErfolgreich, returning False after a message box
    ''' on failure.
    ''' </summary>
    Public Function ErstelleBuchungsDatensatz(ByVal buchung As Buchung) As Boolean Implements IAllgBuchung.ErstelleBuchungsDatensatz

        Dim neueZeile As DataRow = BuchungsTable.NewRow()

        With neueZeile
            .Item("HbObjNr") = buchung.Konto.ObjektNummer
            ' Throws InvalidCastException unless buchung.Konto is a HauseigentümerKonto.
            .Item("HbHeNr") = CType(buchung.Konto, HauseigentümerKonto).HauseigentümerNr
            .Item("HbDatum") = buchung.BuchungsDatum
            .Item("HbBelegNr") = buchung.BelegNummer
            .Item("HbNr") = buchung.Buchungsnummer
            .Item("HbBetrag") = buchung.BuchungsBetrag
            .Item("HbSH") = buchung.SollHabenKennzeichen
            .Item("HbSHVorzeichen") = buchung.SollHabenVorzeichen
            .Item("HbText1") = buchung.BuchungsText1
            .Item("HbText2") = buchung.BuchungsText2
            .Item("HbGegKontoNr") = buchung.GegenKontonummer
            .Item("HbJournalNr") = buchung.JournalNummer
            .Item("HbJournalPlazierungNr") = buchung.JournalPlatzierungsNummer
            .Item("HbArt") = buchung.BuchungsArt
            .Item("HbAusgabeNr") = 0
            ' HbBeiblKz always starts at 0 for a new single booking.
            .Item("HbBeiblKz") = 0
        End With

        BuchungsTable.Rows.Add(neueZeile)

        If Not DbHandler.NeueHeBuErfolgreich(neueZeile) Then
            MsgBox("ACHTUNG: Beim Speichern der letzten Sachbuchung ist ein Fehler aufgetreten und deshalb konnte sie nicht vollständig erstellt werden. " & vbCrLf & "Bitte prüfen Sie das Buchungs-Journal.", MsgBoxStyle.Critical, "Fehler HeEinzelbuchung")
            Return False
        Else
            Return True
        End If

    End Function

    Public Function ErstelleSammelbuchung() As ISammelBuchung Implements IAllgBuchung.ErstelleSammelbuchung
        ' Shares this collective type with HeGegenbuchung.
        Return New HeSammelBuchung()
    End Function

End Class


''' <summary>
''' Single booking on a Bestandnehmer account, keyed by two numbers from the account, and the only
''' row type besides the Sub-Bestandnehmer one that carries foreign-currency fields.
''' </summary>
Public Class BnEinzelBuchung
    Implements IEinzelBuchung, IAllgBuchung

    Private _buchungsTable As DataTable

    Public Sub New()
    End Sub

    Public ReadOnly Property Art() As BuchungsKennzeichen Implements IAllgBuchung.Art
        Get
            Return BuchungsKennzeichen.BestandnehmerEinzel
        End Get
    End Property

    Public ReadOnly Property ArtLautComboIndex() As EinzelBuchungsArtInComboBox Implements IEinzelBuchung.ArtLautComboIndex
        Get
            Return EinzelBuchungsArtInComboBox.BestandnehmerEinzel
        End Get
    End Property

    Public Property BuchungsTable() As DataTable Implements IAllgBuchung.BuchungsTable
        Get
            Return _buchungsTable
        End Get
        Set(ByVal value As DataTable)
            _buchungsTable = value
        End Set
    End Property

    Public ReadOnly Property IdentityText() As String Implements IAllgBuchung.IdentityText
        Get
            Return "B"
        End Get
    End Property

    ''' <summary>
    ''' Builds, adds and stores the row through NeueBnBuErfolgreich; on failure a message box
    ''' appears and False is returned.
    ''' </summary>
    Public Function ErstelleBuchungsDatensatz(ByVal buchung As Buchung) As Boolean Implements IAllgBuchung.ErstelleBuchungsDatensatz

        Dim neueZeile As DataRow = BuchungsTable.NewRow()

        With neueZeile
            .Item("BBObjNr") = buchung.Konto.ObjektNummer
            ' Both key numbers come from the same BestandnehmerKonto; the cast throws
            ' InvalidCastException for any other account type.
            .Item("BbBeNr") = CType(buchung.Konto, BestandnehmerKonto).BestandseinheitsNr
            .Item("BbBnNr") = CType(buchung.Konto, BestandnehmerKonto).BestandnehmerNr
            .Item("BbDatum") = buchung.BuchungsDatum
            .Item("BbBelegNr") = buchung.BelegNummer
            .Item("BbNr") = buchung.Buchungsnummer
            .Item("BbBetrag") = buchung.BuchungsBetrag
            .Item("BbSH") = buchung.SollHabenKennzeichen
            .Item("BbSHVorzeichen") = buchung.SollHabenVorzeichen
            ' Foreign-currency amount and its marker are copied as given, with no conversion of
            ' the main amount.
            .Item("BbFremdWae") = buchung.FremdWae
            .Item("BbFremdWaeKZ") = buchung.FremdWaeKz
            .Item("BbText1") = buchung.BuchungsText1
            .Item("BbText2") = buchung.BuchungsText2
            .Item("BbGegKontoNr") = buchung.GegenKontonummer
            .Item("BbJournalNr") = buchung.JournalNummer
            .Item("BbJournalPlazierungNr") = buchung.JournalPlatzierungsNummer
            .Item("BbArt") = buchung.BuchungsArt
            .Item("BbAusgabeNr") = 0
            ' Correction marker starts as an empty string for new rows.
            .Item("BbKorrKz") = ""
        End With

        ' The row is in the in-memory table before storage is tried and remains there on failure.
        BuchungsTable.Rows.Add(neueZeile)

        If Not DbHandler.NeueBnBuErfolgreich(neueZeile) Then
            MsgBox("ACHTUNG: Beim Speichern der letzten Bestandnehmer-Buchung ist ein Fehler aufgetreten und deshalb konnte sie nicht vollständig erstellt werden. " & vbCrLf & "Bitte prüfen Sie das Buchungs-Journal.", MsgBoxStyle.Critical, "Fehler Bestandnehmer-Buchung")
            Return False
        Else
            Return True
        End If

    End Function

    Public Function ErstelleSammelbuchung() As ISammelBuchung Implements IAllgBuchung.ErstelleSammelbuchung
        ' Collective booking counterpart for Bestandnehmer bookings.
        Return New BnSammelBuchung()
    End Function

End Class


''' <summary>
''' Single booking on a Sub-Bestandnehmer account in SubBb-prefixed columns; it follows
''' BnEinzelBuchung and adds a transfer marker from the booking.
''' </summary>
Public Class SubBnEinzelBuchung
    Implements IEinzelBuchung, IAllgBuchung

    Private _buchungsTable As DataTable

    Public Sub New()
    End Sub

    Public ReadOnly Property Art() As BuchungsKennzeichen Implements IAllgBuchung.Art
        Get
            Return BuchungsKennzeichen.SubBestandnehmerEinzel
        End Get
    End Property

    Public ReadOnly Property ArtLautComboIndex() As EinzelBuchungsArtInComboBox Implements IEinzelBuchung.ArtLautComboIndex
        Get
            Return EinzelBuchungsArtInComboBox.SubBestandnehmerEinzel
        End Get
    End Property

    Public Property BuchungsTable() As DataTable Implements IAllgBuchung.BuchungsTable
        Get
            Return _buchungsTable
        End Get
        Set(ByVal value As DataTable)
            _buchungsTable = value
        End Set
    End Property

    Public ReadOnly Property IdentityText() As String Implements IAllgBuchung.IdentityText
        Get
            Return "S"
        End Get
    End Property

    ''' <summary>
    ''' Builds, adds and stores the row through NeueSubBnBuErfolgreich; False after a message box on
    ''' failure.
    ''' </summary>
    Public Function ErstelleBuchungsDatensatz(ByVal buchung As Buchung) As Boolean Implements IAllgBuchung.ErstelleBuchungsDatensatz

        Dim neueZeile As DataRow = BuchungsTable.NewRow()

        With neueZeile
            .Item("SubBbObjNr") = buchung.Konto.ObjektNummer
            ' Both key numbers come from a SubBestandnehmerKonto; another account type throws
            ' InvalidCastException.
            .Item("SubBbBeNr") = CType(buchung.Konto, SubBestandnehmerKonto).BestandseinheitsNr
            .Item("SubBbSubBnNr") = CType(buchung.Konto, SubBestandnehmerKonto).SubBestandnehmerNr
            .Item("SubBbDatum") = buchung.BuchungsDatum
            .Item("SubBbBelegNr") = buchung.BelegNummer
            .Item("SubBbNr") = buchung.Buchungsnummer
            .Item("SubBbBetrag") = buchung.BuchungsBetrag
            .Item("SubBbSH") = buchung.SollHabenKennzeichen
            .Item("SubBbSHVorzeichen") = buchung.SollHabenVorzeichen
            .Item("SubBbFremdWae") = buchung.FremdWae
            .Item("SubBbFremdWaeKZ") = buchung.FremdWaeKz
            ' Transfer marker exists only in this row type and is copied from the booking property
            ' of the same name.
            .Item("SubBbUeberleitungKZ") = buchung.SubBbUeberleitungKZ
            .Item("SubBbText1") = buchung.BuchungsText1
            .Item("SubBbText2") = buchung.BuchungsText2
            .Item("SubBbGegKontoNr") = buchung.GegenKontonummer
            .Item("SubBbJournalNr") = buchung.JournalNummer
            .Item("SubBbJournalPlazierungNr") = buchung.JournalPlatzierungsNummer
            .Item("SubBbArt") = buchung.BuchungsArt
            .Item("SubBbAusgabeNr") = 0
            ' Correction marker starts empty, as in the Bestandnehmer row.
            .Item("SubBbKorrKz") = ""
        End With

        BuchungsTable.Rows.Add(neueZeile)

        If Not DbHandler.NeueSubBnBuErfolgreich(neueZeile) Then
            MsgBox("ACHTUNG: Beim Speichern der letzten Bestandnehmer-Buchung ist ein Fehler aufgetreten und deshalb konnte sie nicht vollständig erstellt werden. " & vbCrLf & "Bitte prüfen Sie das Buchungs-Journal.", MsgBoxStyle.Critical, "Fehler SubBestandnehmer-Buchung")
            Return False
        Else
            Return True
        End If

    End Function

    Public Function ErstelleSammelbuchung() As ISammelBuchung Implements IAllgBuchung.ErstelleSammelbuchung
        ' Collective booking counterpart for Sub-Bestandnehmer bookings.
        Return New SubBnSammelBuchung()
    End Function

End Class


''' <summary>
''' VAT single booking whose Art is its own marker but whose choice position is the general-ledger
''' entry, so both kinds share one entry in the single-booking choice.
''' </summary>
Public Class UstBuchung
    Implements IEinzelBuchung, IAllgBuchung

    Private _buchungsTable As DataTable

    Public Sub New()
    End Sub

    Public ReadOnly Property Art() As BuchungsKennzeichen Implements IAllgBuchung.Art
        Get
            Return BuchungsKennzeichen.UstEinzel
        End Get
    End Property

    Public ReadOnly Property ArtLautComboIndex() As EinzelBuchungsArtInComboBox Implements IEinzelBuchung.ArtLautComboIndex
        Get
            ' Returns the same index as ObjKanzleiEinzelBuchung; code that maps an index back to a
            ' class sees both here.
            Return EinzelBuchungsArtInComboBox.SachkontoEinzel
        End Get
    End Property

    Public ReadOnly Property IdentityText() As String Implements IAllgBuchung.IdentityText
        Get
            Return "US"
        End Get
    End Property

    Public Property BuchungsTable() As DataTable Implements IAllgBuchung.BuchungsTable
        Get
            Return _buchungsTable
        End Get
        Set(ByVal value As DataTable)
            _buchungsTable = value
        End Set
    End Property

    ''' <summary>
    ''' Contains no statements, so it writes no row, makes no storage call and returns the VB
    ''' default False.
    ''' </summary>
    Public Function ErstelleBuchungsDatensatz(ByVal buchung As Buchung) As Boolean Implements IAllgBuchung.ErstelleBuchungsDatensatz
    End Function

    ''' <summary>
    ''' Contains no statements and returns the VB default Nothing.
    ''' </summary>
    Public Function ErstelleSammelbuchung() As ISammelBuchung Implements IAllgBuchung.ErstelleSammelbuchung
    End Function

End Class


''' <summary>
''' Describes a journal selection by first and last journal number and booking year, plus two flags
''' that default to False.
''' </summary>
Public Class BuchungsJournal

    Private _vonJournalNummer As Integer
    Private _bisJournalNummer As Integer
    Private _buchungsJahr As Integer
    Private _kommeVonExtern As Boolean
    ''' <summary>
    ''' Explicitly False; the other fields take the VB defaults 0 and False until a constructor or
    ''' setter changes them.
    ''' </summary>
    Private _bmdKz As Boolean = False


    Public Property VonJournalNummer() As Integer
        Get
            Return _vonJournalNummer
        End Get
        Set(ByVal value As Integer)
            _vonJournalNummer = value
        End Set
    End Property

    Public Property BisJournalNummer() As Integer
        Get
            Return _bisJournalNummer
        End Get
        Set(ByVal value As Integer)
            _bisJournalNummer = value
        End Set
    End Property

    Public Property BuchungsJahr() As Integer
        Get
            Return _buchungsJahr
        End Get
        Set(ByVal value As Integer)
            _buchungsJahr = value
        End Set
    End Property

    Public Property KommeVonExtern() As Boolean
        Get
            Return _kommeVonExtern
        End Get
        Set(ByVal value As Boolean)
            _kommeVonExtern = value
        End Set
    End Property

    Public Property BmdKz() As Boolean
        Get
            Return _bmdKz
        End Get
        Set(ByVal value As Boolean)
            _bmdKz = value
        End Set
    End Property

    ''' <summary>
    ''' A single journal: both ends of the range are the given number, so New(42, year) gives Von 42
    ''' and Bis 42.
    ''' </summary>
    Sub New(ByVal vonJournalNummer As Integer, ByVal buchungsJahr As Integer)

        _vonJournalNummer = vonJournalNummer
        _bisJournalNummer = vonJournalNummer
        _buchungsJahr = buchungsJahr

    End Sub

    ''' <summary>
    ''' Chains to the single-number constructor and then replaces the upper end; New(10, 15, year)
    ''' gives the range 10 to 15. Both values are stored as given.
    ''' </summary>
    Sub New(ByVal vonJournalNummer As Integer, ByVal bisJournalNummer As Integer, ByVal buchungsJahr As Integer)

        Me.New(vonJournalNummer, buchungsJahr)
        _bisJournalNummer = bisJournalNummer

    End Sub

End Class


''' <summary>
''' Object master data: it keeps the object number, loads the matching ObjDaten row at construction
''' and reads collective account numbers from that row.
''' </summary>
Public Class Objekt

    Private _objektNr As Integer
    Private _objektBezeichnung As String
    ''' <summary>
    ''' Loaded only by ObjektSelect; it stays Nothing when the constructor gets a number of 0 or
    ''' less.
    ''' </summary>
    Private objDaten As DataTable

    '*** Properties ***

    Public Property ObjektNr() As Integer
        Get
            ' Assigning to the property name sets the VB return value of the getter.
            ObjektNr = _objektNr
        End Get
        Set(ByVal value As Integer)
            ' Changing the number later does not reload objDaten; the account properties keep
            ' reflecting the number given to the constructor.
            _objektNr = value
        End Set
    End Property

    Public Property ObjektBezeichnung() As String
        Get
            ' Set only through its setter; ObjektSelect does not fill it from the loaded row.
            ObjektBezeichnung = _objektBezeichnung
        End Get
        Set(ByVal value As String)
            _objektBezeichnung = value
        End Set
    End Property


    Public ReadOnly Property BnSammelKonto() As String
        Get
            ' Reads the first row only. It throws NullReferenceException if no data was loaded and
            ' IndexOutOfRangeException if the query returned no rows; a DBNull cell cannot be
            ' converted to the String result.
            BnSammelKonto = objDaten.Rows(0)("ObjBuKonto1")
        End Get
    End Property

    Public ReadOnly Property SubBnSammelKonto() As String
        Get
            ' Same first-row rules as BnSammelKonto, reading a different ObjBuKonto column.
            SubBnSammelKonto = objDaten.Rows(0)("ObjBuKonto29")
        End Get
    End Property

    Public ReadOnly Property HeSammelKonto() As String
        Get
            HeSammelKonto = objDaten.Rows(0)("ObjBuKonto3")
        End Get
    End Property

    Public ReadOnly Property DebitorSammelKonto() As String
        Get
            DebitorSammelKonto = objDaten.Rows(0)("ObjBuKonto4")
        End Get
    End Property

    Public ReadOnly Property KreditorSammelKonto() As String
        Get
            KreditorSammelKonto = objDaten.Rows(0)("ObjBuKonto5")
        End Get
    End Property

    Public ReadOnly Property VstkKonto() As String
        Get
            ' Same first-row rules as the other account properties.
            VstkKonto = objDaten.Rows(0)("ObjBuKonto33")
        End Get
    End Property

    ''' <summary>
    ''' Stores the number first, so ObjektSelect can use it through ObjektNr, then loads data only
    ''' for positive numbers.
    ''' </summary>
    Public Sub New(ByVal objNr As Integer)

        _objektNr = objNr
        If objNr > 0 Then ObjektSelect()

    End Sub


    ''' <summary>
    ''' Builds the query by appending the number to the statement text and replaces objDaten with
    ''' the table returned by the shared mandant database model; for number 17 the statement ends
    ''' with "ObjNummer = 17".
    ''' </summary>
    Private Sub ObjektSelect()

        Dim stmt As String

        stmt = "SELECT * FROM ObjDaten WHERE ObjNummer = " & ObjektNr
        ' All matching rows are kept, but every account property reads only row 0.
        objDaten = DbModelller._dbModel.DbMandant.GetDatenAsDataTable(stmt)

    End Sub

End Class
