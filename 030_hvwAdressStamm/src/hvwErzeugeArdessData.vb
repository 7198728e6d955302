''' <summary>
''' Reads and maintains rows of the AdressStamm table and copies one address's name, contact and
''' postal fields into the tables that keep their own copy of them: BestandnehmerDaten together with
''' the phone number in BestandseinheitsDaten, AdDaten for debtor and creditor entries,
''' HauseigentümerDaten and VersandAdressen. Each table has its own connection field, and the
''' constructor that takes an info object points all of them at Info.HvDbPfadMand. The copy routines
''' read the source address from AdressData.Rows(0), so that row must be loaded first;
''' EditStammDaten and EditBnStammDatenEinzeln do this before they delegate. EditStammDaten ends by
''' calling DatenbankenSchliessen, which sets the connection fields to Nothing. EditVersandAdr opens
''' and disposes its own connection on every call.
''' </summary>
Public Class hvwErzeugeArdessData

    ''' <summary>
    ''' Holds the address most recently loaded by a public method. The private Edit…StammDaten
    ''' routines and EditVersandAdr read Rows(0) of this table as the source of every copied value.
    ''' </summary>
    Private AdressData As DataTable
    ''' <summary>
    ''' Each table gets its own connection field, so a loaded table and the connection that loaded
    ''' it stay paired when update is called later.
    ''' </summary>
    Private AdressCon As New hvwDBCon.hvwDBConNET
    Private Info As New hvwZwInfo.hvwZwInfo
    Private Err As New hvwAllgError.hvwAllgError
    Private BnCon As New hvwDBCon.hvwDBConNET
    Private BnData As DataTable
    Private BeCon As New hvwDBCon.hvwDBConNET
    Private BeData As DataTable
    Private SubBnCon As New hvwDBCon.hvwDBConNET
    Private SubBnData As DataTable
    Private AdCon As New hvwDBCon.hvwDBConNET
    Private AdData As DataTable
    Private HeCon As New hvwDBCon.hvwDBConNET
    Private HeData As DataTable
    Private VersandCon As New hvwDBCon.hvwDBConNET
    Private VersandData As DataTable
    ''' <summary>
    ''' Set to True by the info constructor and to False by DatenbankenSchliessen; nothing else in
    ''' this class reads it.
    ''' </summary>
    Private bMischInstall As Boolean

    ''' <summary>
    ''' Leaves the default Info and Err objects in place and sets no pfad on any connection.
    ''' </summary>
    Sub New()

    End Sub

    Sub New(ByVal nf As hvwZwInfo.hvwZwInfo)
        ' With no info object, the fields keep their initializers and the connections get no path.
        If IsNothing(nf) Then Return
        Info = nf
        ' Replaces the locally created error object with the one held by Info, so errors go
        ' through that shared instance.
        Err = Info.AllgError
        Err.init(Info)
        ' Every connection, including VersandCon, gets the same database path.
        AdressCon.pfad = Info.HvDbPfadMand
        BnCon.pfad = Info.HvDbPfadMand
        BeCon.pfad = Info.HvDbPfadMand
        SubBnCon.pfad = Info.HvDbPfadMand
        AdCon.pfad = Info.HvDbPfadMand
        HeCon.pfad = Info.HvDbPfadMand
        VersandCon.pfad = Info.HvDbPfadMand
        bMischInstall = True

    End Sub

    ''' <summary>
    ''' Returns every AdressStamm row. If an exception occurs, the function reaches End Function and
    ''' returns Nothing.
    ''' </summary>
    Public Function ErzeugeTable() As DataTable
        Try
            AdressData = AdressCon.abfrageAusführen("SELECT * FROM AdressStamm")
            ' The connection is closed once the query has run, and the DataTable is still returned
            ' afterwards.
            AdressCon.schließen()
            Return AdressData
        Catch ex As Exception
            Err.ProgrammName = "hvwErzeugeAdressData, in ErzeugeTable"
            Err.VbStandardFehler(ex)
        End Try

    End Function
    ''' <summary>
    ''' The column aliases (Nummer, Name, PLZ, Tür …) become the column names of the returned table,
    ''' and rows come sorted by AdrNummer ascending. It returns Nothing on an exception.
    ''' </summary>
    Public Function ErzeugeAuswTable() As DataTable
        Try
            AdressData = AdressCon.abfrageAusführen(" SELECT AdrNummer AS Nummer, AdrName AS Name, " & _
                                                                  " AdrName2 AS Name2, AdrPlz AS PLZ, " & _
                                                                  " AdrOrt AS Ort, AdrStrasse AS Strasse, " & _
                                                                  " AdrTuerNr AS Tür, AdrBlock AS Block, AdrStiege AS Stiege, " & _
                                                                  " AdrStock AS Stock, AdrEndDatum AS Enddatum " & _
                                                                  " FROM AdressStamm " & _
                                                                  " ORDER BY AdrNummer ASC")
            AdressCon.schließen()
            Return AdressData
        Catch ex As Exception
            Err.ProgrammName = "hvwErzeugeAdressData, in ErzeugeAuswTable"
            Err.VbStandardFehler(ex)
        End Try

    End Function
    ''' <summary>
    ''' Returns a table with the rows for one address number; an unknown number gives an empty table
    ''' rather than Nothing.
    ''' </summary>
    Public Function ErzeugeAdrNrTable(ByVal AdrNr As Integer) As DataTable
        Try
            AdressData = AdressCon.abfrageAusführen("SELECT * FROM AdressStamm " & _
                                                    "WHERE AdrNummer = " & AdrNr)
            AdressCon.schließen()
            Return AdressData
        Catch ex As Exception
            Err.ProgrammName = "hvwErzeugeAdressData, in ErzeugeAdrNrTable"
            Err.VbStandardFehler(ex)
        End Try

    End Function
    ''' <summary>
    ''' Appends one address. The whole table is loaded only so that NewRow gets its column layout.
    ''' lstAdressenRow must have at least one entry per column, in column order; otherwise the index
    ''' error is caught and the function returns False.
    ''' </summary>
    Public Function NeueAdresse(ByVal lstAdressenRow As List(Of String)) As Boolean
        Try
            AdressData = AdressCon.abfrageAusführen("SELECT * FROM AdressStamm")
            Dim AdrRow As DataRow = AdressData.NewRow

            For i As Integer = 0 To AdressData.Columns.Count - 1 Step 1
                ' Each string is assigned to the column by position. A value the column type
                ' cannot take throws and leads to the False result.
                AdrRow.Item(i) = lstAdressenRow(i)
            Next

            AdressData.Rows.Add(AdrRow)
            ' update runs on the same connection that produced AdressData, after the new row has
            ' been added to it.
            AdressCon.update()
            AdressCon.schließen()
            Return True

        Catch ex As Exception
            AdressCon.schließen()
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Overwrites every column of the row with number AdrNr, by position from lstAdressenRow. If no
    ''' such row exists, Rows(0) throws, the connection is closed and the function returns False.
    ''' </summary>
    Public Function EditiereAdresse(ByVal lstAdressenRow As List(Of String), ByVal AdrNr As Integer) As Boolean
        Try
            AdressData = AdressCon.abfrageAusführen("SELECT * FROM AdressStamm " & _
                                                    "WHERE AdrNummer = " & AdrNr)

            For i As Integer = 0 To AdressData.Columns.Count - 1 Step 1
                AdressData.Rows(0).Item(i) = lstAdressenRow(i)
            Next

            AdressCon.update()
            AdressCon.schließen()
            Return True

        Catch ex As Exception
            AdressCon.schließen()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Updates only the eight postal fields of one address. FieldValues holds one value per line,
    ''' in this order: street, nation, PLZ, city, block, stair, floor, door. Fewer than eight lines
    ''' cause an index error, which returns False.
    ''' </summary>
    Public Function EditiereAnschriftBeBn(ByVal AdrNr As Integer, ByVal FieldValues As String) As Boolean
        Try
            AdressData = AdressCon.abfrageAusführen("SELECT * FROM AdressStamm " &
                                                    "WHERE AdrNummer = " & AdrNr)
            ' An unknown address number returns False without writing anything.
            If AdressData.Rows.Count = 0 Then
                AdressCon.schließen()
                Return False
            End If
            ' Splitting on Environment.NewLine keeps empty entries (StringSplitOptions.None), so
            ' blank lines still occupy their position.
            Dim AdrEditValues() As String = FieldValues.Split({Environment.NewLine}, StringSplitOptions.None)


            For i As Integer = 0 To 7 Step 1
                ' The marker text "DBNULL" in any of the eight positions is written as an empty
                ' string, not as a database null.
                If AdrEditValues(i) = "DBNULL" Then AdrEditValues(i) = ""
            Next
            Dim PLZ As Integer
            ' Example: "1234" stores 1234, while "12a" or an empty line fails to parse and stores
            ' 0.
            If Not Integer.TryParse(AdrEditValues(2), PLZ) Then
                PLZ = 0
            End If

            AdressData.Rows(0).Item("ADRStrasse") = AdrEditValues(0)
            AdressData.Rows(0).Item("ADRNation") = AdrEditValues(1)
            AdressData.Rows(0).Item("ADRPLZ") = PLZ
            AdressData.Rows(0).Item("ADROrt") = AdrEditValues(3)
            AdressData.Rows(0).Item("ADRBlock") = AdrEditValues(4)
            AdressData.Rows(0).Item("ADRStiege") = AdrEditValues(5)
            AdressData.Rows(0).Item("ADRStock") = AdrEditValues(6)
            AdressData.Rows(0).Item("ADRTuerNr") = AdrEditValues(7)

            AdressCon.update()
            AdressCon.schließen()
            Return True

        Catch ex As Exception
            AdressCon.schließen()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Closes and disposes six connections and sets them to Nothing. VersandCon is left alone
    ''' because EditVersandAdr releases it itself. After this call, methods that query through the
    ''' released fields fail inside their own Catch blocks.
    ''' </summary>
    Public Sub DatenbankenSchliessen()
        Try
            If Not IsNothing(AdressCon) Then
                AdressCon.schließen()
                AdressCon.Dispose()
                AdressCon = Nothing
            End If
            If Not IsNothing(BnCon) Then
                BnCon.schließen()
                BnCon.Dispose()
                BnCon = Nothing
            End If
            If Not IsNothing(BeCon) Then
                BeCon.schließen()
                BeCon.Dispose()
                BeCon = Nothing
            End If
            If Not IsNothing(SubBnCon) Then
                SubBnCon.schließen()
                SubBnCon.Dispose()
                SubBnCon = Nothing
            End If
            If Not IsNothing(AdCon) Then
                AdCon.schließen()
                AdCon.Dispose()
                AdCon = Nothing
            End If

            If Not IsNothing(HeCon) Then
                HeCon.schließen()
                HeCon.Dispose()
                HeCon = Nothing
            End If
            bMischInstall = False

        Catch ex As Exception
            Err.ProgrammName = "hvwErzeugeAdressData, in DatenbankenSchliessen"
            Err.VbStandardFehler(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Propagates the address AdrNr into the dependent tables. When bBearbeiten is True, every kind
    ''' is updated: the Bestandnehmer rows, AdDaten with art code 1 and 2, and the Hauseigentümer
    ''' rows. Otherwise StammKz selects a single kind. versAdrNr is passed through to the Versand
    ''' handling.
    ''' </summary>
    Public Sub EditStammDaten(ByVal AdrNr As Integer, ByVal bVersanAdr As Boolean, ByVal bNeuAnlegen As Boolean, ByVal bBearbeiten As Boolean, ByVal StammKz As Integer, Optional ByVal versAdrNr As Integer = -1)
        Try
            ' Loading AdressData here supplies the Rows(0) source that every routine called below
            ' reads.
            AdressData = AdressCon.abfrageAusführen("SELECT * FROM AdressStamm " & _
                                                    "WHERE AdrNummer = " & AdrNr)
            If AdressData.Rows.Count > 0 Then
                If bBearbeiten Then
                    EditBnStammDaten(AdrNr, bVersanAdr, bNeuAnlegen, versAdrNr)
                    ' Art code 1 is paired with StammArt.Deb and code 2 with StammArt.Kred in the
                    ' Select below.
                    EditDebKredStammDaten(1, AdrNr)
                    EditDebKredStammDaten(2, AdrNr)
                    EditHeStammDaten(AdrNr)

                Else
                    Select Case StammKz
                        Case hvwAdressObjekt.StammArt.BN
                            If bBearbeiten Then bVersanAdr = True
                            EditBnStammDaten(AdrNr, bVersanAdr, bNeuAnlegen, versAdrNr)
                        Case hvwAdressObjekt.StammArt.Deb
                            EditDebKredStammDaten(1, AdrNr)
                        Case hvwAdressObjekt.StammArt.Kred
                            EditDebKredStammDaten(2, AdrNr)
                        Case hvwAdressObjekt.StammArt.HE
                            EditHeStammDaten(AdrNr)
                    End Select
                End If
            End If

            ' Runs whether or not the address was found, so each call of this method releases the
            ' connections at the end.
            DatenbankenSchliessen()

        Catch ex As Exception
            Err.ProgrammName = "hvwErzeugeAdressData, in EditStammDaten"
            Err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Private, and called only after AdressData has been loaded. For every Bestandnehmer row
    ''' linked to AdrNr it copies name, second name, salutation and email, then sets the phone
    ''' number of the matching Bestandseinheit. With bVersandAdr it also rewrites the related
    ''' Versand addresses.
    ''' </summary>
    Private Sub EditBnStammDaten(ByVal AdrNr As Integer, ByVal bVersandAdr As Boolean, ByVal bNeuAnlegen As Boolean, Optional ByVal versAdrNr As Integer = -1)
        Try
            BnData = BnCon.abfrageAusführen("SELECT * " & _
                                            "FROM BestandnehmerDaten " & _
                                            "WHERE AdrNr = " & AdrNr)
            ' With no linked rows and no Versand work there is nothing to do. With no rows but
            ' bVersandAdr True, the loop is skipped and the Versand section still runs.
            If BnData.Rows.Count = 0 And Not bVersandAdr Then Return

            For ibn As Integer = 0 To BnData.Rows.Count - 1 Step 1

                Dim ObjNr As Integer = BnData.Rows(ibn).Item("BnObjNr")
                Dim BeNr As Integer = BnData.Rows(ibn).Item("BnBeNr")

                BnData.Rows(ibn).Item("BnName") = AdressData.Rows(0).Item("ADRName")
                BnData.Rows(ibn).Item("BnName2") = AdressData.Rows(0).Item("ADRName2")
                ' A null salutation in the address is stored as 0.
                BnData.Rows(ibn).Item("BnAnredeSymbol") = IIf(IsDBNull(AdressData.Rows(0).Item("AdrAnredeSymbol")), 0, AdressData.Rows(0).Item("AdrAnredeSymbol"))

                BnData.Rows(ibn).Item("BnEmail") = AdressData.Rows(0).Item("AdrEmail")
                ' Each row is written right after its edit, so a later exception in the loop
                ' leaves the earlier rows already updated.
                BnCon.update()

                BeData = BeCon.abfrageAusführen("SELECT * " &
                                                "FROM BestandseinheitsDaten " &
                                                "WHERE BeObjNr = " & ObjNr & " AND BeBeNr = " & BeNr &
                                                " ORDER BY BeObjNr, BeBeNr")

                ' Phone rule: a non-blank ADRTelefonNr wins. If it is null, or blank after Trim,
                ' ADRMobilNr is used when present; otherwise BeTelefonNr is left unchanged.
                ' Example: TelefonNr "   " with a mobile number set stores the mobile number.
                If Not IsDBNull(AdressData.Rows(0).Item("ADRTelefonNr")) Then
                    If Trim(AdressData.Rows(0).Item("ADRTelefonNr").ToString).Length = 0 Then
                        If Not IsDBNull(AdressData.Rows(0).Item("ADRMobilNr")) Then
                            ' Rows(0) assumes a Bestandseinheit row exists for this ObjNr/BeNr. If
                            ' none does, the exception ends the whole loop in the Catch.
                            BeData.Rows(0).Item("BeTelefonNr") = AdressData.Rows(0).Item("ADRMobilNr")
                            BeCon.update()

                        End If

                    Else
                        BeData.Rows(0).Item("BeTelefonNr") = AdressData.Rows(0).Item("ADRTelefonNr")
                        BeCon.update()
                    End If

                Else
                    If Not IsDBNull(AdressData.Rows(0).Item("ADRMobilNr")) Then
                        BeData.Rows(0).Item("BeTelefonNr") = AdressData.Rows(0).Item("ADRMobilNr")
                        BeCon.update()
                    End If
                End If

            Next
            If bVersandAdr Then
                ' Finds the Bestandnehmer rows whose Versand address number equals AdrNr.
                BnData = BnCon.abfrageAusführen("SELECT * " & _
                                                "FROM BestandnehmerDaten " & _
                                                "WHERE VersAdrNr = " & AdrNr)
                If BnData.Rows.Count = 0 And versAdrNr <= 0 Then Return
                ' A positive versAdrNr replaces that result with the rows for that number instead.
                ' If it matches nothing, no Versand address is touched.
                If versAdrNr > 0 Then
                    BnData = BnCon.abfrageAusführen("SELECT * " & _
                                                "FROM BestandnehmerDaten " & _
                                                "WHERE VersAdrNr = " & versAdrNr)
                    If BnData.Rows.Count = 0 Then Return
                End If

                For i As Integer = 0 To BnData.Rows.Count - 1 Step 1
                    ' bNeuAnlegen is passed along, but EditVersandAdr decides by itself whether to
                    ' add or edit a row.
                    EditVersandAdr(BnData.Rows(i).Item("BnObjNr"), BnData.Rows(i).Item("BnBeNr"), BnData.Rows(i).Item("BnBnNr"), bNeuAnlegen)
                Next
            End If


        Catch ex As Exception
            Err.ProgrammName = "hvwErzeugeAdressData, in EditBnStammDaten"
            Err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Single-Bestandnehmer variant. It loads the address itself, so AdressData is set before
    ''' EditVersandAdr reads it. With bVersandAdr False it updates the Bestandnehmer and phone
    ''' fields. With True it writes only the Versand address for ObjNr/BeNr/BnNr and leaves the
    ''' Bestandnehmer row alone.
    ''' </summary>
    Public Sub EditBnStammDatenEinzeln(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer, ByVal bVersandAdr As Boolean, ByVal AdrNr As Integer)
        Try
            AdressData = AdressCon.abfrageAusführen("SELECT * FROM AdressStamm " &
                                                    "WHERE AdrNummer = " & AdrNr)
            If AdressData.Rows.Count = 0 Then Return


            BnData = BnCon.abfrageAusführen("SELECT * " &
                                            "FROM BestandnehmerDaten " &
                                            "WHERE BnObjNr = " & ObjNr & " AND BnBeNr = " & BeNr & " AND BnBnNr = " & BnNr)
            If Not bVersandAdr Then
                ' Nothing is written when no Bestandnehmer matches all three numbers.
                If BnData.Rows.Count = 0 Then Return
                BnData.Rows(0).Item("BnName") = AdressData.Rows(0).Item("ADRName")
                BnData.Rows(0).Item("BnName2") = AdressData.Rows(0).Item("ADRName2")
                BnData.Rows(0).Item("BnAnredeSymbol") = IIf(IsDBNull(AdressData.Rows(0).Item("AdrAnredeSymbol")), 0, AdressData.Rows(0).Item("AdrAnredeSymbol"))

                BnData.Rows(0).Item("BnEmail") = AdressData.Rows(0).Item("AdrEmail")
                BnCon.update()

                BeData = BeCon.abfrageAusführen("SELECT * " & _
                                                   "FROM BestandseinheitsDaten " & _
                                                   "WHERE BeObjNr = " & ObjNr & " AND BeBeNr = " & BeNr & _
                                                   " ORDER BY BeObjNr, BeBeNr")

                ' Uses the same phone rule as EditBnStammDaten: the landline if non-blank,
                ' otherwise the mobile number if present, otherwise no change.
                If Not IsDBNull(AdressData.Rows(0).Item("ADRTelefonNr")) Then
                    If Trim(AdressData.Rows(0).Item("ADRTelefonNr").ToString).Length = 0 Then
                        If Not IsDBNull(AdressData.Rows(0).Item("ADRMobilNr")) Then
                            BeData.Rows(0).Item("BeTelefonNr") = AdressData.Rows(0).Item("ADRMobilNr")
                            BeCon.update()

                        End If

                    Else
                        BeData.Rows(0).Item("BeTelefonNr") = AdressData.Rows(0).Item("ADRTelefonNr")
                        BeCon.update()
                    End If

                Else
                    If Not IsDBNull(AdressData.Rows(0).Item("ADRMobilNr")) Then
                        BeData.Rows(0).Item("BeTelefonNr") = AdressData.Rows(0).Item("ADRMobilNr")
                        BeCon.update()
                    End If
                End If

            Else
                EditVersandAdr(ObjNr, BeNr, BnNr)
            End If
        Catch ex As Exception
            Err.ProgrammName = "hvwErzeugeAdressData, in EditBnStammDaten mit Obj, Be, BnNr"
            Err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' AdArt selects the AdDaten art code, 1 or 2 as passed by EditStammDaten. Every matching row
    ''' for AdrNr gets the name, postal, salutation, phone, fax and email fields of
    ''' AdressData.Rows(0).
    ''' </summary>
    Private Sub EditDebKredStammDaten(ByVal AdArt As Integer, ByVal AdrNr As Integer)
        Try
            AdData = AdCon.abfrageAusführen("SELECT * " & _
                                            "FROM AdDaten " & _
                                            "WHERE AdArtCode = " & AdArt & " AND AdrNr = " & AdrNr)

            If AdData.Rows.Count = 0 Then Return

            For i As Integer = 0 To AdData.Rows.Count - 1 Step 1

                AdData.Rows(i).Item("AdName") = AdressData.Rows(0).Item("ADRName")
                AdData.Rows(i).Item("AdName2") = AdressData.Rows(0).Item("ADRName2")
                AdData.Rows(i).Item("AdName3") = AdressData.Rows(0).Item("ADRName3")
                AdData.Rows(i).Item("AdAnschrift") = AdressData.Rows(0).Item("ADRStrasse")
                ' CInt of a null PLZ or salutation throws an InvalidCastException. The loop then
                ' ends in the Catch, and only rows already passed to update keep their changes.
                AdData.Rows(i).Item("AdPlz") = CInt(AdressData.Rows(0).Item("ADRPLZ"))
                AdData.Rows(i).Item("AdOrt") = AdressData.Rows(0).Item("ADROrt")
                AdData.Rows(i).Item("AdNationalitätSymb") = AdressData.Rows(0).Item("ADRNation")
                AdData.Rows(i).Item("AdAnrKz") = CInt(AdressData.Rows(0).Item("AdrAnredeSymbol"))
                AdData.Rows(i).Item("AdTelefonNr") = AdressData.Rows(0).Item("ADRTelefonNr")
                AdData.Rows(i).Item("AdTelefonNr2") = AdressData.Rows(0).Item("ADRMobilNr")
                AdData.Rows(i).Item("AdTelefaxNr") = AdressData.Rows(0).Item("ADRFaxNr")
                AdData.Rows(i).Item("AdEMailAdr") = AdressData.Rows(0).Item("ADREmail")
                AdCon.update()

            Next
        Catch ex As Exception
            Err.ProgrammName = "hvwErzeugeAdressData, in EditDebKredStammDaten"
            Err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies name, street details, PLZ, city, nation, salutation, phone and email into every
    ''' Hauseigentümer row linked to AdrNr. The same CInt rule applies: a null PLZ or salutation
    ''' ends the loop in the Catch.
    ''' </summary>
    Private Sub EditHeStammDaten(ByVal AdrNr As Integer)
        Try
            HeData = HeCon.abfrageAusführen("SELECT * " & _
                                            "FROM HauseigentümerDaten " & _
                                            "WHERE AdrNr = " & AdrNr)

            If HeData.Rows.Count = 0 Then Return

            For i As Integer = 0 To HeData.Rows.Count - 1 Step 1
                HeData.Rows(i).Item("HeName") = AdressData.Rows(0).Item("ADRName")
                HeData.Rows(i).Item("HeName2") = AdressData.Rows(0).Item("ADRName2")
                HeData.Rows(i).Item("HeStrasse") = AdressData.Rows(0).Item("ADRStrasse")
                HeData.Rows(i).Item("HeBlock") = AdressData.Rows(0).Item("ADRBlock")
                HeData.Rows(i).Item("HeStiege") = AdressData.Rows(0).Item("ADRStiege")
                HeData.Rows(i).Item("HeStock") = AdressData.Rows(0).Item("ADRStock")
                HeData.Rows(i).Item("HeTürnr") = AdressData.Rows(0).Item("ADRTuerNr")
                HeData.Rows(i).Item("HePlz") = CInt(AdressData.Rows(0).Item("ADRPLZ"))
                HeData.Rows(i).Item("HeOrt") = AdressData.Rows(0).Item("ADROrt")
                HeData.Rows(i).Item("HeNationalitätSymb") = AdressData.Rows(0).Item("ADRNation")
                HeData.Rows(i).Item("HeAnredeSymbol") = CInt(AdressData.Rows(0).Item("AdrAnredeSymbol"))
                HeData.Rows(i).Item("HeTelefonNr") = AdressData.Rows(0).Item("ADRTelefonNr")
                HeData.Rows(i).Item("HeEMail") = AdressData.Rows(0).Item("ADREmail")
                HeCon.update()

            Next

        Catch ex As Exception
            Err.ProgrammName = "hvwErzeugeAdressData, in EditHeStammDaten"
            Err.VbStandardFehler(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Creates, edits or deletes the single VersandAdressen row keyed by ObjNr, BeNr and BnNr,
    ''' using AdressData.Rows(0) as the source. The passed bNeuAnlegen is always overridden by
    ''' whether that row already exists.
    ''' </summary>
    Public Sub EditVersandAdr(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer, Optional ByVal bNeuAnlegen As Boolean = False, Optional ByVal bDelete As Boolean = False)
        Try
            ' The Finally block below sets VersandCon to Nothing, so every call after the first
            ' creates a new connection here. Info must already hold the database path.
            If IsNothing(VersandCon) Then
                VersandCon = New hvwDBCon.hvwDBConNET
                VersandCon.pfad = Info.HvDbPfadMand
            End If
            VersandData = VersandCon.abfrageAusführen("SELECT * FROM VersandAdressen " & _
                                                "WHERE VersandObjNr = " & ObjNr & " AND VersandBeNr = " & BeNr & " AND " & _
                                                "VersandBnNr = " & BnNr)
            Dim DtRow As DataRow

            If VersandData.Rows.Count = 0 Then
                ' Deleting a row that does not exist does nothing.
                If bDelete Then Return
                DtRow = VersandData.NewRow
                bNeuAnlegen = True

            Else
                If bDelete Then
                    ' The row is only marked as deleted in the table; update is then called on the
                    ' same connection.
                    VersandData.Rows(0).Delete()
                    VersandCon.update()
                    Return
                End If
                bNeuAnlegen = False
                DtRow = VersandData.Rows(0)
            End If


            ' The key columns are set in both cases. For a new row they are the only link to the
            ' Bestandnehmer.
            DtRow.Item("VersandObjNr") = ObjNr
            DtRow.Item("VersandBeNr") = BeNr
            DtRow.Item("VersandBnNr") = BnNr

            DtRow.Item("VersandName") = AdressData.Rows(0).Item("ADRName")
            DtRow.Item("VersandName2") = AdressData.Rows(0).Item("ADRName2")
            DtRow.Item("VersandName3") = AdressData.Rows(0).Item("ADRName3")
            DtRow.Item("VersandAnrede") = CInt(AdressData.Rows(0).Item("AdrAnredeSymbol"))
            DtRow.Item("VersandStrasse") = AdressData.Rows(0).Item("ADRStrasse")
            DtRow.Item("VersandTuerNr") = AdressData.Rows(0).Item("ADRTuerNr")
            DtRow.Item("VersandPlz") = CInt(AdressData.Rows(0).Item("ADRPLZ"))
            DtRow.Item("VersandOrt") = AdressData.Rows(0).Item("ADROrt")

            DtRow.Item("VersandStiege") = AdressData.Rows(0).Item("ADRStiege")
            DtRow.Item("VersandStock") = AdressData.Rows(0).Item("ADRStock")
            DtRow.Item("versandBlock") = AdressData.Rows(0).Item("ADRBlock")
            DtRow.Item("VersandNationalitätSymb") = AdressData.Rows(0).Item("ADRNation")

            ' A new row joins the table only here, after all its fields have been filled.
            If bNeuAnlegen Then VersandData.Rows.Add(DtRow)

            VersandCon.update()

        Catch ex As Exception
            Err.ProgrammName = "hvwErzeugeAdressData, in EditVersandAdr"
            Err.VbStandardFehler(ex)

        Finally
            ' Runs on every exit path, including the early Returns inside Try, so the connection
            ' never outlives a single call.
            If Not IsNothing(VersandCon) Then
                VersandCon.schließen()
                VersandCon.Dispose()
                VersandCon = Nothing
            End If
        End Try

    End Sub

End Class
