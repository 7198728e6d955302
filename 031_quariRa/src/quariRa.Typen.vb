' Reads and writes tenant account data in the client database, and supplies helper types for
' letters and VAT. GetBnSaldo sums a tenant's postings into one balance. SetBnMahnstufeTo0 resets
' the stored reminder level and GetBnMahnstufe tests it. AuswTextArt loads the TexteSys rows of
' one text kind once per instance into a dictionary keyed by object number, and answers later
' lookups from that cache with a fallback to key 0. The hvwAllgMwst module and the Vorschreibung
' class turn a posting's VAT code and the tenant's VAT setting into a percentage, a tax amount and
' a gross amount. Each database call opens its own hvwDBConNET on the client database path and
' disposes of it afterwards.
Partial Public Class quariRa

    ''' <summary>
    ''' Returns the running balance of one tenant's postings, with "S" entries adding and all other
    ''' entries subtracting, optionally only up to buchungsDatum. It returns 0 when the query yields
    ''' no table or when reading any row throws, and it reports a result strictly between -1 and 1
    ''' as 0.
    ''' </summary>
    Public Function GetBnSaldo(objNr As Integer,
                               beNr As Integer,
                               bnNr As Integer,
                               Optional buchungsDatum As Date = Nothing) As Decimal
        Dim Soll, Haben, Saldo As Decimal
        Const SQLQueryText As String = "SELECT * FROM BestandnehmerBuchungen"
        Dim Filter As String = " WHERE BbObjNr = " & objNr & " AND BbBeNr = " & beNr & " AND BbBnNr = " & bnNr
        ' The default Nothing date lies before this threshold, so omitting buchungsDatum drops the
        ' date filter and sums all postings.
        If buchungsDatum > CDate("30.12.1899") Then
            Filter &= " AND BbDatum <= DATEVALUE('" & buchungsDatum & "')"
        End If
        Dim BbDt As DataTable
        Using hvDB As New hvwDBCon.hvwDBConNET
            hvDB.pfad = Info.HvDbPfadMand
            ' Sorting by BbDatum within the tenant key lets the loop below convert the earlier
            ' balance exactly once, when it reaches the first posting after the changeover date.
            BbDt = hvDB.abfrageAusführen(SQLQueryText & Filter & " ORDER BY BbObjNr, BbBeNr, BbBnNr, BbDatum")
        End Using

        If BbDt Is Nothing Then Return 0
        Const PreFix As String = "Bb"
        Dim euroUmstellung As Boolean = False
        Dim _Soll, _Haben As Decimal
        Try
            For i As Integer = 0 To BbDt.Rows.Count - 1
                ' Divides the balance built from the earlier rows by 13.7603 a single time, before
                ' the current row is added. For example, a debit of 1376.03 followed by a later
                ' credit of 50 gives 1376.03 / 13.7603 = 100, then 100 - 50 = 50.
                If ((Not euroUmstellung) And (BbDt.Rows(i)("BbDatum") > DateValue("31.12.2001"))) Then
                    euroUmstellung = True
                    Saldo = Saldo / 13.7603
                End If
                ' Any BbSH value other than "S" is handled as a credit.
                If BbDt.Rows(i)(PreFix & "SH") = "S" Then
                    _Soll = CDec(BbDt.Rows(i)(PreFix & "Betrag"))
                    ' Soll and Haben keep separate totals for each side. An entry dated before the
                    ' changeover is scaled by 13.7603 only when the last row of the result lies
                    ' after that date; otherwise it is added unchanged.
                    If BbDt.Rows(i)(PreFix & "Datum") < DateValue("01.01.2002") And BbDt.Rows(BbDt.Rows.Count - 1)(PreFix & "Datum") > DateValue("01.01.2002") Then
                        Soll += _Soll / 13.7603
                    Else
                        Soll += _Soll
                    End If
                    _Haben = 0
                    Saldo += _Soll
                Else
                    _Haben = CDec(BbDt.Rows(i)(PreFix & "Betrag"))
                    If BbDt.Rows(i)(PreFix & "Datum") < DateValue("01.01.2002") And BbDt.Rows(BbDt.Rows.Count - 1)(PreFix & "Datum") > DateValue("01.01.2002") Then
                        Haben += _Haben / 13.7603
                    Else
                        Haben += _Haben
                    End If
                    _Soll = 0
                    Saldo -= _Haben
                End If
            Next

            '' Rundungsdifferenzen soll nicht als Saldo angezeigt werden
            If (Saldo > -1) And (Saldo < 1) Then
                ' Both bounds are exclusive: 0.75 or -0.4 become 0, while exactly 1 or -1 is
                ' returned unchanged.
                Saldo = 0
            End If

            Return Saldo
        Catch ex As Exception
            err.ProgrammName = "frmBnRatenzahlung, in LadeRückstandBn"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Sets BnMahnStufe to 0 for the tenant given by the three key numbers. It returns True when at
    ''' least one row was changed and False when the key matched nothing.
    ''' </summary>
    Public Function SetBnMahnstufeTo0(objNr As Integer, beNr As Integer, bnNr As Integer) As Boolean
        Using hvDB As New hvwDBCon.hvwDBConNET
            hvDB.pfad = Info.HvDbPfadMand
            Dim anzahl As Integer = hvDB.ReturnAffectedRows("UPDATE BestandnehmerDaten SET BnMahnStufe = 0 " &
                                                            " WHERE BnObjNr = " & objNr &
                                                            " AND BnBeNr = " & beNr &
                                                            " AND BnBnNr = " & bnNr, False, -1, False)
            Return anzahl > 0
        End Using
    End Function

    ''' <summary>
    ''' Returns True only when the tenant row exists, BnMahnstufe is set and above 0, and
    ''' BnMahnstufeNullStellen is non-zero. A missing table, no row or a null level all give False.
    ''' </summary>
    Public Function GetBnMahnstufe(objNr As Integer, beNr As Integer, bnNr As Integer) As Boolean
        Using hvDB As New hvwDBCon.hvwDBConNET
            hvDB.pfad = Info.HvDbPfadMand
            Dim dtBn As DataTable = hvDB.abfrageAusführen("SELECT BnObjNr, BnBeNr, BnBnNr, BnMahnStufe, BnMahnstufeNullStellen FROM BestandnehmerDaten " &
                                                          " WHERE BnObjNr = " & objNr &
                                                          " AND BnBeNr = " & beNr &
                                                          " AND BnBnNr = " & bnNr)
            ' If dtBn is Nothing, the left part is already True, so OrElse returns before
            ' dtBn.Rows is touched.
            If Not (dtBn IsNot Nothing AndAlso dtBn.Rows.Count <> 0) OrElse dtBn.Rows(0).IsNull("BnMahnstufe") Then Return False
            Return dtBn.Rows(0)("BnMahnstufe") > 0 AndAlso dtBn.AsEnumerable().ElementAtOrDefault(0)("BnMahnstufeNullStellen") <> 0
        End Using
    End Function

    ''' <summary>
    ''' Plain data holder that groups the ObjNr/BeNr/BnNr key with address numbers, the Bezug and
    ''' Auszug dates, and flags for one booking.
    ''' </summary>
    Public Class BestandnehmerVermieter
        Public ObjNr As Integer
        Public BeNr As Integer
        Public BnNr As Integer
        Public AdrNrAktuellerBn As Integer
        Public AdrNrVermieterGegenkonto As Integer
        ''' <summary>MvObjWirt.MvObjWirtsKtNr
        ''' der Vermieter im Sammelkonto selber hat immer BnNr 1
        ''' </summary>
        Public Sammelkonto As String = ""

        Public Bezug As Date
        Public Auszug As Date
        Public UntermieterSubBnNr As Integer
        Public BnAusgleichen As Boolean = False
        ''' <summary>
        ''' Zu Beginn der Buchung kann vom Benutzer für den BnNr=1 die Vermieteradresse explizit verändert werden.
        ''' </summary>
        Public AbweichungVonVermieterAdrNr As Boolean = False
        Public WurdeVonBenutzerAusgewählt As Boolean = False
    End Class

    ''' <summary>
    ''' Herkunft/Definition der Selektionstexte aus dbo.TexteSys 
    ''' </summary>
    Public Class AuswTextArt
        ''' <summary>
        ''' Each constant is a TxtArt value. The one passed to the constructor selects which
        ''' TexteSys rows are loaded.
        ''' </summary>
        Public Const Mahnstufe1 As String = "Mahnstufe1"
        Public Const Mahnstufe2 As String = "Mahnstufe2"
        Public Const Mahnstufe3 As String = "Mahnstufe3"
        Public Const MahnFixtext As String = "MahnFixtext"
        Public Const VerstQuerEigent As String = "VerstQuerEigent"
        Public Const VerstQuerMieter As String = "VerstQuerMieter"
        Public Const VerstA4Eigent As String = "VerstA4Eigent"
        Public Const VerstA4Mieter As String = "VerstA4Mieter"
        Public Const SonderVOA4Mieter As String = "SonderVOA4Mieter"
        Public Const SonderVOA4Eigent As String = "SonderVOA4Eigent"
        Public Const BkAbrMieter As String = "BkAbrMieter"
        Public Const BkAbrEigent As String = "BkAbrEigent"
        Public Const BnKontoAusz As String = "BnKontoAusz"
        Public Const HeKontoAusz As String = "HeKontoAusz"
        Public Const DebitorenMahnstufe1 As String = "DebitorenMahnstufe1"
        Public Const DebitorenMahnstufe2 As String = "DebitorenMahnstufe2"
        Public Const DebitorenMahnstufe3 As String = "DebitorenMahnstufe3"
        Public Const NamensListen As String = "Namenslisten"
        Public Const HonRechnungen As String = "HonRechnungen"
        Public Const BkRechnungen As String = "BkRechnungen"
        Public Const EmailBetreff As String = "EmailBetreff"
        Public Const EmailText As String = "EmailText"
        Public Const EinzugMandat As String = "EinzugMandat"

        Private HvDbMandPfad As String
        Private AllgErr As hvwAllgError.hvwAllgError
        Private dicTexte As Dictionary(Of Integer, String)

        Private AuswArt As String

        ''' <summary>
        ''' Stores the database path, the error handler and the text kind. No data is read until the
        ''' first lookup.
        ''' </summary>
        Public Sub New(ByVal _hvDbMandPfad As String, _allgError As hvwAllgError.hvwAllgError, _auswArt As String)
            Me.HvDbMandPfad = _hvDbMandPfad
            AllgErr = _allgError
            Me.AuswArt = _auswArt
        End Sub

        ''' <summary>
        ''' When SubBn is set, the object number is replaced by 0, so the general text stored under
        ''' TxtObjNr 0 is returned, or "" when none exists.
        ''' </summary>
        Public Function DruckText(ByVal ObjNr As Integer, Optional ByVal SubBn As Boolean = False) As String
            If SubBn Then ObjNr = 0
            Return GetObjText(ObjNr)
        End Function


        ''' <summary>
        ''' Tries the exact object number first, then key 0, then "", so an object without its own
        ''' text falls back to the general one. Any exception is reported through AllgErr and also
        ''' yields "".
        ''' </summary>
        Private Function GetObjText(ByVal ObjNr As Integer) As String
            Try
                BuildDictionary(ObjNr)
                If IsNothing(dicTexte) Then Return ""
                If dicTexte.ContainsKey(ObjNr) Then Return dicTexte(ObjNr)
                If Not dicTexte.ContainsKey(0) Then Return ""
                Return dicTexte(0)
            Catch ex As Exception
                AllgErr.ProgrammName = "frmPrintDialog, in CreateZahlungsreferenz"
                AllgErr.VbStandardFehler(ex)
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Loads all TexteSys rows of this AuswArt, with single quotes doubled for the SQL literal,
        ''' and leaves at most one row per TxtObjNr.
        ''' </summary>
        Private Function CreateDataTable() As DataTable
            Try
                Using hvDBCon As New hvwDBCon.hvwDBConNET
                    hvDBCon.pfad = HvDbMandPfad
                    Dim dtTexteSys = hvDBCon.abfrageAusführen("SELECT * FROM TexteSys " &
                                                               " WHERE TxtArt = '" & Replace(AuswArt, "'", "''") & "' " &
                                                               " ORDER BY TxtObjNr, TxtArt")
                    Dim awListAuswText = New List(Of String)

                    '' 2022/04/08: NV und Bn mit Untermietvertrag haben TxtArt doppelt!
                    '' Im rückwärtigen Fall muss der (im Hintergrund nicht angezeigte) Haupt-Bn oder der NV immer der Erste sein.
                    '' Daher rückwärtiger Rest, um Doppelungen zu entfernen. Der erste findet (über TxtAdrNrZusatz) auch den Haupt-Bn.
                    For i = dtTexteSys.Rows.Count - 1 To 0 Step -1
                        ' Walking from the last row upward keeps the indices of unvisited rows
                        ' valid after a delete. The first row met for a TxtObjNr is kept, so among
                        ' duplicates the one latest in the sort order survives. Rows with a null
                        ' TxtObjNr are removed.
                        If Not IsDBNull(dtTexteSys.Rows(i)("TxtObjNr")) AndAlso Not awListAuswText.Contains(dtTexteSys.Rows(i)("TxtObjNr")) Then
                            awListAuswText.Add(dtTexteSys.Rows(i)("TxtObjNr"))
                        Else
                            dtTexteSys.Rows(i).Delete()
                            ' AcceptChanges removes the deleted row from the collection at once,
                            ' so later index access never reaches a row marked as deleted.
                            dtTexteSys.AcceptChanges()
                        End If
                    Next
                    Return dtTexteSys
                End Using


            Catch ex As Exception
                AllgErr.ProgrammName = "frmPrintDialog, in GetObjTexteIntoDictionary"
                AllgErr.VbStandardFehler(ex)
                ' Returning Nothing leaves dicTexte unset, so lookups then yield "".
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Fills dicTexte only on the first call. Later calls find dtTexteSys still Nothing and
        ''' exit, which keeps the cached dictionary; the ObjNr argument does not filter the load.
        ''' </summary>
        Public Sub BuildDictionary(ObjNr As Integer)
            Dim dtTexteSys As DataTable

            If IsNothing(dicTexte) Then
                dtTexteSys = CreateDataTable()
            End If
            If IsNothing(dtTexteSys) Then Exit Sub

            With Me
                ' Rows lacking TxtText or TxtObjNr are skipped. Because CreateDataTable left one
                ' row per TxtObjNr, ToDictionary cannot meet a duplicate key.
                .dicTexte = (From textArt In dtTexteSys
                             Where Not textArt.IsNull("TxtText") And Not textArt.IsNull("TxtObjNr")
                             Select New With {
                                    .txtObjNr = textArt.Field(Of Integer)("TxtObjNr"),
                                    .txtText = textArt.Field(Of String)("TxtText")
                             }).AsEnumerable().ToDictionary(Function(t) t.txtObjNr, Function(t) t.txtText)
            End With
        End Sub

    End Class

    ''' <summary>
    ''' One set of VAT rates with its validity range. Satz(6) declares seven entries, indices 0 to
    ''' 6.
    ''' </summary>
    Public Class MwstSatzTyp
        Public Satz(6) As Decimal
        Public ValidFrom As Date
        Public ValidTo As Date

        ' New für Init
        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Members after the explicit -1 continue counting from it, so LinksAligned is 0, RechtsAligned
    ''' is 1 and PdfDatei is 2.
    ''' </summary>
    Public Enum BriefkopfArt
        ''' <summary>Bei AlligemeineBriefkopfart ist -1 der richtige Wert, er wird in der Kopfdatenquery nicht beachtet!</summary>
        MandantenAnschrift = -1
        LinksAligned
        RechtsAligned
        PdfDatei
    End Enum

End Class

Public Module hvwAllgMwst

    ''' <summary>
    ''' Uses only the first row, which is the one with the latest MwstValidFrom. Every column whose
    ''' name contains "MwstSatz" becomes a whole-number percentage string, kept once and in column
    ''' order. A missing or empty table gives an empty array.
    ''' </summary>
    Public Function GetAlleMwstProzentAusDb(info As hvwZwInfo.hvwZwInfo) As String()
        Dim rückgabe As New List(Of String)
        Using hvDB As New hvwDBCon.hvwDBConNET
            hvDB.pfad = info.HvDbPfadMand
            Dim dt = hvDB.abfrageAusführen("SELECT * FROM AllgMwstDaten " &
                                           "ORDER BY MwstValidFrom DESC;")
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return rückgabe.ToArray
            For i = 0 To dt.Columns.Count - 1
                If dt.Columns(i).ColumnName.IndexOf("MwstSatz") >= 0 Then
                    ' CInt rounds to the nearest integer with ties to even, so 20 becomes "20%"
                    ' and 10.5 becomes "10%". Columns holding 20, 10 and 20 give {"20%", "10%"}.
                    Dim newMwstProzent As String = CInt(dt.Rows(0)(i)).ToString & "%"
                    If rückgabe.Contains(newMwstProzent) Then
                        Continue For
                    Else
                        rückgabe.Add(newMwstProzent)
                    End If
                End If
            Next
        End Using

        Return rückgabe.ToArray
    End Function

    ''' <summary>Hintergrund wurde für meheres Klassen Erweitert, deshalb wird hier immer ermittelt, wie die Mwst sich bei der Vorschreibung als Ausgangsbetrag ausgeht.
    '''  </summary>
    Public Function GetMwstSatzFürBnVoFürPosten(postenMwst As Integer, bestandnehmerMwst As Integer) As Integer
        ' Codes 99 and 89 pass the tenant's rate through. Codes 98 and 88 yield 0 for a tenant
        ' rate of 0, and otherwise 20 or 19. Any other code is already the percentage. For
        ' example, (98, 10) gives 20, (88, 0) gives 0 and (13, 20) gives 13.
        Dim rückgabe As Integer = 0
        Select Case postenMwst
            Case Is = 99, 89
                Return bestandnehmerMwst

            Case Is = 98
                '' Der Initia Wert, am Anfang wird von dem Verursachenden Bn ausgegangen
                rückgabe = IIf(bestandnehmerMwst = 0, 0, 20)
                '' Wenn Bn vorsteuerpflichtig ist, wird 20% angezeigt.
            Case Is = 88
                '' Bn in Nicht Vorsteuerpflichtig
                rückgabe = IIf(bestandnehmerMwst = 0, 0, 19)
            Case Else
                rückgabe = postenMwst
        End Select
        Return rückgabe

    End Function

    ''' <summary>Hintergrund wurde für meheres Klassen Erweitert, deshlab wird hier immer ermittelt, wie die Mwst sich bei der Vorschreibung als Ausgangsbetrag ausgeht</summary>
    Public Function GetVorschreibung(voPostenNettoBetrag As Decimal,
                                     BnMwstAusweis As Integer,
                                     postenMwst As Integer,
                                     bestandnehmerMwst As Integer) As Vorschreibung
        ' Only the posting code and the tenant rate are resolved here. PoMwstBetrag and PoBrutto
        ' are computed from these values on each read.
        Dim rückgabe As New Vorschreibung With {
            .PoNetto = voPostenNettoBetrag,
            .MwstAusweis = BnMwstAusweis,
            .PoMwstSatz = GetMwstSatzFürBnVoFürPosten(postenMwst,
                                                      bestandnehmerMwst)
        }
        Return rückgabe
    End Function

    ''' <summary>
    ''' SollbuchungBnUndMieterErzeugen und SollbuchungBnErzeugen, in Abhängigkeit der Szenarien, bei der Erzeugung früher als nach dem Datum der Buchung, 
    ''' die Umsatzsteuersätze, höhemäßig nicht stimmen. Der Bn kann in der Normalen Maske geprüft, dann korrigiert werden.
    ''' </summary>
    Public Sub CheckVoMwstProzentForUpdate(info As hvwZwInfo.hvwZwInfo,
                                           opRow As DataRow,
                                           objNr As Integer,
                                           beNr As Integer,
                                           neuerProzentSatz As Integer)
        ' Writes neuerProzentSatz into the matching Vorschreibungen row unless opRow already holds
        ' it. opRow must provide VoPoMwstProzent, ObjPoNr and VoPoAbdatum. Exceptions are written
        ' only to the debug output and are not passed to the caller.
        Try
            ' A null VoPoMwstProzent never counts as equal, so it always goes on to the update.
            If Not opRow.IsNull("VoPoMwstProzent") AndAlso opRow.Item("VoPoMwstProzent") = neuerProzentSatz Then
                Exit Sub
            End If

            Using hvdbcon As New hvwDBCon.hvwDBConNET
                hvdbcon.pfad = info.HvDbPfadMand
                Dim dtVoToUpdate = hvdbcon.abfrageAusführen(
                    "SELECT * " &
                    " FROM Vorschreibungen " &
                    " WHERE " &
                    " VoPoObjNr = " & objNr &
                    " AND VoPoBeNr = " & beNr &
                    " AND VoPoNr = " & opRow.Item("ObjPoNr") &
                    " AND  VoPoAbdatum = datevalue ('" & opRow.Item("VoPoAbdatum") & "')" &
                    ";")
                ' No matching Vorschreibung means there is nothing to update.
                If dtVoToUpdate.Rows.Count = 0 Then
                    Exit Sub
                End If
                ' When several rows share the key, only the first is changed.
                dtVoToUpdate.Rows(0)("VoPoMwstProzent") = neuerProzentSatz
                hvdbcon.update()
            End Using
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

End Module

''' <summary>
''' Holds one charge line. Tax and gross amounts are derived on every read, not stored.
''' </summary>
Public Class Vorschreibung
    Public Property PoNetto As Decimal
    Public Property PoMwstSatz As Integer

    Public ReadOnly Property PoMwstBetrag As Decimal
        Get
            ' If either factor is zero, the tax is 0. Otherwise the product is formatted to two
            ' decimals and converted back, e.g. 33.33 at 19 gives 6.3327, which becomes 6.33.
            If PoNetto = 0 Or PoMwstSatz = 0 Then
                Return 0.0D
            Else
                Return Format(PoNetto * PoMwstSatz / 100, "0.00")
            End If
        End Get
    End Property

    Public ReadOnly Property PoBrutto As Decimal
        Get
            ' A MwstAusweis of 0 returns the net amount as gross. Any other value adds the tax,
            ' e.g. 33.33 + 6.33 = 39.66.
            If MwstAusweis = 0 Then
                Return PoNetto
            Else
                Return PoNetto + PoMwstBetrag
            End If
        End Get
    End Property

    Public Property MwstAusweis As Integer

End Class
