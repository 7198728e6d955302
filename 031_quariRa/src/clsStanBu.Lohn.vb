' Turns payroll export lines of three fixed-width layouts into the booking record string used by
' the rest of the class, then either books it at once through Echtverbuchen or checks it with
' BuchungsGesamtPrüfungen and writes it to the given StreamWriter. Each Zerlegung function cuts
' the input by character position with Mid, normalises accounts and amounts, and calls KKSelect to
' read the account master for the year held in PrüfBuJJJJ, so that field must be set before
' KKSelect runs. The lookup helpers pass their results through class fields such as KkData,
' KkExistent, AdData and OoData rather than return values. The Zerlegung functions return True on
' an error and False otherwise, and report exceptions through err.VbStandardFehler.
' SkontoKontoPrüfEntnahme checks the configured discount account once and caches what it finds.
Option Strict Off
Option Explicit On

Imports System.IO
Imports JetOleDb

Partial Public Class clsStanBu

    'Verarbeitungsvarianten
    'Eigenschaften für die Solo Verbuchung
    'True = Abbruch vom Anwender, False = Verabeitung fortsetzen

    Public Function ZerlegungSLOHN(ByVal BuchungsInputSatz As String, ByVal DateiNummerOutputfile1 As StreamWriter) As Boolean
        ' Builds the record by appending fixed-width pieces in order, so the position of every
        ' later field depends on the exact length of each earlier piece.
        Try
            Fehler = False
            Dim BuchungsSatz As String = ""
            Dim PruefenAuf As String
            Dim StplObj As String

            '<--- Reading the record from file and assigning all the system to the corresponding variables --->
            BuchungsSatz = BuchungsSatz + Mid(BuchungsInputSatz, 2, 5)
            'Kontonummer
            PruefenAuf = Mid(BuchungsInputSatz, 95, 8)
            ' Every asterisk in the 8-character field from column 95 is removed before the first
            ' six characters are taken, e.g. "12*345  " becomes "12345  " and then "12345 ".
            If InStr(PruefenAuf, "*") > 0 Then PruefenAuf = Replace(PruefenAuf, "*", "")
            BuchungsSatz = BuchungsSatz + Mid(PruefenAuf, 1, 6)
            'Objektnummer

            'Kontonr im Feld 95 steht nicht rechtsbündig wie ursprünglich vorgesehen, sondern linksbündig. (Bezugsstück!)
            StplObj = Mid(PruefenAuf, 1, 6)
            'Buchungsdatum
            If Info.LizenzNummer = 2019 Then
                ' For licence number 2019 only year and month are taken from column 15 and the day
                ' is fixed to "25"; every other licence copies the six characters there unchanged.
                BuchungsSatz += Mid(BuchungsInputSatz, 15, 4) & "25"
            Else
                BuchungsSatz += Mid(BuchungsInputSatz, 15, 6)  'für RZ-Übernahme wird Tag eingesetzt
            End If
            ' Under Option Strict Off the two-digit year is compared as a number: "24" becomes
            ' "2024" and "95" becomes "1995". KKSelect below uses this value as KontoJJ.
            PrüfBuJJJJ = Mid(BuchungsInputSatz, 15, 2)
            If PrüfBuJJJJ < 31 Then ' RZ-Kontonummern < 31!
                PrüfBuJJJJ = 20 & PrüfBuJJJJ
            Else
                PrüfBuJJJJ = 19 & PrüfBuJJJJ
            End If

            'DatenQuelle, 
#Disable Warning BC42105 ' Funktion kann nicht alle Pfade abschließen
#Disable Warning BC42105 ' Funktion kann nicht alle Pfade abschließen
            BuchungsSatz = BuchungsSatz + "99999"
#Enable Warning BC42105 ' Funktion kann nicht alle Pfade abschließen
#Enable Warning BC42105 ' Funktion kann nicht alle Pfade abschließen

            'Solo und Haben in einem Feld stehen lassen
            'Anscheinend doch getrennt ???????????????????????????????????????????????????????????????????????????????????????????????????
            Dim Solo As String
            ' The Soll amount is read from columns 26 to 36 and the Haben amount from columns 40
            ' to 50.
            Solo = Mid(BuchungsInputSatz, 26, 11)
            Dim Haben As String
            Haben = Mid(BuchungsInputSatz, 40, 11)
            ' The 14 characters from column 23 are compared numerically with 0; any non-zero value
            ' selects the Soll amount, zero selects Haben, and non-numeric text raises an
            ' exception that ends in the Catch.
            If Mid(BuchungsInputSatz, 23, 14) <> 0 Then
                If InStr(Solo, ",") <> 0 Then
                    ' The comma is dropped, only two decimals are kept and a "0" is put in front,
                    ' e.g. "00001234,56" becomes "0" & "00001234" & "56" = "00000123456", which
                    ' again has 11 characters.
                    Solo = ("0" & Mid(Solo, 1, InStr(Solo, ",") - 1) & Mid(Solo, InStr(Solo, ",") + 1, 2))
                End If
                ' The numeric comparison gives "+S" only for amounts above zero; a zero amount is
                ' written with "-S".
                If Solo > 0 Then
                    BuchungsSatz = BuchungsSatz + Solo + "+S"
                Else
                    BuchungsSatz = BuchungsSatz + Solo + "-S"
                End If
            Else
                If InStr(Haben, ",") <> 0 Then
                    Haben = "0" & Mid(Haben, 1, InStr(Haben, ",") - 1) & Mid(Haben, InStr(Haben, ",") + 1, 2)
                End If
                ' Same rule as for Soll: above zero gives "+H", zero or less gives "-H".
                If Haben > 0 Then
                    BuchungsSatz = BuchungsSatz + Haben + "+H"
                Else
                    BuchungsSatz = BuchungsSatz + Haben + "-H"
                End If
            End If

            ' Zusatzinformation über Verbuchung
            ' ? bzw  Btgtype
            'BeNrtext, Icode, Ocode
            BuchungsSatz = BuchungsSatz + Mid(BuchungsInputSatz, 54, 11)
            ' IndEuro'entfällt             
            BuchungsSatz = BuchungsSatz + "+"
            ' Btgtypw
            BuchungsSatz = BuchungsSatz + Mid(BuchungsInputSatz, 65, 2)
            ' Kzskfr, BewSatz1, LastMon, FreiAdr2
            BuchungsSatz = BuchungsSatz + "000"
            'Text
            BuchungsSatz = BuchungsSatz + Mid(BuchungsInputSatz, 68, 24) & "      "
            'GegenKontoNummer
            PruefenAuf = Mid(BuchungsInputSatz, 106, 6)
            ' Unlike the account field, only the part before the first asterisk is kept here, e.g.
            ' "4711*9" becomes "4711".
            If InStr(PruefenAuf, "*") > 0 Then PruefenAuf = Mid(PruefenAuf, 1, InStr(PruefenAuf, "*") - 1)
            BuchungsSatz = BuchungsSatz + PruefenAuf
            'BeNr
            BuchungsSatz = BuchungsSatz + "00000"
            'BUArt
            BuchungsSatz = BuchungsSatz + "61"
            ' FreiEurbel 'entfällt
            'Object, FreiObj,
            Dim BuchObnr As String
            ' The object number comes from columns 138 to 142.
            BuchObnr = Mid(BuchungsInputSatz, 138, 5)
            ' The string is converted to Boolean, so any non-zero number is True and "00000" is
            ' False. When True, the first five characters are replaced and only characters 6 to
            ' 109 of the current record are kept after them, which limits the record to 109
            ' characters.
            If BuchObnr Then BuchungsSatz = BuchObnr & Mid(BuchungsSatz, 6, 104)

            ' Looks up the account taken from column 95 for the year set above; the result arrives
            ' in KkExistent and KkData.
            KKSelect(StplObj)
            If KkExistent = True Then
                With KkData.Rows(0)
                    ' When the account type is False or 0, the object prefix is replaced by
                    ' "00000", keeping the same 109-character limit as above.
                    If .Item("KontoTypus") = False Or .Item("KontoTypus") = 0 Then BuchungsSatz = "00000" & Mid(BuchungsSatz, 6, 104)
                End With  'KkData.Rows(0)
            End If
            BuchungsInputSatz = BuchungsSatz

            ' SlohnBuchen chooses between booking the record directly and only checking it and
            ' writing it to the output file.
            If SlohnBuchen = True Then
                Call Echtverbuchen(BuchungsSatz)

            Else
                'Gesamtprüfungen aller Buchungsvarianten; alte Hv 3000 Buchungslogik
                FehlerEingetreten = Not BuchungsGesamtPrüfungen(BuchungsSatz, 0)

                ' The record is written even when BuchungsGesamtPrüfungen fails; the failure is
                ' only kept in FehlerEingetreten.
                Call DateiNummerOutputfile1.WriteLine(BuchungsSatz)
            End If
            ' False is returned even after a failed check, so callers must read FehlerEingetreten
            ' to see check failures.
            Return False 'kein Fehler
        Catch ex As Exception
            ' Any exception in the parsing, the lookup or the output is reported here and turned
            ' into the return value True.
            err.ProgrammName = "clsStanBu, in ZerlegungSLOHN"
            Call err.VbStandardFehler(ex)
            Return True      'Return True(1) ==> Fehler aufgetreten
        End Try
    End Function
    ''' <summary>
    ''' Builds one booking record from a real-wage export line: object number and wage type are read
    ''' from the line, and the accounts and booking text come from the RealLVÜbernahme mapping table
    ''' instead of the input.
    ''' </summary>
    Public Function ZerlegungREALLOHN(ByVal BuchungsInputSatz As String, ByVal DateiNummerOutputfile1 As StreamWriter) As Boolean
        'Real-Lohn-Exporte habe VVOS- bzw. RZ-Kontonummern
        'Diese Kontonummern müssen für Hv-Export in RZ-Kontonummern umgeschlüsselt werden.
        'Außerdem sind keine Soll/Haben-Beträge vorhanden. Es sind bei steigendem Gehalt dann weniger Konten-Unterdeckungen zu erwarten.
        'Problemlösung:
        'Genau wie bei der Standard-Verbuchung, sind auch hier Lohnarten (RZ-Lohnarten!) mit hinterlegten Kontonummern erforderlich.
        Try
            Fehler = False
            Dim BuchungsSatz As String = ""
            '<--- Reading the record from file and assigning all the system to the corresponding variables --->
            'Objektnummer
            BuchungsSatz += Format(Mid(BuchungsInputSatz, 1, 4), "00000")
            Dim RlLhA As String
            RlLhA = Mid(BuchungsInputSatz, 5, 3)                'eventuell aneinandergehängte "...+" löschen
            ' Int drops leading zeros, so "007" becomes "7" and the query compares RLLohnArt with
            ' '7'.
            RlLhA = Int(RlLhA)
            ' The query uses the first four characters padded to five digits as the object number
            ' and the wage type as a quoted text value.
            ReallDATA = ReallCon.abfrageAusführen("SELECT * " &
                                                  " FROM RealLVÜbernahme" &
                                                  " WHERE RLObjektNr = " & Format(Mid(BuchungsInputSatz, 1, 4), "00000") &
                                                  " AND RLLohnArt = " & "'" & RlLhA & "' ")
            Dim HabenKtoNr As String                   'bisherige VVOS-Kontonummer aus dem Datensatz
            Dim SollKtoNr As String                    'bisherige VVOS-Kontonummer aus dem Datensatz
            Dim NeueKtoNr As String                    'neu gesuchte RZ-Kontonummer aus der Datenbankzuordnung
            Dim Buchungstext As String
            Dim ForderungsKtoBw As String
            Dim BuchDatum As Object
            Dim HvCode As String
            Dim BAr As Object
            Dim HvBetr, RvBetr, Betrag As String
            With ReallDATA
                ' A missing mapping is shown to the user and sets both FehlerEingetreten and
                ' VerarbAbgebrochen before returning True, so nothing is written for this line.
                If .Rows.Count < 1 Then
                    MsgBox("Es ist ein Fehler Aufgetreten!!!" & vbCrLf &
                           "Objektnummer: " & Format(Mid(BuchungsInputSatz, 1, 4), "00000") & vbCrLf &
                           "Die Lohnart " & RlLhA & " ist nicht eingetragen.")
                    FehlerEingetreten = True
                    VerarbAbgebrochen = True
                    Return True
                Else
                    With .Rows(0)
                        ' Only the first matching row is used; a DBNull column cannot be converted
                        ' to String and ends in the Catch.
                        HabenKtoNr = .Item("RLKontoHaben")
                        SollKtoNr = .Item("RLKontoSoll")
                        Buchungstext = .Item("RLBuchungstext")
                    End With
                End If
            End With
            ' The Haben account from the mapping becomes the booking account of the record.
            NeueKtoNr = HabenKtoNr
            BuchungsSatz = BuchungsSatz + NeueKtoNr
            ' The first six characters are turned into an integer, e.g. "004711" gives 4711, which
            ' is the value later passed to KKSelect.
            ForderungsKtoBw = Mid(NeueKtoNr, 1, 6)         'Kontonummer zusammenbauen (nur 6-stellig!)
            ForderungsKtoBw = Int(ForderungsKtoBw)
            ' Year and month come from columns 31 to 34 and the day is always "01", e.g. "2405"
            ' gives "240501".
            BuchDatum = Mid(BuchungsInputSatz, 31, 2) & Mid(BuchungsInputSatz, 33, 2) & "01"
            BuchungsSatz = BuchungsSatz & BuchDatum
            'DatenQuelle, 
            PrüfBuJJJJ = Mid(BuchungsInputSatz, 31, 2)
            If PrüfBuJJJJ < 31 Then ' RZ-Kontonummern < 31!
                PrüfBuJJJJ = 20 & PrüfBuJJJJ
            Else
                PrüfBuJJJJ = 19 & PrüfBuJJJJ
            End If
            BuchungsSatz = BuchungsSatz + "99999"
            'Betrag
            'siehe "Solo Haben Abfrage"
            'Solo und Haben in einem Feld stehen lassen
            'Anscheinend doch getrennt ???????????????????????????????????????????????????????????????????????????????????????????????????
            HvCode = Mid(BuchungsInputSatz, 8, 1)
            ' The ten characters from column 10 are formatted to 11 digits, and the single
            ' character in column 20 is added behind them.
            Betrag = Mid(BuchungsInputSatz, 10, 10)
            Betrag = Format(Betrag, "00000000000")                                     'alten Wert in ursprünglicher Form eingesetzt; fehlerhaft!!! 1999,91 statt 000000199991 !!!!
            BAr = Mid(BuchungsInputSatz, 20, 1)
            Betrag = Betrag & BAr
            ' Code 1 puts the amount on the Soll side and code 2 on the Haben side; any other code
            ' leaves both sides at eleven zeros.
            Select Case HvCode
                Case 1
                    HvBetr = Betrag
                    RvBetr = "00000000000"
                Case 2
                    HvBetr = "00000000000"
                    RvBetr = Betrag
                Case Else
                    HvBetr = "00000000000"
                    RvBetr = "00000000000"
            End Select
            ' Only code 1 writes a Soll amount; every other code, including the all-zero case,
            ' writes the Haben amount. Both branches of each sign test append the same letter, so
            ' no sign character is written here.
            If HvCode = 1 Then
                ' The comma is removed the same way as in ZerlegungSLOHN, keeping two decimals
                ' behind a leading "0".
                If InStr(HvBetr, ",") <> 0 Then
                    HvBetr = ("0" & Mid(HvBetr, 1, InStr(HvBetr, ",") - 1) & Mid(HvBetr, InStr(HvBetr, ",") + 1, 2))
                End If
                If HvBetr > 0 Then
                    BuchungsSatz = BuchungsSatz + HvBetr + "S"
                Else
                    BuchungsSatz = BuchungsSatz + HvBetr & "S"
                End If
            Else
                If InStr(RvBetr, ",") <> 0 Then
                    RvBetr = "0" & Mid(RvBetr, 1, InStr(RvBetr, ",") - 1) & Mid(RvBetr, InStr(RvBetr, ",") + 1, 2)
                End If
                If RvBetr > 0 Then
                    BuchungsSatz = BuchungsSatz + RvBetr + "H"
                Else
                    BuchungsSatz = BuchungsSatz + RvBetr + "H"
                End If
            End If
            BuchungsSatz = BuchungsSatz + "00000000000"
            ' Zusatzinformation über Verbuchung
            ' ? bzw  Btgtype
            BuchungsSatz = BuchungsSatz + "+"
            'BeNrtext, Icode, Ocode
            BuchungsSatz = BuchungsSatz + "00"            'ursprünglicher Wert Mid(BuchungsInputSatz, 54, 11)
            ' Kzskfr, BewSatz1, LastMon, FreiAdr2
            BuchungsSatz = BuchungsSatz + "000"
            'Text
            BuchungsSatz = BuchungsSatz + Buchungstext + "      "
            'GegenKontoNummer
            NeueKtoNr = HabenKtoNr
            If InStr(NeueKtoNr, "*") > 0 Then NeueKtoNr = Mid(NeueKtoNr, 1, InStr(NeueKtoNr, "*") - 1)
            ' The counter-account field holds the Soll account from the mapping table.
            BuchungsSatz = BuchungsSatz + SollKtoNr
            'BeNr
            BuchungsSatz = BuchungsSatz + "00000"
            'BUArt
            BuchungsSatz = BuchungsSatz + "61"
            ' FreiEurbel 'entfällt
            'Object, FreiObj,
            Dim BuchObnr As String
            BuchObnr = "00000"
            If BuchObnr Then BuchungsSatz = BuchObnr & Mid(BuchungsSatz, 6, 104)

            ' The account check uses the integer taken from the Haben account, for the year in
            ' PrüfBuJJJJ.
            KKSelect(ForderungsKtoBw)
            If KkExistent = True Then
                With KkData.Rows(0)
                    ' An account type of False or 0 replaces the object prefix with "00000" and
                    ' keeps only characters 6 to 109 of the record.
                    If .Item("KontoTypus") = False Or .Item("KontoTypus") = 0 Then BuchungsSatz = "00000" & Mid(BuchungsSatz, 6, 104)
                End With  'KkData.Rows(0)
            End If
            BuchungsInputSatz = BuchungsSatz
            ' RealLohn-Verbuchung
            If RealLohn = True Then
                Call Echtverbuchen(BuchungsSatz)

            Else
                'Gesamtprüfungen aller Buchungsvarianten; alte Hv 3000 Buchungslogik
                FehlerEingetreten = Not BuchungsGesamtPrüfungen(BuchungsSatz, 0)

                ' As in ZerlegungSLOHN, the line is written even when the check fails.
                Call DateiNummerOutputfile1.WriteLine(BuchungsSatz)
            End If
        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in ZerlegungREALLOHN"
            Call err.VbStandardFehler(ex)
            Return True      'Return True(1) ==> Fehler aufgetreten
        End Try
        ' Reached only when no exception occurred; check failures still return False.
        Return False 'kein Fehler
    End Function
    ''' <summary>
    ''' Builds two records from one line, a main booking and a counter booking with the two accounts
    ''' and the Soll/Haben side swapped, both carrying BuchBelegNr as their document number.
    ''' </summary>
    Public Function ZerlegungSLOHNUI(ByVal BuchungsInputSatz As String, ByVal DateiNummerOutputfile1 As StreamWriter, ByVal BuchBelegNr As Long) As Boolean

        Dim Ups As Integer
        Try
            Fehler = False
            Dim BuchungsSatz As String = ""
            Dim SollKtoSatz As String = ""
            '<--- Reading the record from file and assigning all the system to the corresponding variables --->
            Dim SatzArt As String = Mid(BuchungsInputSatz, 1, 2)
            ' Record types are compared as numbers; only 10, 19 and 40 are processed, and any
            ' other type returns True without writing anything.
            Select Case SatzArt
                Case 10, 19, 40
                Case Else
                    Return True
            End Select
            'Buchungsdatum
            StBWork = New clsStanBu.StanBuchSatz
            ' Columns 10 to 20 are read as a whole number and padded to the record's 11 digits.
            ' Non-numeric text ends in the Catch.
            StBWork.Betrag = Format(CLng(Mid(BuchungsInputSatz, 10, 11)), "00000000000")
            ' The two digits from column 3 decide which master-data account columns are used; only
            ' the value 4 fills Konto and GegKonto.
            Ups = CInt(Mid(BuchungsInputSatz, 3, 2))
            Dim SoHa As Integer
            ' The digit in column 5 gives the side: 0 books the main record on Soll, any other
            ' value books it on Haben.
            SoHa = CInt(Mid(BuchungsInputSatz, 5, 1))
            ' Val stops at the first character that is not a digit, so "12a45" gives 12 and the
            ' object number "00012", and blank text gives "00000".
            StBWork.obj = Format(Val(Mid(BuchungsInputSatz, 58, 5)), "00000")
            If IsNumeric(Trim(StBWork.obj)) = False Then
                FehlerEingetreten = True
                MsgBox("Keine Objektnummer im Datensatz gefunden.")
            End If
            ' The booking text is taken from columns 63 to 102 with leading spaces removed.
            StBWork.Text = LTrim(Mid(BuchungsInputSatz, 63, 40))
            If Len(CStr(VerbuchungsDatum)) = 9 Then 'Monat steht zweistellig drin.
                StBWork.datum = Mid(VerbuchungsDatum, 7, 2) & Mid(VerbuchungsDatum, 4, 2) & Mid(VerbuchungsDatum, 1, 2)
            Else
                ' Day, month and year are rearranged to YYMMDD; a date written as 05.03.2024 gives
                ' "240305".
                StBWork.datum = Mid(VerbuchungsDatum, 9, 2) & Mid(VerbuchungsDatum, 4, 2) & Mid(VerbuchungsDatum, 1, 2)
            End If

            ' A non-zero object number reads the object master data through OOSelectUI; object 0
            ' uses the client data already held in MaData.
            If StBWork.obj <> 0 Then
                OOSelectUI()

                With OoUIData
                    ' An unknown object is reported to the user and returns True before any record
                    ' is built.
                    If .Rows.Count = 0 Then
                        Fehler = True
                        MsgBox("Objektnummer: " & StBWork.obj & " nicht existent")
                        Return True
                    Else
                        With .Rows(0)
                            ' Values 1 to 3 leave Konto and GegKonto as they are; any other value
                            ' sets Fehler but processing goes on.
                            Select Case Ups
                                Case 4
                                    ' Empty account columns are turned into 0 instead of raising
                                    ' an exception.
                                    If IsDBNull(.Item("ObjBuKonto8")) Then
                                        StBWork.Konto = 0       '# Konto
                                    Else
                                        StBWork.Konto = .Item("ObjBuKonto8")       '# Konto
                                    End If
                                    If IsDBNull(.Item("ObjBuKonto30")) Then
                                        StBWork.GegKonto = 0
                                    Else
                                        StBWork.GegKonto = .Item("ObjBuKonto30") '70 # gegenkonto
                                    End If
                                Case 3
                                Case 2
                                Case 1
                                Case Else
                                    Fehler = True
                            End Select
                        End With
                    End If
                End With
            Else
                With MaData
                    If .Rows.Count = 0 Then
                        ' Without a client row the function returns True without a message.
                        Return True
                    Else
                        With .Rows(0)
                            ' The client columns follow the same rule as the object columns: only
                            ' the value 4 fills both accounts.
                            Select Case Ups
                                Case 4
                                    If IsDBNull(.Item("MandKonto8")) Then
                                        StBWork.Konto = 0       '# Konto
                                    Else
                                        StBWork.Konto = .Item("MandKonto8")       '# Konto
                                    End If
                                    If IsDBNull(.Item("MandKonto30")) Then
                                        StBWork.GegKonto = 0
                                    Else
                                        StBWork.GegKonto = .Item("MandKonto30") '70 # gegenkonto
                                    End If
                                Case 3
                                Case 2
                                Case 1
                                Case Else
                                    Fehler = True
                            End Select
                        End With
                    End If
                End With
            End If

                ' The main record always starts with the object number padded to five digits.
                BuchungsSatz = BuchungsSatz + Format(CLng(StBWork.obj), "00000")
                ' The booking year is always 20 followed by the two-digit year of the date, e.g.
                ' "240305" gives 2024, unlike the below-31 rule used in the other functions.
                PrüfBuJJJJ = CInt("20" + Mid(StBWork.datum, 1, 2))
                ' The counter account must exist in the account master for that year; if it does
                ' not, the user is told and True is returned before either record is written.
                KKSelect(StBWork.GegKonto)
                If KkExistent = False Then
                    Fehler = True
                    MsgBox("Objektnummer: " & StBWork.obj & " , Buchungs-Kontonummer: " & StBWork.Konto & " , Buchungs-GegenKontonummer: " & StBWork.GegKonto & " im Buchungjahr: " & PrüfBuJJJJ & " nicht existent")
                    Return True
                Else
                    ' A type-1 counter account gives the counter record the object number as
                    ' prefix; any other type gives it "00000".
                    If KkData.Rows(0).Item("KontoTypus") = 1 Then   'Sachkonto
                        SollKtoSatz = SollKtoSatz & Format(CLng(StBWork.obj), "00000")
                    Else
                        SollKtoSatz = SollKtoSatz & "00000"  'DatenQuelle, 
                    End If
                End If

                ' LSet pads the account with spaces or cuts it to exactly six characters, so the
                ' following field positions stay fixed.
                BuchungsSatz = BuchungsSatz + LSet(StBWork.Konto, 6)     '# Konto
                SollKtoSatz = SollKtoSatz & LSet(StBWork.GegKonto, 6)
                BuchungsSatz = BuchungsSatz + StBWork.datum      '6 BuchDatum Tag
                SollKtoSatz = SollKtoSatz & StBWork.datum
                ' The same five-digit document number goes into both records.
                BuchungsSatz = BuchungsSatz + Format(BuchBelegNr, "00000") '7
                SollKtoSatz = SollKtoSatz & Format(BuchBelegNr, "00000")
                StBWork.BelegNr = Format(BuchBelegNr, "00000")

                ' The counter record always takes the opposite side of the main record, so the two
                ' bookings balance each other; both carry a "+" sign.
                If SoHa = 0 Then ' 12
                    BuchungsSatz = BuchungsSatz + StBWork.Betrag + "+S" ' 13 Btg
                    SollKtoSatz = SollKtoSatz + StBWork.Betrag + "+H" ' 13 Btg
                    StBWork.VZ = "+"
                    StBWork.SH = "S"
                Else
                    BuchungsSatz = BuchungsSatz + StBWork.Betrag + "+H" '8 Betrag '44 (len7VorKomma,2Kommastellen,VZ,SH,Wkz=EUR)
                    SollKtoSatz = SollKtoSatz + StBWork.Betrag + "+S" ' 13 Btg
                    StBWork.VZ = "+"
                    StBWork.SH = "H"
                End If
                BuchungsSatz = BuchungsSatz + "00000000000" '14 BtgWkz     '(len7VorKomma,2Kommastellen,VZ, Wkz=EUR)
                BuchungsSatz = BuchungsSatz + "+"           '15 VZWkz
                BuchungsSatz = BuchungsSatz + "00"          '16 IcodeWkz (Mehrwertsteuersatz)
                SollKtoSatz = SollKtoSatz + "00000000000" '14 BtgWkz     '(len7VorKomma,2Kommastellen,VZ, Wkz=EUR)
                SollKtoSatz = SollKtoSatz + "+"           '15 VZWkz
                SollKtoSatz = SollKtoSatz + "00"          '16 IcodeWkz (Mehrwertsteuersatz)
                StBWork.UST = "00000000000+00"
                BuchungsSatz = BuchungsSatz + "000"         '36 Kzsktfr ??
                SollKtoSatz = SollKtoSatz + "000"         '36 Kzsktfr ??
                StBWork.TextNr = "000"
                ' A "*" followed by at most 29 characters of the text is written in both records.
                BuchungsSatz = BuchungsSatz + "*" + Left(StBWork.Text, 29)    '* = kurztext!     '38 Bubetext
                SollKtoSatz = SollKtoSatz + "*" + Left(StBWork.Text, 29)    '* = kurztext!     '38 Bubetext
                ' The account fields are swapped: the main record names GegKonto here and the
                ' counter record names Konto.
                BuchungsSatz = BuchungsSatz + LSet(StBWork.GegKonto, 6)      '81 kontonummer
                SollKtoSatz = SollKtoSatz + LSet(StBWork.Konto, 6)      '81 kontonummer
                BuchungsSatz = BuchungsSatz + "00000"       '86 BuBelegnummer
                SollKtoSatz = SollKtoSatz + "00000"       '86 BuBelegnummer
                StBWork.Skonto = "00000"

                BuchungsSatz = BuchungsSatz + "61"          '92 BuBelegArt allgemeine Buchung
                SollKtoSatz = SollKtoSatz + "61"          '92 BuBelegArt allgemeine Buchung
                StBWork.BuArt = "61"

            BuchungsInputSatz = BuchungsSatz

            ' The main record is handled first; the counter record follows it with the same
            ' SlohnBuchen choice.
            If SlohnBuchen = True Then
                Call Echtverbuchen(BuchungsSatz)

            Else
                'Gesamtprüfungen aller Buchungsvarianten; alte Hv 3000 Buchungslogik
                FehlerEingetreten = Not BuchungsGesamtPrüfungen(BuchungsSatz, 0)

                ' Two spaces are added behind each record written to the file.
                Call DateiNummerOutputfile1.WriteLine(BuchungsSatz & "  ")
            End If

            'Kontobuchung zum Gegen-Konto
            BuchungsInputSatz = SollKtoSatz
            ' FehlerEingetreten is reset here; the result of the main booking is kept and combined
            ' with the check of the counter booking.
            Dim HauptBuchungFehler As Boolean = FehlerEingetreten
            FehlerEingetreten = False
            '
            If SlohnBuchen = True Then
                ' In booking mode the counter record is booked directly, just like the main
                ' record.
                Call Echtverbuchen(SollKtoSatz)

            Else
                'Gesamtprüfungen aller Buchungsvarianten; alte Hv 3000 Buchungslogik
                FehlerEingetreten = HauptBuchungFehler Or Not BuchungsGesamtPrüfungen(SollKtoSatz, 0)

                Call DateiNummerOutputfile1.WriteLine(SollKtoSatz & "  ")
            End If
            ' Check failures do not change the return value; they are only shown in
            ' FehlerEingetreten.
            Return False 'kein Fehler
        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in ZerlegungSLOHNUI"
            Call err.VbStandardFehler(ex)
            Return True      'Return True(1) ==> Fehler aufgetreten
        End Try
    End Function
    ''' <summary>
    ''' Reads AdKontoTypus for an address number and code into AdData and sets AdExistent when at
    ''' least one row exists.
    ''' </summary>
    Private Sub AdSelect(ByVal SelectKoNr As String, ByVal VerarbVariante As String)
        ' CLng turns a non-numeric number into an exception, which sets Fehler and leaves
        ' AdExistent False.
        Try
            AdExistent = False
            Dim SuchKoNr As Long
            SuchKoNr = CLng(SelectKoNr)

            ' The Using block closes the connection once the query has returned its table.
            Using myAdOle As New hvwDBCon.hvwDBConNET
                myAdOle.pfad = Info.HvDbPfadMand
                AdData = myAdOle.abfrageAusführen("SELECT AdKontoTypus FROM AdDaten WHERE AdNr = " & SuchKoNr & " AND AdArtCode = " & VerarbVariante)
            End Using
            With AdData.Rows
                If .Count > 0 Then AdExistent = True
            End With
        Catch ex As Exception
            Fehler = True
            err.ProgrammName = "clsStanBu, in AdSelect"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the account master row for an account number in the year held in PrüfBuJJJJ; callers
    ''' read KkData and KkExistent afterwards.
    ''' </summary>
    Private Sub KKSelect(ByVal SelectKoNr As String)
        Try
            ' KkExistent is cleared first so a failed or empty lookup never leaves the result of
            ' an earlier call marked as found.
            KkExistent = False
            Using myKKOle As New hvwDBCon.hvwDBConNET
                myKKOle.pfad = Info.HvDbPfadMand
                ' The account number is trimmed and single quotes are doubled before it goes into
                ' the quoted text comparison; "4711" and "004711" are different values here.
                KkData = myKKOle.abfrageAusführen("SELECT *  FROM ObjKanzleiKontenstamm WHERE KontoNr = '" & Replace(Trim(SelectKoNr), "'", "''") & "' AND KontoJJ = " & PrüfBuJJJJ)
            End Using
            With KkData.Rows
                If .Count > 0 Then KkExistent = True
            End With
        Catch ex As Exception
            Fehler = True
            err.ProgrammName = "clsStanBu, in KkSelect"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the account columns of the object in PrüfBuObnr into OoData and reports a missing
    ''' object only through Fehler.
    ''' </summary>
    Private Sub OOSelectKonto()
        Try
            ' Fehler is reset at the start, so its value after the call reflects only this lookup.
            Fehler = False
            Using myooole As New hvwDBCon.hvwDBConNET
                myooole.pfad = Info.HvDbPfadMand
                OoData = myooole.abfrageAusführen("SELECT ObjBuKonto1, ObjBuKonto3, ObjBuKonto4, ObjBuKonto5, ObjBuKonto33, ObjTypus, ObjAnteileSchlNr, ObjNutzflSchlNr FROM ObjDaten WHERE ObjNummer = " & PrüfBuObnr)
            End Using
            With OoData.Rows
                If .Count = 0 Then Fehler = True
            End With
        Catch ex As Exception
            Fehler = True
            err.ProgrammName = "clsStanBu, in OOSelectKonto"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the configured discount account, and its tax account if one exists, against the
    ''' account master, and marks the check as done only when every step succeeds.
    ''' </summary>
    Private Sub SkontoKontoPrüfEntnahme()
        ' Nothing is checked when no discount percentage is given or when an earlier call already
        ' succeeded.
        If PrüfSktoProz = 0 Or Me.SkontoKontoGecheckt = True Then Exit Sub
        'Kontonr.
        If AeSkontoKontoNr = Nothing Then       'nicht zugeordnet
            FehlerMeldung("Skontoprozent nicht zulässig, da SkontoKontonummer nicht definert!" & vbCrLf & _
            vbCrLf & _
            "Eröffnen Sie im Sachkonten-Stamm eine Kontonummer für Skontoverbuchung und definieren Sie diese Kontonummer in ""Optionen"", " & _
            "als SkontoKontonummer.")
            Exit Sub
        End If
        ' The account is looked up for the year currently in PrüfBuJJJJ.
        KKSelect(AeSkontoKontoNr)
        If KkExistent = False Then              'Kontonummer im Sachkontenbestand nicht definiert
            FehlerMeldung("Skontoprozent nicht zulässig, da die in ""Optionen"" definierte SkontoKontonummer nicht in Sachkonten-Stamm " & BuchungsJahr & " existiert." & vbCrLf & _
            vbCrLf & _
            "Eröffnen Sie im Sachkonten-Stamm eine Kontonummer für Skontoverbuchung und definieren Sie diese Kontonummer in ""Optionen"", " & _
            "als SkontoKontonummer.")
            Exit Sub
        End If
        'Skontokonto-Sachkontenbestand UstKtoNr.
        Dim SkontoKontoUstKtoDummy As String = RTrim(KkData.Rows(0).Item("KontoUstKtoNr"))
        ' A tax account made only of four, five or six zeros counts as no tax account, e.g.
        ' "000000" becomes Nothing.
        If SkontoKontoUstKtoDummy = Nothing Or SkontoKontoUstKtoDummy = "0000" Or SkontoKontoUstKtoDummy = "00000" Or SkontoKontoUstKtoDummy = "000000" Then SkontoKontoUstKtoDummy = Nothing
        If SkontoKontoUstKtoDummy <> Nothing Then
            ' When a tax account is given it must also exist, and its KontoTypus is stored for
            ' later use.
            KKSelect(SkontoKontoUstKtoDummy)
            If KkExistent = False Then
                FehlerMeldung("Skontoprozent nicht zulässig, da die in ""Optionen"" definierte SkontoKontonummer nicht in Sachkonten-Stamm " & BuchungsJahr & " existiert." & vbCrLf & _
                   vbCrLf & _
                   "Eröffnen Sie im Sachkonten-Stamm eine Kontonummer für Skontoverbuchung und definieren Sie diese Kontonummer in ""Optionen"", " & _
                   "als SkontoKontonummer.")
                Exit Sub
            Else
                With KkData.Rows(0)     'Sachkonto-Typus des Skontokontos speichern.
                    SkontoKontoUstKtoTypus = .Item("KontoTypus")
                End With
            End If
        Else    'Sachkonto Skonto Kz sperren.
            ' Without a tax account the stored type is set to 0.
            SkontoKontoUstKtoTypus = 0
        End If
        ' Only reached when no check failed; every early exit leaves SkontoKontoGecheckt False, so
        ' the next call checks again.
        SkontoKontoUstKto = SkontoKontoUstKtoDummy
        SkontoKontoGecheckt = True
    End Sub

End Class
