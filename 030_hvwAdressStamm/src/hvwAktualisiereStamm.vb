' Keeps the AdressStamm address table in step with rows from other master tables: unit-holder rows
' (with their unit's address from BestandsEinheitsDaten), Ad-prefixed rows, He-prefixed rows and
' Versand rows. Each source row is first mapped into the shared StammDaten structure. For a new
' address, a row numbered one above the current maximum is inserted. For an existing address, the
' stored row is mapped into AdressDaten and compared field by field, and it is written only when a
' compared field differs. AdrData is shared by the lookup, GetMaxAdrNr and the add/edit methods,
' so its contents depend on call order, and the counters accumulate until CloseDatabase resets
' them.
Imports GlobaleProperties

Public Class hvwAktualisiereStamm

    ''' <summary>
    ''' Replaced by the instance passed to the constructor, whose HvDbPfadMand sets the database
    ''' path of both connections.
    ''' </summary>
    Dim Info As New hvwZwInfo.hvwZwInfo
    ''' <summary>
    ''' Receives the method name in ProgrammName before each caught exception is handed to
    ''' VbStandardFehler.
    ''' </summary>
    Dim err As New hvwAllgError.hvwAllgError


    REM Lokale Adress und Beladressdaten
    Dim AdrCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Holds whichever AdressStamm query ran last: the row for AdressNummer, an empty result used
    ''' only for its schema when inserting, or the single Maximum column from GetMaxAdrNr.
    ''' </summary>
    Dim AdrData As DataTable
    Dim BeCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Filled by BeSelect; SetStructureBnStammDaten reads the address columns from its first row,
    ''' so it must hold at least one row when that method runs.
    ''' </summary>
    Dim BeData As DataTable
    ''' <summary>
    ''' After a call this holds the number actually used, including one newly assigned through
    ''' GetMaxAdrNr, so a caller can read it back.
    ''' </summary>
    Public AdressNummer As Integer
    ''' <summary>
    ''' Only the edit branches set it to True; inserts and unchanged rows leave it False.
    ''' </summary>
    Public bWasEdited As Boolean        ' this can be used to display whether found or edited or inserted
    ''' <summary>
    ''' Increases by one for each inserted row and is reset only by CloseDatabase.
    ''' </summary>
    Public CountNeue As Integer         ' can be used to be displayed as summary output message if required in calling class
    ''' <summary>
    ''' Increases by one for each changed existing row and is reset only by CloseDatabase.
    ''' </summary>
    Public CountEdits As Integer        ' can be used to be displayed as summary output message if required in calling class

    ''' <summary>
    ''' Current values of the AdressStamm row being updated, loaded by SetStructureAdressDaten just
    ''' before the comparison.
    ''' </summary>
    Private mAdressDaten As AdressDaten
    ''' <summary>
    ''' Source values in a shape shared by all source kinds, so one comparison pattern can serve
    ''' each AddNewEdit method.
    ''' </summary>
    Private mStammDaten As StammDaten
    ''' <summary>
    ''' Chooses which AddNewEdit method AktualStammDaten calls; NichAngegeben matches no case, so
    ''' nothing is written.
    ''' </summary>
    Private AdressTyp As AdressenTyp

    ' can be set to false if AdressNummer is missing then we do not want to Add new AdressName
    Dim bAddNewAdrNr As Boolean

    ''' <summary>
    ''' Mirrors the AdressStamm columns that the comparisons read; it is filled only by
    ''' SetStructureAdressDaten.
    ''' </summary>
    Private Structure AdressDaten
        Public ADRName As String
        Public ADRName2 As String
        Public ADRName3 As String
        Public ADRStrasse As String
        Public ADRNation As String
        Public ADRPLZ As Integer
        Public ADROrt As String
        Public ADRTuerNr As String
        Public ADRStock As String
        Public ADRStiege As String
        Public ADRBlock As String
        Public ADRTelefonNr As String
        Public ADRMobilNr As String
        Public ADRFaxNr As String
        Public ADREmail As String
        Public ADRHomepage As String
        Public AdrAnredeSymbol As Integer
        Public AdrEndDatum As Date
    End Structure

    ''' <summary>
    ''' Sets strings to "" and numbers to 0 so that DBNull columns, which are skipped when loading,
    ''' compare equal to empty source values.
    ''' </summary>
    Private Sub ClearAdressDaten()
        If IsNothing(mAdressDaten) Then Exit Sub

        mAdressDaten.ADRName = ""
        mAdressDaten.ADRName2 = ""
        mAdressDaten.ADRName3 = ""
        mAdressDaten.ADRStrasse = ""
        mAdressDaten.ADRNation = ""
        mAdressDaten.ADRPLZ = 0
        mAdressDaten.ADROrt = ""
        mAdressDaten.ADRTuerNr = ""
        mAdressDaten.ADRStock = ""
        mAdressDaten.ADRStiege = ""
        mAdressDaten.ADRBlock = ""
        mAdressDaten.ADRTelefonNr = ""
        mAdressDaten.ADRMobilNr = ""
        mAdressDaten.ADRFaxNr = ""
        mAdressDaten.ADREmail = ""
        mAdressDaten.ADRHomepage = ""
        mAdressDaten.AdrAnredeSymbol = 0
        ' CDate parses this string with the current culture's date format. The same fixed date is
        ' written to AdrEndDatum on most inserts, so cleared and stored values match.
        mAdressDaten.AdrEndDatum = CDate("30.12.1899")

    End Sub
    Private Sub SetStructureAdressDaten()

        ' Assigning Nothing to a structure resets every field to its default (strings to Nothing,
        ' the date to its minimum). ClearAdressDaten then puts the defined empty values in place.
        mAdressDaten = Nothing
        ClearAdressDaten()

        ' Reads row 0 only. Callers must make sure AdrData holds the row for AdressNummer; with an
        ' empty table this line throws.
        If Not IsDBNull(AdrData.Rows(0).Item("ADRName")) Then mAdressDaten.ADRName = CStr(AdrData.Rows(0).Item("ADRName"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADRName2")) Then mAdressDaten.ADRName2 = CStr(AdrData.Rows(0).Item("ADRName2"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADRName3")) Then mAdressDaten.ADRName3 = CStr(AdrData.Rows(0).Item("ADRName3"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADRStrasse")) Then mAdressDaten.ADRStrasse = CStr(AdrData.Rows(0).Item("ADRStrasse"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADRNation")) Then mAdressDaten.ADRNation = CStr(AdrData.Rows(0).Item("ADRNation"))
        ' CInt fails if the stored postal code is not numeric, and the exception goes to the
        ' calling method's Catch.
        If Not IsDBNull(AdrData.Rows(0).Item("ADRPLZ")) Then mAdressDaten.ADRPLZ = CInt(AdrData.Rows(0).Item("ADRPLZ"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADROrt")) Then mAdressDaten.ADROrt = CStr(AdrData.Rows(0).Item("ADROrt"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADRTuerNr")) Then mAdressDaten.ADRTuerNr = CStr(AdrData.Rows(0).Item("ADRTuerNr"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADRStock")) Then mAdressDaten.ADRStock = CStr(AdrData.Rows(0).Item("ADRStock"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADRStiege")) Then mAdressDaten.ADRStiege = CStr(AdrData.Rows(0).Item("ADRStiege"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADRBlock")) Then mAdressDaten.ADRBlock = CStr(AdrData.Rows(0).Item("ADRBlock"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADRTelefonNr")) Then mAdressDaten.ADRTelefonNr = CStr(AdrData.Rows(0).Item("ADRTelefonNr"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADRMobilNr")) Then mAdressDaten.ADRMobilNr = CStr(AdrData.Rows(0).Item("ADRMobilNr"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADRFaxNr")) Then mAdressDaten.ADRFaxNr = CStr(AdrData.Rows(0).Item("ADRFaxNr"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADREmail")) Then mAdressDaten.ADREmail = CStr(AdrData.Rows(0).Item("ADREmail"))
        If Not IsDBNull(AdrData.Rows(0).Item("ADRHomepage")) Then mAdressDaten.ADRHomepage = CStr(AdrData.Rows(0).Item("ADRHomepage"))
        If Not IsDBNull(AdrData.Rows(0).Item("AdrAnredeSymbol")) Then mAdressDaten.AdrAnredeSymbol = CInt(AdrData.Rows(0).Item("AdrAnredeSymbol"))
        If Not IsDBNull(AdrData.Rows(0).Item("AdrEndDatum")) Then mAdressDaten.AdrEndDatum = CDate(AdrData.Rows(0).Item("AdrEndDatum"))

    End Sub

    ''' <summary>
    ''' Deb and Kred do not pass their own enum values on: AktualStammDaten calls AddNewEditAd with
    ''' 1 for Deb and 2 for Kred.
    ''' </summary>
    Public Enum AdressenTyp As Integer
        BN = 0
        Kred = 1
        Deb = 2
        HE = 3
        NichAngegeben = 99
    End Enum
    ''' <summary>
    ''' Common target for all four source mappings. Which fields get filled depends on the mapper,
    ''' and fields a mapper does not set keep whatever the reset left.
    ''' </summary>
    Private Structure StammDaten

        Public StammName As String
        Public StammName2 As String
        Public StammName3 As String
        Public StammStrasse As String
        Public StammNation As String
        Public StammPLZ As Integer
        Public StammOrt As String
        Public StammTuerNr As String
        Public StammStock As String
        Public StammStiege As String
        Public StammBlock As String
        Public StammTelefonNr As String
        Public StammMobilNr As String
        Public StammFaxNr As String
        Public StammEmail As String
        Public StammHomepage As String
        Public StammAnredeSymbol As Integer
        Public StammEndDatum As Date

    End Structure


    ''' <summary>
    ''' Used only by the unit-holder mapper; the other mappers reset the structure with Nothing
    ''' alone.
    ''' </summary>
    Private Sub ClearStammDaten()
        If IsNothing(mStammDaten) Then Exit Sub

        mStammDaten.StammName = ""
        mStammDaten.StammName2 = ""
        mStammDaten.StammName3 = ""
        mStammDaten.StammStrasse = ""
        mStammDaten.StammNation = ""
        mStammDaten.StammPLZ = 0
        mStammDaten.StammOrt = ""
        mStammDaten.StammTuerNr = ""
        mStammDaten.StammStock = ""
        mStammDaten.StammStiege = ""
        mStammDaten.StammBlock = ""
        mStammDaten.StammTelefonNr = ""
        mStammDaten.StammMobilNr = ""
        mStammDaten.StammFaxNr = ""
        mStammDaten.StammEmail = ""
        mStammDaten.StammHomepage = ""
        mStammDaten.StammAnredeSymbol = 0
        mStammDaten.StammEndDatum = CDate("30.12.1899")

    End Sub

    ''' <summary>
    ''' Takes names, e-mail, salutation and end date from the given row, and the street-level
    ''' address from BeData row 0. BeSelect must have run for this row's ObjNr/BeNr and found at
    ''' least one row.
    ''' </summary>
    Private Sub SetStructureBnStammDaten(ByVal dtStammRow As DataRow)

        mStammDaten = Nothing
        ClearStammDaten()

        If Not IsDBNull(dtStammRow.Item("BnName")) Then mStammDaten.StammName = CStr(dtStammRow.Item("BnName"))
        If Not IsDBNull(dtStammRow.Item("BnName2")) Then mStammDaten.StammName2 = CStr(dtStammRow.Item("BnName2"))
        ' The address parts come from the unit record rather than from dtStammRow.
        If Not IsDBNull(BeData.Rows(0).Item("BeStrasse")) Then mStammDaten.StammStrasse = CStr(BeData.Rows(0).Item("BeStrasse"))
        If Not IsDBNull(BeData.Rows(0).Item("BeNationalitätSymb")) Then mStammDaten.StammNation = CStr(BeData.Rows(0).Item("BeNationalitätSymb"))
        If Not IsDBNull(BeData.Rows(0).Item("BePlz")) Then mStammDaten.StammPLZ = CInt(BeData.Rows(0).Item("BePlz"))
        If Not IsDBNull(BeData.Rows(0).Item("BeOrt")) Then mStammDaten.StammOrt = CStr(BeData.Rows(0).Item("BeOrt"))
        If Not IsDBNull(BeData.Rows(0).Item("BeTuerNr")) Then mStammDaten.StammTuerNr = CStr(BeData.Rows(0).Item("BeTuerNr"))
        If Not IsDBNull(BeData.Rows(0).Item("BeStock")) Then mStammDaten.StammStock = CStr(BeData.Rows(0).Item("BeStock"))
        If Not IsDBNull(BeData.Rows(0).Item("BeStiege")) Then mStammDaten.StammStiege = CStr(BeData.Rows(0).Item("BeStiege"))
        If Not IsDBNull(BeData.Rows(0).Item("BeBlock")) Then mStammDaten.StammBlock = CStr(BeData.Rows(0).Item("BeBlock"))
        If Not IsDBNull(dtStammRow.Item("BnEmail")) Then mStammDaten.StammEmail = CStr(dtStammRow.Item("BnEmail"))
        If Not IsDBNull(dtStammRow.Item("BnAnredeSymbol")) Then mStammDaten.StammAnredeSymbol = CInt(dtStammRow.Item("BnAnredeSymbol"))
        ' StammEndDatum is filled here, but AddNewEditBn neither compares it nor writes it; it
        ' writes the fixed date instead.
        If Not IsDBNull(dtStammRow.Item("BnAuszugsDatum")) Then mStammDaten.StammEndDatum = CDate(dtStammRow.Item("BnAuszugsDatum"))

    End Sub
    ''' <summary>
    ''' Without ClearStammDaten, the fields not read here (block, stairs, floor, door, homepage)
    ''' stay Nothing. In VB string comparison Nothing equals "", so the comparison still treats them
    ''' as empty.
    ''' </summary>
    Private Sub SetStructureAdStammDaten(ByVal dtStammRow As DataRow)

        mStammDaten = Nothing

        If Not IsDBNull(dtStammRow.Item("AdName")) Then mStammDaten.StammName = CStr(dtStammRow.Item("AdName"))
        If Not IsDBNull(dtStammRow.Item("AdName2")) Then mStammDaten.StammName2 = CStr(dtStammRow.Item("AdName2"))
        If Not IsDBNull(dtStammRow.Item("AdName3")) Then mStammDaten.StammName3 = CStr(dtStammRow.Item("AdName3"))
        If Not IsDBNull(dtStammRow.Item("AdAnschrift")) Then mStammDaten.StammStrasse = CStr(dtStammRow.Item("AdAnschrift"))
        If Not IsDBNull(dtStammRow.Item("AdNationalitätSymb")) Then mStammDaten.StammNation = CStr(dtStammRow.Item("AdNationalitätSymb"))
        If Not IsDBNull(dtStammRow.Item("AdPLZ")) Then mStammDaten.StammPLZ = CInt(dtStammRow.Item("AdPLZ"))
        If Not IsDBNull(dtStammRow.Item("AdOrt")) Then mStammDaten.StammOrt = CStr(dtStammRow.Item("AdOrt"))
        If Not IsDBNull(dtStammRow.Item("AdEMailAdr")) Then mStammDaten.StammEmail = CStr(dtStammRow.Item("AdEMailAdr"))
        If Not IsDBNull(dtStammRow.Item("AdAnrKz")) Then mStammDaten.StammAnredeSymbol = CInt(dtStammRow.Item("AdAnrKz"))

        ' Telephone numbers longer than 25 characters are cut to their first 24 characters. For
        ' example, a 30-character value keeps 24.
        If Not IsDBNull(dtStammRow.Item("AdTelefonNr")) Then
            If dtStammRow.Item("AdTelefonNr").ToString.Length > 25 Then
                mStammDaten.StammTelefonNr = dtStammRow.Item("AdTelefonNr").ToString.Substring(0, 24)
            Else
                mStammDaten.StammTelefonNr = CStr(dtStammRow.Item("AdTelefonNr"))
            End If
        End If
        ' The second telephone column of the Ad row goes into the mobile field.
        If Not IsDBNull(dtStammRow.Item("AdTelefonNr2")) Then
            If dtStammRow.Item("AdTelefonNr2").ToString.Length > 25 Then
                mStammDaten.StammMobilNr = dtStammRow.Item("AdTelefonNr2").ToString.Substring(0, 24)
            Else
                mStammDaten.StammMobilNr = CStr(dtStammRow.Item("AdTelefonNr2"))
            End If
        End If
        ' Same length rule as the telephone numbers, applied to the fax number.
        If Not IsDBNull(dtStammRow.Item("AdTelefaxNr")) Then
            If dtStammRow.Item("AdTelefaxNr").ToString.Length > 25 Then
                mStammDaten.StammFaxNr = dtStammRow.Item("AdTelefaxNr").ToString.Substring(0, 24)
            Else
                mStammDaten.StammFaxNr = CStr(dtStammRow.Item("AdTelefaxNr"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets with Nothing, then presets the fixed end date, so that a DBNull HeBisDatum compares
    ''' equal to a stored row holding that date.
    ''' </summary>
    Private Sub SetStructureHeStammDaten(ByVal dtStammRow As DataRow)

        mStammDaten = Nothing
        mStammDaten.StammEndDatum = CDate("30.12.1899")

        If Not IsDBNull(dtStammRow.Item("HeName")) Then mStammDaten.StammName = CStr(dtStammRow.Item("HeName"))
        If Not IsDBNull(dtStammRow.Item("HeName2")) Then mStammDaten.StammName2 = CStr(dtStammRow.Item("HeName2"))
        If Not IsDBNull(dtStammRow.Item("HeStrasse")) Then mStammDaten.StammStrasse = CStr(dtStammRow.Item("HeStrasse"))
        If Not IsDBNull(dtStammRow.Item("HeNationalitätSymb")) Then mStammDaten.StammNation = CStr(dtStammRow.Item("HeNationalitätSymb"))
        If Not IsDBNull(dtStammRow.Item("HePLZ")) Then mStammDaten.StammPLZ = CInt(dtStammRow.Item("HePLZ"))
        If Not IsDBNull(dtStammRow.Item("HeOrt")) Then mStammDaten.StammOrt = CStr(dtStammRow.Item("HeOrt"))
        If Not IsDBNull(dtStammRow.Item("HeEMail")) Then mStammDaten.StammEmail = CStr(dtStammRow.Item("HeEMail"))
        If Not IsDBNull(dtStammRow.Item("HeAnredeSymbol")) Then mStammDaten.StammAnredeSymbol = CInt(dtStammRow.Item("HeAnredeSymbol"))
        ' Same 25/24-character cut as in the Ad mapper. Mobile and fax stay Nothing here.
        If Not IsDBNull(dtStammRow.Item("HeTelefonNr")) Then
            If dtStammRow.Item("HeTelefonNr").ToString.Length > 25 Then
                mStammDaten.StammTelefonNr = dtStammRow.Item("HeTelefonNr").ToString.Substring(0, 24)
            Else
                mStammDaten.StammTelefonNr = CStr(dtStammRow.Item("HeTelefonNr"))
            End If
        End If
        If Not IsDBNull(dtStammRow.Item("HeBlock")) Then mStammDaten.StammBlock = CStr(dtStammRow.Item("HeBlock"))
        If Not IsDBNull(dtStammRow.Item("HeStiege")) Then mStammDaten.StammStiege = CStr(dtStammRow.Item("HeStiege"))
        If Not IsDBNull(dtStammRow.Item("HeStock")) Then mStammDaten.StammStock = CStr(dtStammRow.Item("HeStock"))
        If Not IsDBNull(dtStammRow.Item("HeTürnr")) Then mStammDaten.StammTuerNr = CStr(dtStammRow.Item("HeTürnr"))
        ' This end date is both compared and written by AddNewEditHe, unlike the unit-holder path.
        If Not IsDBNull(dtStammRow.Item("HeBisDatum")) Then mStammDaten.StammEndDatum = CDate(dtStammRow.Item("HeBisDatum"))

    End Sub

    ''' <summary>
    ''' Maps a shipping-address row. Telephone, e-mail and end date are not read and stay at their
    ''' reset defaults.
    ''' </summary>
    Private Sub SetStructureVersandStammDaten(ByVal dtStammRow As DataRow)

        mStammDaten = Nothing

        If Not IsDBNull(dtStammRow.Item("VersandName")) Then mStammDaten.StammName = CStr(dtStammRow.Item("VersandName"))
        If Not IsDBNull(dtStammRow.Item("VersandName2")) Then mStammDaten.StammName2 = CStr(dtStammRow.Item("VersandName2"))
        If Not IsDBNull(dtStammRow.Item("VersandName3")) Then mStammDaten.StammName3 = CStr(dtStammRow.Item("VersandName3"))
        If Not IsDBNull(dtStammRow.Item("VersandStrasse")) Then mStammDaten.StammStrasse = CStr(dtStammRow.Item("VersandStrasse"))
        If Not IsDBNull(dtStammRow.Item("VersandNationalitätSymb")) Then mStammDaten.StammNation = CStr(dtStammRow.Item("VersandNationalitätSymb"))
        If Not IsDBNull(dtStammRow.Item("VersandPLZ")) Then mStammDaten.StammPLZ = CInt(dtStammRow.Item("VersandPLZ"))
        If Not IsDBNull(dtStammRow.Item("VersandOrt")) Then mStammDaten.StammOrt = CStr(dtStammRow.Item("VersandOrt"))
        If Not IsDBNull(dtStammRow.Item("VersandAnrede")) Then mStammDaten.StammAnredeSymbol = CInt(dtStammRow.Item("VersandAnrede"))
        If Not IsDBNull(dtStammRow.Item("VersandBlock")) Then mStammDaten.StammBlock = CStr(dtStammRow.Item("VersandBlock"))
        If Not IsDBNull(dtStammRow.Item("VersandStiege")) Then mStammDaten.StammStiege = CStr(dtStammRow.Item("VersandStiege"))
        If Not IsDBNull(dtStammRow.Item("VersandStock")) Then mStammDaten.StammStock = CStr(dtStammRow.Item("VersandStock"))
        If Not IsDBNull(dtStammRow.Item("VersandTuerNr")) Then mStammDaten.StammTuerNr = CStr(dtStammRow.Item("VersandTuerNr"))

    End Sub

    ''' <summary>
    ''' Both connections receive the same database path; no query runs until a public update method
    ''' is called.
    ''' </summary>
    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo)
        If IsNothing(nf) Then Finalize()

        err.DllName = "hvwAktualisiereStamm"

        Info = nf
        AdrCon.pfad = Info.HvDbPfadMand
        BeCon.pfad = Info.HvDbPfadMand

    End Sub
    ''' <summary>
    ''' Call this after a batch. It closes both connections and clears the insert flag and both
    ''' counters, so summary counts cover all calls since the previous close.
    ''' </summary>
    Public Sub CloseDatabase()
        AdrCon.schließen()
        BeCon.schließen()
        bAddNewAdrNr = False
        CountEdits = 0
        CountNeue = 0
    End Sub
    ''' <summary>
    ''' Works out whether to insert or update, loads AdrData accordingly, and dispatches on
    ''' mAdressTyp. For a lookup of 17, the AdressStamm row numbered 17 is loaded and compared. For
    ''' -1, a new number is taken.
    ''' </summary>
    Public Sub AktualStammDaten(ByVal mAdressNummer As Integer, ByVal dtStammRow As DataRow, Optional ByVal mAdressTyp As AdressenTyp = AdressenTyp.NichAngegeben)

        AdressNummer = mAdressNummer
        AdressTyp = mAdressTyp

        ' get the latest adress data from the DB
        Try
            ' Reset inside Try, before the early exits, so a rejected number also leaves it False.
            bWasEdited = False

            ' we ignore everything less than -1 even 0 as in these cases should be no chance to do anything
            If AdressNummer < -1 Or AdressNummer = 0 Then Exit Sub
            ' if AdressNummer = -1 then we Search for next MaxAdressnummer then insert

            If AdressNummer = -1 Then
                ' A new row cannot be built without knowing which source mapping to use, so an
                ' unspecified type stops here.
                If AdressTyp = AdressenTyp.NichAngegeben Then Exit Sub
                bAddNewAdrNr = True
                ' GetMaxAdrNr overwrites AdrData with its Maximum column, so the table is queried
                ' again below.
                AdressNummer = GetMaxAdrNr()
                ' The new number has no row yet, so this returns an empty table with the
                ' AdressStamm schema. NewRow and Rows.Add in the AddNewEdit methods rely on that
                ' schema.
                AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdressNummer)

                Select Case AdressTyp
                    Case AdressenTyp.BN
                        AddNewEditBn(dtStammRow)
                    Case AdressenTyp.Deb
                        AddNewEditAd(1, dtStammRow)
                    Case AdressenTyp.Kred
                        AddNewEditAd(2, dtStammRow)
                    Case AdressenTyp.HE
                        AddNewEditHe(dtStammRow)
                End Select
            Else
                ' An existing number is loaded so that the AddNewEdit methods can compare against
                ' row 0.
                AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdressNummer)
                If AdrData.Rows.Count = 0 Then
                    ' means not found so do we insert this mand Nr
                    bAddNewAdrNr = True
                    ' The row is inserted under max+1, not under the number that was passed. For
                    ' example, a request for 500 with a maximum of 312 creates 313, which
                    ' AdressNummer then holds.
                    AdressNummer = GetMaxAdrNr()
                    AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdressNummer)

                    Select Case AdressTyp
                        Case AdressenTyp.BN
                            AddNewEditBn(dtStammRow)
                        Case AdressenTyp.Deb
                            AddNewEditAd(1, dtStammRow)
                        Case AdressenTyp.Kred
                            AddNewEditAd(2, dtStammRow)
                        Case AdressenTyp.HE
                            AddNewEditHe(dtStammRow)
                    End Select
                Else
                    ' Cleared so that a True left over from an earlier call in the same batch
                    ' cannot turn this update into an insert.
                    bAddNewAdrNr = False
                    Select Case AdressTyp
                        Case AdressenTyp.BN
                            AddNewEditBn(dtStammRow)
                        Case AdressenTyp.Deb
                            AddNewEditAd(1, dtStammRow)
                        Case AdressenTyp.Kred
                            AddNewEditAd(2, dtStammRow)
                        Case AdressenTyp.HE
                            AddNewEditHe(dtStammRow)
                    End Select
                End If
            End If


        Catch ex As Exception
            ' Exceptions, including those thrown inside the mappers, are not passed to the caller
            ' directly; they go to VbStandardFehler with this method name.
            err.ProgrammName = "hvwAktualisiereStamm, in AktualStammDaten"
            err.VbStandardFehler(ex)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Returns one above the highest AdrNummer, leaving 999999 out of the maximum. With numbers 1
    ''' to 57 plus 999999 the result is 58; an empty table gives a NULL maximum and so 1.
    ''' </summary>
    Private Function GetMaxAdrNr() As Integer

        ' Replaces AdrData with a one-row, one-column result; callers must query AdressStamm again
        ' before adding or editing.
        AdrData = AdrCon.abfrageAusführen("SELECT MAX(AdrNummer) as Maximum FROM AdressStamm WHERE ADRNummer <> 999999;")

        If IsDBNull(AdrData.Rows(0).Item("Maximum")) Then Return 1
        Return (CInt(AdrData.Rows(0).Item("Maximum")) + 1)

    End Function

    ''' <summary>
    ''' Loads the unit record(s) for an object/unit pair into BeData. The numbers are concatenated
    ''' into the SQL text as integers.
    ''' </summary>
    Private Sub BeSelect(ObjNr As Integer, BeNr As Integer)

        BeData = BeCon.abfrageAusführen("SELECT * FROM BestandsEinheitsDaten WHERE BeObjNr = " & ObjNr & " AND BeBeNr = " & BeNr & "")

    End Sub
    ''' <summary>
    ''' Requires BnObjNr and BnBeNr in the row; a DBNull there makes CInt throw, and the Catch below
    ''' reports it.
    ''' </summary>
    Private Sub AddNewEditBn(ByVal dtStammRow As DataRow)
        Try
            Dim dtStammNewRow As DataRow

            BeSelect(CInt(dtStammRow.Item("BnObjNr")), CInt(dtStammRow.Item("BnBeNr")))
            ' Without a unit record there is no address, so nothing is inserted or edited and no
            ' counter moves.
            If BeData.Rows.Count = 0 Then Exit Sub

            SetStructureBnStammDaten(dtStammRow)

            ' The flag set by AktualStammDaten decides whether to add a row or edit row 0.
            If bAddNewAdrNr = True Then

                ' Built from the schema of the empty AdrData loaded after GetMaxAdrNr.
                dtStammNewRow = AdrData.NewRow()
                With dtStammNewRow
                    .Item("AdrNummer") = AdressNummer
                    .Item("AdrName") = mStammDaten.StammName
                    .Item("AdrName2") = mStammDaten.StammName2
                    .Item("AdrEmail") = mStammDaten.StammEmail
                    ' Always the fixed date, whatever BnAuszugsDatum held.
                    .Item("AdrEndDatum") = CDate("30.12.1899")

                    .Item("AdrStrasse") = mStammDaten.StammStrasse
                    .Item("AdrBlock") = mStammDaten.StammBlock
                    .Item("AdrStiege") = mStammDaten.StammStiege
                    .Item("AdrStock") = mStammDaten.StammStock
                    .Item("AdrTuerNr") = mStammDaten.StammTuerNr
                    .Item("AdrPlz") = mStammDaten.StammPLZ
                    .Item("AdrOrt") = mStammDaten.StammOrt
                    .Item("AdrNation") = mStammDaten.StammNation
                    .Item("AdrAnredeSymbol") = mStammDaten.StammAnredeSymbol
                    ' Columns this source does not provide are written as "" rather than left
                    ' unset.
                    .Item("ADRName3") = ""
                    .Item("ADRTelefonNr") = ""
                    .Item("ADRMobilNr") = ""
                    .Item("ADRFaxNr") = ""
                    .Item("ADRHomepage") = ""
                End With
                ' Only adds the row to the in-memory table; the AdrCon.update call at the end is
                ' reached for every insert.
                AdrData.Rows.Add(dtStammNewRow)
                CountNeue += 1
            Else
                ' Row should be Updated so we have to check if change found if so update 
                SetStructureAdressDaten()

                ' Edits the same row that SetStructureAdressDaten just read, so the comparison and
                ' the write refer to one record.
                dtStammNewRow = AdrData.Rows(0)
                With dtStammNewRow

                    ' Name3, telephone, mobile, fax, homepage and end date are not part of this
                    ' comparison, so differences only there leave the row as it is.
                    If mAdressDaten.ADRName = mStammDaten.StammName And mAdressDaten.ADRName2 = mStammDaten.StammName2 And
                    mAdressDaten.ADREmail = mStammDaten.StammEmail And mAdressDaten.ADRStrasse = mStammDaten.StammStrasse And
                    mAdressDaten.ADRBlock = mStammDaten.StammBlock And mAdressDaten.ADRStiege = mStammDaten.StammStiege And
                    mAdressDaten.ADRStock = mStammDaten.StammStock And
                    mAdressDaten.ADRTuerNr = mStammDaten.StammTuerNr And
                    mAdressDaten.ADRPLZ = mStammDaten.StammPLZ And mAdressDaten.ADROrt = mStammDaten.StammOrt And mAdressDaten.ADRNation = mStammDaten.StammNation And
                   mAdressDaten.AdrAnredeSymbol = mStammDaten.StammAnredeSymbol Then
                        ' Returning here also skips AdrCon.update, because nothing was changed.
                        Exit Sub   ' no change so we get the next row
                    Else
                        ' so we found a change so Update adressstamm data
                        .Item("AdrName") = mStammDaten.StammName
                        .Item("AdrName2") = mStammDaten.StammName2
                        .Item("AdrEmail") = mStammDaten.StammEmail
                        ' A change in any compared field also resets the stored end date to the
                        ' fixed date.
                        .Item("AdrEndDatum") = CDate("30.12.1899")
                        .Item("AdrStrasse") = mStammDaten.StammStrasse
                        .Item("AdrBlock") = mStammDaten.StammBlock
                        .Item("AdrStiege") = mStammDaten.StammStiege
                        .Item("AdrStock") = mStammDaten.StammStock
                        .Item("AdrTuerNr") = mStammDaten.StammTuerNr
                        .Item("AdrPlz") = mStammDaten.StammPLZ
                        .Item("AdrOrt") = mStammDaten.StammOrt
                        .Item("AdrNation") = mStammDaten.StammNation
                        .Item("AdrAnredeSymbol") = mStammDaten.StammAnredeSymbol

                        ' Counted only on this branch; an unchanged row counts neither as new nor
                        ' as edited.
                        CountEdits += 1
                        bWasEdited = True
                    End If
                End With
            End If
            ' Reached after an insert or an edit; AdrData's pending row is passed on through the
            ' connection object that produced it.
            AdrCon.update()


        Catch ex As Exception
            err.ProgrammName = "hvwAktualisiereStamm, in AddNewEditBn"
            err.VbStandardFehler(ex)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' AdArtCode receives 1 for Deb and 2 for Kred from AktualStammDaten. Unlike the unit-holder
    ''' path, no second table is read.
    ''' </summary>
    Private Sub AddNewEditAd(ByVal AdArtCode As Integer, ByVal dtStammRow As DataRow)
        Try
            Dim dtStammNewRow As DataRow

            SetStructureAdStammDaten(dtStammRow)

            ' The insert flag comes from AktualStammDaten; this method does not check AdressNummer
            ' itself.
            If bAddNewAdrNr = True Then

                dtStammNewRow = AdrData.NewRow()
                With dtStammNewRow
                    .Item("AdrNummer") = AdressNummer
                    .Item("AdrName") = mStammDaten.StammName
                    .Item("AdrName2") = mStammDaten.StammName2
                    .Item("AdrName3") = mStammDaten.StammName3
                    .Item("AdrStrasse") = mStammDaten.StammStrasse
                    .Item("AdrPlz") = mStammDaten.StammPLZ
                    .Item("AdrOrt") = mStammDaten.StammOrt
                    .Item("AdrNation") = mStammDaten.StammNation
                    .Item("AdrAnredeSymbol") = mStammDaten.StammAnredeSymbol
                    .Item("ADREmail") = mStammDaten.StammEmail

                    ' Fax, telephone and mobile carry the values already cut to length by
                    ' SetStructureAdStammDaten.
                    .Item("ADRFaxNr") = mStammDaten.StammFaxNr
                    .Item("ADRTelefonNr") = mStammDaten.StammTelefonNr
                    .Item("ADRMobilNr") = mStammDaten.StammMobilNr

                    ' Block, stairs, floor, door and homepage are not taken from this source and
                    ' are stored as "".
                    .Item("AdrBlock") = ""
                    .Item("AdrStiege") = ""
                    .Item("AdrStock") = ""
                    .Item("AdrTuerNr") = ""
                    .Item("ADRHomepage") = ""
                    .Item("AdrEnddatum") = CDate("30.12.1899")
                End With
                AdrData.Rows.Add(dtStammNewRow)
                CountNeue += 1
            Else

                SetStructureAdressDaten()

                dtStammNewRow = AdrData.Rows(0)
                With dtStammNewRow

                    ' Twelve fields are compared, including the three phone fields. Block-level
                    ' parts and the end date are not compared, so they keep their stored values.
                    If mAdressDaten.ADRName = mStammDaten.StammName And
                        mAdressDaten.ADRName2 = mStammDaten.StammName2 And
                        mAdressDaten.ADRName3 = mStammDaten.StammName3 And
                        mAdressDaten.ADRStrasse = mStammDaten.StammStrasse And
                        mAdressDaten.ADRPLZ = mStammDaten.StammPLZ And
                        mAdressDaten.ADROrt = mStammDaten.StammOrt And
                        mAdressDaten.ADRNation = mStammDaten.StammNation And
                        mAdressDaten.AdrAnredeSymbol = mStammDaten.StammAnredeSymbol And
                        mAdressDaten.ADREmail = mStammDaten.StammEmail And
                        mAdressDaten.ADRFaxNr = mStammDaten.StammFaxNr And
                        mAdressDaten.ADRTelefonNr = mStammDaten.StammTelefonNr And
                        mAdressDaten.ADRMobilNr = mStammDaten.StammMobilNr Then
                        ' Leaves without calling AdrCon.update, so an unchanged row is not
                        ' written.
                        Exit Sub        ' means no change so we get the next row
                    Else
                        .Item("AdrName") = mStammDaten.StammName
                        .Item("AdrName2") = mStammDaten.StammName2
                        .Item("AdrName3") = mStammDaten.StammName3

                        .Item("AdrStrasse") = mStammDaten.StammStrasse
                        .Item("AdrPlz") = mStammDaten.StammPLZ
                        .Item("AdrOrt") = mStammDaten.StammOrt
                        .Item("AdrNation") = mStammDaten.StammNation
                        .Item("AdrAnredeSymbol") = mStammDaten.StammAnredeSymbol
                        .Item("ADREmail") = mStammDaten.StammEmail

                        .Item("ADRFaxNr") = mStammDaten.StammFaxNr
                        .Item("ADRTelefonNr") = mStammDaten.StammTelefonNr
                        .Item("ADRMobilNr") = mStammDaten.StammMobilNr

                        CountEdits += 1
                        bWasEdited = True

                    End If
                End With
            End If
            ' Same final write as in the other AddNewEdit methods; AdrData must still hold the row
            ' loaded for this call.
            AdrCon.update()

        Catch ex As Exception
            err.ProgrammName = "hvwAktualisiereStamm, in AddNewEditAd"
            err.VbStandardFehler(ex)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Unlike the other source paths, this one carries a real end date (HeBisDatum) into
    ''' AdressStamm on insert and on edit.
    ''' </summary>
    Private Sub AddNewEditHe(ByVal dtStammRow As DataRow)
        Try
            Dim dtStammNewRow As DataRow

            SetStructureHeStammDaten(dtStammRow)

            If bAddNewAdrNr = True Then

                dtStammNewRow = AdrData.NewRow()
                With dtStammNewRow
                    .Item("AdrNummer") = AdressNummer
                    .Item("AdrName") = mStammDaten.StammName
                    .Item("AdrName2") = mStammDaten.StammName2
                    .Item("AdrStrasse") = mStammDaten.StammStrasse
                    .Item("AdrBlock") = mStammDaten.StammBlock
                    .Item("AdrStiege") = mStammDaten.StammStiege
                    .Item("AdrStock") = mStammDaten.StammStock
                    .Item("AdrTuerNr") = mStammDaten.StammTuerNr
                    .Item("AdrPlz") = mStammDaten.StammPLZ
                    .Item("AdrOrt") = mStammDaten.StammOrt
                    .Item("AdrNation") = mStammDaten.StammNation
                    .Item("AdrAnredeSymbol") = mStammDaten.StammAnredeSymbol
                    .Item("ADRTelefonNr") = mStammDaten.StammTelefonNr
                    .Item("ADREmail") = mStammDaten.StammEmail
                    ' Either HeBisDatum or the fixed date preset by the mapper when HeBisDatum was
                    ' DBNull.
                    .Item("AdrEnddatum") = mStammDaten.StammEndDatum

                    ' Name3, mobile, fax and homepage have no source column here and are stored as
                    ' "".
                    .Item("ADRName3") = ""
                    .Item("ADRMobilNr") = ""
                    .Item("ADRFaxNr") = ""
                    .Item("ADRHomepage") = ""

                End With
                AdrData.Rows.Add(dtStammNewRow)
                CountNeue += 1
            Else

                SetStructureAdressDaten()
                dtStammNewRow = AdrData.Rows(0)

                With dtStammNewRow

                    ' The end date is compared as well, so a changed HeBisDatum alone is enough to
                    ' write the row.
                    If mAdressDaten.ADRName = mStammDaten.StammName And
                        mAdressDaten.ADRName2 = mStammDaten.StammName2 And
                        mAdressDaten.ADRStrasse = mStammDaten.StammStrasse And
                        mAdressDaten.ADRBlock = mStammDaten.StammBlock And
                        mAdressDaten.ADRStiege = mStammDaten.StammStiege And
                        mAdressDaten.ADRStock = mStammDaten.StammStock And
                        mAdressDaten.ADRTuerNr = mStammDaten.StammTuerNr And
                        mAdressDaten.ADRPLZ = mStammDaten.StammPLZ And
                        mAdressDaten.ADROrt = mStammDaten.StammOrt And
                        mAdressDaten.ADRNation = mStammDaten.StammNation And
                        mAdressDaten.AdrAnredeSymbol = mStammDaten.StammAnredeSymbol And
                        mAdressDaten.ADRTelefonNr = mStammDaten.StammTelefonNr And
                        mAdressDaten.ADREmail = mStammDaten.StammEmail And
                        mAdressDaten.AdrEndDatum = mStammDaten.StammEndDatum Then
                        ' No field differs, so neither a counter nor the database is touched.
                        Exit Sub
                    Else

                        .Item("AdrName") = mStammDaten.StammName
                        .Item("AdrName2") = mStammDaten.StammName2
                        .Item("AdrStrasse") = mStammDaten.StammStrasse
                        .Item("AdrBlock") = mStammDaten.StammBlock
                        .Item("AdrStiege") = mStammDaten.StammStiege
                        .Item("AdrStock") = mStammDaten.StammStock
                        .Item("AdrTuerNr") = mStammDaten.StammTuerNr
                        .Item("AdrPlz") = mStammDaten.StammPLZ
                        .Item("AdrOrt") = mStammDaten.StammOrt
                        .Item("AdrNation") = mStammDaten.StammNation
                        .Item("AdrAnredeSymbol") = mStammDaten.StammAnredeSymbol
                        .Item("ADRTelefonNr") = mStammDaten.StammTelefonNr
                        .Item("ADREmail") = mStammDaten.StammEmail
                        ' Written together with the other fields, so a DBNull HeBisDatum resets a
                        ' stored date to the fixed date.
                        .Item("AdrEnddatum") = mStammDaten.StammEndDatum

                        CountEdits += 1
                        bWasEdited = True
                    End If
                End With
            End If
            AdrCon.update()


        Catch ex As Exception
            err.ProgrammName = "hvwAktualisiereStamm, in AddNewEditHe"
            err.VbStandardFehler(ex)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Separate entry point for shipping addresses. It uses its own local insert flag instead of
    ''' bAddNewAdrNr and does not look at AdressTyp.
    ''' </summary>
    Public Sub AddNewEditVersand(ByVal VersAdrNr As Integer, ByVal dtStammRow As DataRow)
        ' Returns before bWasEdited is reset, so after a Nothing row the flag still holds the
        ' previous call's result.
        If IsNothing(dtStammRow) Then Exit Sub

        Dim dtStammNewRow As DataRow
        Dim bAddNew As Boolean = False

        bWasEdited = False
        Try
            ' -1 asks for a new number. GetMaxAdrNr returns at least 1, so the check below never
            ' stops a new insert.
            If VersAdrNr = -1 Then
                VersAdrNr = GetMaxAdrNr()
                bAddNew = True
            End If

            ' Any other value of zero or below, such as -2 or 0, is ignored without a query.
            If VersAdrNr <= 0 Then Exit Sub

            ' Exposed through AdressNummer so that a caller passing -1 can read the number that
            ' was assigned.
            AdressNummer = VersAdrNr
            SetStructureVersandStammDaten(dtStammRow)

            If bAddNew = True Then
                ' Queried after GetMaxAdrNr so that AdrData again has the AdressStamm schema; the
                ' result is empty because the number is new.
                AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdressNummer)

                dtStammNewRow = AdrData.NewRow()
                With dtStammNewRow
                    .Item("AdrNummer") = AdressNummer
                    .Item("AdrName") = mStammDaten.StammName
                    .Item("AdrName2") = mStammDaten.StammName2
                    .Item("AdrName3") = mStammDaten.StammName3
                    .Item("AdrStrasse") = mStammDaten.StammStrasse
                    .Item("AdrBlock") = mStammDaten.StammBlock
                    .Item("AdrStiege") = mStammDaten.StammStiege
                    .Item("AdrStock") = mStammDaten.StammStock
                    .Item("AdrTuerNr") = mStammDaten.StammTuerNr
                    .Item("AdrPlz") = mStammDaten.StammPLZ
                    .Item("AdrOrt") = mStammDaten.StammOrt
                    .Item("AdrNation") = mStammDaten.StammNation
                    .Item("AdrAnredeSymbol") = mStammDaten.StammAnredeSymbol
                    ' Contact fields and homepage are not mapped for shipping rows and are stored
                    ' as "".
                    .Item("ADRTelefonNr") = ""
                    .Item("ADRMobilNr") = ""
                    .Item("ADRFaxNr") = ""
                    .Item("ADREmail") = ""
                    .Item("ADRHomepage") = ""
                    .Item("AdrEnddatum") = CDate("30.12.1899")
                End With
                AdrData.Rows.Add(dtStammNewRow)
                CountNeue += 1
            Else
                ' we try to find the versand adress number and we Update if required
                AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdressNummer)

                SetStructureAdressDaten()

                dtStammNewRow = AdrData.Rows(0)
                With dtStammNewRow

                    ' Contact fields and the end date are outside this comparison, so they are
                    ' never changed on an update through this method.
                    If mAdressDaten.ADRName = mStammDaten.StammName And
                        mAdressDaten.ADRName2 = mStammDaten.StammName2 And
                        mAdressDaten.ADRName3 = mStammDaten.StammName3 And
                        mAdressDaten.ADRStrasse = mStammDaten.StammStrasse And
                        mAdressDaten.ADRBlock = mStammDaten.StammBlock And
                        mAdressDaten.ADRStiege = mStammDaten.StammStiege And
                        mAdressDaten.ADRStock = mStammDaten.StammStock And
                        mAdressDaten.ADRTuerNr = mStammDaten.StammTuerNr And
                        mAdressDaten.ADRPLZ = mStammDaten.StammPLZ And
                        mAdressDaten.ADROrt = mStammDaten.StammOrt And
                        mAdressDaten.ADRNation = mStammDaten.StammNation And
                        mAdressDaten.AdrAnredeSymbol = mStammDaten.StammAnredeSymbol Then
                        ' Unchanged, so nothing is written and no counter moves.
                        Exit Sub
                    Else

                        .Item("AdrName") = mStammDaten.StammName
                        .Item("AdrName2") = mStammDaten.StammName2
                        .Item("AdrName3") = mStammDaten.StammName3
                        .Item("AdrStrasse") = mStammDaten.StammStrasse
                        .Item("AdrBlock") = mStammDaten.StammBlock
                        .Item("AdrStiege") = mStammDaten.StammStiege
                        .Item("AdrStock") = mStammDaten.StammStock
                        .Item("AdrTuerNr") = mStammDaten.StammTuerNr
                        .Item("AdrPlz") = mStammDaten.StammPLZ
                        .Item("AdrOrt") = mStammDaten.StammOrt
                        .Item("AdrNation") = mStammDaten.StammNation
                        .Item("AdrAnredeSymbol") = mStammDaten.StammAnredeSymbol

                        CountEdits += 1
                        bWasEdited = True
                    End If
                End With
            End If
            ' Reached for an insert or a changed row. The Exit Sub branches above leave before it,
            ' and the Catch still handles failures here.
            AdrCon.update()

        Catch ex As Exception
            err.ProgrammName = "hvwAktualisiereStamm, in AddNewEditVersand"
            err.VbStandardFehler(ex)
        Finally
        End Try

    End Sub
End Class
