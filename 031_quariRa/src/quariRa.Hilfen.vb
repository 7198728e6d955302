' Helper routines for the quariRa class. They load VAT rate sets and salutation texts from the
' mandate database, turn plain or RTF text into plain text, classify how two date ranges overlap,
' fill a printer list, read data and document folders from the registry, format object numbers,
' and switch form controls between editable and read-only. Every database method opens its own
' hvwDBConNET on info.HvDbPfadMand inside a Using block, so the connection is disposed even when
' the query fails. Most methods report errors through the shared err object and return Nothing, ""
' or 0 instead of throwing. MwstSaetzeFromDB fills the shared MwstSaetze field, and
' AnredeBildenAdrNr uses the shared AdrCon/AdrData and sets KeinNameNachAnrede, so code reading
' those members depends on these calls having run.
Imports System.Drawing.Printing
Imports System.Timers

Imports hvwDBCon
Imports hvwZwInfo
Imports hvwAllgError
Imports RegReader
Imports System.IO
Imports System.Security.Principal
Imports GlobaleProperties
Imports InputFeld

Partial Public Class quariRa


    ''' <summary>
    ''' Reads every row of AllgMwstDaten into MwstSaetze, newest validity start first, so index 0 is
    ''' the most recent rate set. Each entry takes seven rates Satz(0..6) and its ValidFrom date.
    ''' </summary>
    Public Function MwstSaetzeFromDB(Info As hvwZwInfo.hvwZwInfo) As MwstSatzTyp()
        Try
            Using mwstCon As New hvwDBConNET
                mwstCon.pfad = Info.HvDbPfadMand
                Dim dt As DataTable = mwstCon.abfrageAusführen("SELECT * FROM AllgMwstDaten ORDER BY MwstValidFrom DESC")
                ' An empty table is not an error: the user gets a balloon warning and a single
                ' fallback entry with fixed rates, whose ValidFrom is left at its default.
                If dt.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler",
                                                      "Schwerer Fehler, Mwst-Daten leer! Bitte Datenbank updaten!" + vbCrLf +
                                                      "Zur Berechnung werden nun die Standardsätze verwendet.", ToolTipIcon.Error)
                    ReDim MwstSaetze(0)
                    MwstSaetze(0) = New MwstSatzTyp
                    MwstSaetze(0).Satz(0) = 0
                    MwstSaetze(0).Satz(1) = 10
                    MwstSaetze(0).Satz(2) = 20
                    MwstSaetze(0).Satz(3) = 15
                    MwstSaetze(0).Satz(4) = 5
                    MwstSaetze(0).Satz(5) = 7
                    MwstSaetze(0).Satz(6) = 19
                Else
                    ReDim MwstSaetze(dt.Rows.Count - 1)
                    ' Each slot gets its own new MwstSatzTyp before the row loop writes into it,
                    ' so the entries share no state.
                    For i = 0 To MwstSaetze.Length - 1
                        MwstSaetze(i) = New MwstSatzTyp
                    Next
                    Dim cnt As Integer = 0

                    ' cnt runs in step with the row order, so the descending date order carries
                    ' over into the array. A DBNull in any rate or date column makes CDec/CDate
                    ' throw, and the method then returns Nothing.
                    For Each reg As DataRow In dt.Rows
                        MwstSaetze(cnt).Satz(0) = CDec(reg("MwstSatz0"))
                        MwstSaetze(cnt).Satz(1) = CDec(reg("MwstSatz1"))
                        MwstSaetze(cnt).Satz(2) = CDec(reg("MwstSatz2"))
                        MwstSaetze(cnt).Satz(3) = CDec(reg("MwstSatz3"))
                        MwstSaetze(cnt).Satz(4) = CDec(reg("MwstSatz4"))
                        MwstSaetze(cnt).Satz(5) = CDec(reg("MwstSatz5"))
                        MwstSaetze(cnt).Satz(6) = CDec(reg("MwstSatz6"))
                        MwstSaetze(cnt).ValidFrom = CDate(reg("MwstValidFrom"))
                        cnt += 1
                    Next
                End If
                ' The caller receives the shared MwstSaetze array itself, so changes made through
                ' either reference are seen by both.
                MwstSaetzeFromDB = MwstSaetze
            End Using
        Catch ex As Exception
            err.init(Info)
            err.ProgrammName = "quariRa, in MwstSaetzeFromDB"
            err.VbStandardFehler(ex)
            MwstSaetzeFromDB = Nothing
        End Try

    End Function 'MwstSaetzeFromDB
    ''' <summary>
    ''' Salutation columns in AllgMandDaten sit side by side, so the ordinal of MandAnr0 (or
    ''' MandAnrKurz0 for the short form) plus AnredeSymbol picks the column in the first row. For
    ''' example, ordinal 10 and symbol 2 read column 12. Returns "" for symbol 0, and Nothing for an
    ''' empty text or an error.
    ''' </summary>
    Public Function AnredeBilden(info As hvwZwInfo.hvwZwInfo, AnredeSymbol As Integer, Optional LangAnrede As Boolean = True) As String
        Try
            AnredeBilden = ""
            Using AllgMandSelect As New hvwDBConNET
                Dim AnredePos As Integer   '1=Sehr ..., 2=Sehr ..., 3=Sehr ...
                Dim LenAnrede As Integer
                AllgMandSelect.pfad = info.HvDbPfadMand
                Dim MandData As DataTable = AllgMandSelect.abfrageAusführen("SELECT * FROM AllgMandDaten")
                With MandData
                    If LangAnrede Then AnredePos = .Columns("MandAnr0").Ordinal Else AnredePos = .Columns("MandAnrKurz0").Ordinal
                End With
                ' The column offset is only used when the symbol is not 0; a symbol of 0 never
                ' reads a salutation column.
                If AnredeSymbol = 0 Then AnredeBilden = "" : Exit Function
                LenAnrede = Len(MandData.Rows(0)(AnredePos + AnredeSymbol))
                If LenAnrede = 0 Then AnredeBilden = Nothing : Exit Function
                ' The last character is checked; a trailing "§" marks the divers entry and is cut
                ' off, so "Xyz§" (length 4) returns Mid(…,1,3) = "Xyz".
                Select Case Mid(MandData.Rows(0)(AnredePos + AnredeSymbol), LenAnrede, 1)
                    Case "§"
                        AnredeBilden = Mid(MandData.Rows(0)(AnredePos + AnredeSymbol), 1, LenAnrede - 1) 'Divers
                    Case Else
                        AnredeBilden = Mid(MandData.Rows(0)(AnredePos + AnredeSymbol), 1, LenAnrede)   ' m, w, f, u
                End Select
            End Using

        Catch ex As Exception
            err.init(info)
            err.ProgrammName = "quariRa, in AnredeBilden"
            err.VbStandardFehler(ex)
            AnredeBilden = Nothing
        End Try
    End Function 'AnredeBilden mit AnredeSymbol

    ''' <summary>
    ''' Same column arithmetic as AnredeBilden, but the symbol comes from the address's
    ''' AdrAnredeSymbol. KeinNameNachAnrede is set only when a non-empty salutation is found. It is
    ''' True for "§" entries, so the caller can leave out the name, and on every early exit it keeps
    ''' its previous value.
    ''' </summary>
    Public Function AnredeBildenAdrNr(info As hvwZwInfo.hvwZwInfo, AdrNr As Integer, Optional LangAnrede As Boolean = True) As String
        Try
            AnredeBildenAdrNr = ""
            Dim AnredePos, LenAnrede As Integer
            Using AllgMandSelect As New hvwDBConNET


                AllgMandSelect.pfad = info.HvDbPfadMand
                Dim MandData As DataTable = AllgMandSelect.abfrageAusführen("SELECT * FROM AllgMandDaten")

                '1=Sehr ..., m=Sehr geehrter Herr ...,,  3=Sehr geehrte Frau ..., 4... , 5... , 6... ,7 ...
                With MandData
                    If LangAnrede Then AnredePos = .Columns("MandAnr0").Ordinal Else AnredePos = .Columns("MandAnrKurz0").Ordinal
                End With

                AdrCon.pfad = info.HvDbPfadMand
                ' AdrCon and AdrData are class members, so this query replaces whatever AdrData
                ' held before the call.
                AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & CStr(AdrNr))
                If AdrData.Rows.Count = 0 Then AnredeBildenAdrNr = "" : Exit Function

                Dim AnredeSymbol As Integer = 0
                With AdrData.Rows(0)
                    ' A NULL symbol is caught here because CInt would throw on DBNull.
                    If IsDBNull(.Item("AdrAnredeSymbol")) Then AnredeBildenAdrNr = "" : Exit Function
                    AnredeSymbol = CInt(.Item("AdrAnredeSymbol"))
                End With

                'AnredeSymbol muss zwischen 0 und 7 liegen (bzw. der Anzahl definierter Anreden)
                If AnredeSymbol > 0 Then

                    LenAnrede = Len(MandData.Rows(0)(AnredePos + AnredeSymbol))

                    ' An empty salutation text leaves the result at the "" set at the start.
                    If LenAnrede > 0 Then
                        Select Case Mid(MandData.Rows(0)(AnredePos + AnredeSymbol), LenAnrede, 1)
                            Case "§"
                                Me.KeinNameNachAnrede = True
                                AnredeBildenAdrNr = Mid(MandData.Rows(0)(AnredePos + AnredeSymbol), 1, LenAnrede - 1) 'Divers
                            Case Else
                                Me.KeinNameNachAnrede = False
                                AnredeBildenAdrNr = Mid(MandData.Rows(0)(AnredePos + AnredeSymbol), 1, LenAnrede)   ' m, w, f, u
                        End Select
                    End If
                End If
            End Using

        Catch ex As Exception
            err.init(info)
            err.ProgrammName = "quariRa, in AnredeBildenAdrNr"
            err.VbStandardFehler(ex)
            AnredeBildenAdrNr = ""
        End Try
    End Function 'AnredeBilden mit RechnungsAdrNr

    ''' <summary>
    ''' Text that starts with the RTF header is loaded as is. Any other text is escaped and wrapped
    ''' in a minimal RTF document, and the RichTextBox then yields the plain text. input must not be
    ''' Nothing: StartsWith would throw, and this method has no Catch.
    ''' </summary>
    Public Function ConvertRtfToText(input As String) As String
        Dim ret As String = String.Empty
        Using Rtb As New RichTextBox
            If input.StartsWith("{\rtf1\ansi\") Then
                Rtb.Rtf = input
            Else
                ' Backslashes must be doubled first; otherwise the backslashes added before { and
                ' } would be doubled as well.
                input = input.Replace("\", "\\").Replace("{", "\{").Replace("}", "\}")
                ' Raw line breaks in RTF source are ignored, so they are carried through as the
                ' marker "NEWLINE" and restored after parsing. A literal "NEWLINE" in any input
                ' also becomes a line break.
                input = Replace(input, Environment.NewLine, "NEWLINE")
                Rtb.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1053{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}\viewkind4\uc1\pard\f0\fs17 " & input & "\par}"
            End If
            ret = Rtb.Text
            ret = Replace(ret, "NEWLINE", vbNewLine)
        End Using
        Return ret
    End Function

    'Checked Datum, ob Datum innerhalb eines Datumsbereiches liegt
    Public Function chkDate(chkbeginn As DateTime, chkende As DateTime, Pbeginn As DateTime, Pende As DateTime) As Integer
        ' Returns a code for how the period chkbeginn–chkende relates to Pbeginn–Pende: 11/12
        ' means fully before or after, 2x touching at one edge, 3x partly or fully covering, 4x
        ' sharing an edge inside, 43 identical, 51 strictly inside, 0 no match.
        Try
            Dim i As Integer = 0
            ' Unset dates, and any date up to 01.01.1900, count as open: a begin becomes
            ' 30.12.1899 and an end becomes 31.12.2099, so an empty end means open-ended.
            If Pbeginn <= Date.MinValue Then Pbeginn = DateValue("30.12.1899")
            If Pende <= Date.MinValue Then Pende = DateValue("31.12.2099")
            If chkbeginn <= Date.MinValue Then chkbeginn = DateValue("30.12.1899")
            If chkende <= Date.MinValue Then chkende = DateValue("31.12.2099")

            If Pbeginn <= DateValue("01.01.1900") Then Pbeginn = DateValue("30.12.1899")
            If Pende <= DateValue("01.01.1900") Then Pende = DateValue("31.12.2099")
            If chkbeginn <= DateValue("01.01.1900") Then chkbeginn = DateValue("30.12.1899")
            If chkende <= DateValue("01.01.1900") Then chkende = DateValue("31.12.2099")

            '1. chkBeginn und chkEnde liegen vor Pbeginn
            If (DateValue(chkbeginn) < DateValue(Pbeginn) And (DateValue(chkende) < DateValue(Pbeginn))) Then i = 11
            '2. chkBeginn und chkEnde liegen nach Pende
            If (DateValue(chkbeginn) > DateValue(Pende) And (DateValue(chkende) > DateValue(Pende))) Then i = 12
            '3. chkBeginn liegt vor Pbeginn und chkEnde gleich Pbeginn
            If (DateValue(chkbeginn) < DateValue(Pbeginn) And (DateValue(chkende) = DateValue(Pbeginn))) Then i = 21
            '4. chkBeginn gleich Pende und chkEnde liegt nach Pende
            If (DateValue(chkbeginn) = DateValue(Pende) And (DateValue(chkende) > DateValue(Pende))) Then i = 22
            '5. chkBeginn gleich Pbeginn und chkEnde liegt nach Pende
            If (DateValue(chkbeginn) = DateValue(Pbeginn) And (DateValue(chkende) > DateValue(Pende))) Then i = 23
            '6. chkBeginn liegt vor Pbeginn und chkEnde gleich Pende
            If (DateValue(chkbeginn) < DateValue(Pbeginn) And (DateValue(chkende) = DateValue(Pende))) Then i = 24
            '7. chkBeginn liegt vor Pbeginn und chkEnde liegt innerhalb Pbeginn und Pende
            If (DateValue(chkbeginn) < DateValue(Pbeginn) And (DateValue(chkende) > DateValue(Pbeginn)) And (DateValue(chkende)) < DateValue(Pende)) Then i = 31
            '8. chkBeginn liegt innerhalb Pbeginn und Pende und chkEnde liegt nach Pende
            If (DateValue(chkbeginn) > DateValue(Pbeginn) And (chkbeginn < DateValue(Pende)) And (DateValue(chkende) > DateValue(Pende))) Then i = 32
            '9. chkBeginn liegt vor Pbeginn und chkEnde liegt nach Pende
            If (DateValue(chkbeginn) < DateValue(Pbeginn) And (DateValue(chkende) > DateValue(Pende))) Then i = 33
            '10. chkBeginn gleich Pbeginn und chkEnde innerhalb Pbeginn und Pende
            If (DateValue(chkbeginn) = DateValue(Pbeginn) And (DateValue(chkbeginn) < DateValue(Pende)) And (DateValue(chkende) < DateValue(Pende))) Then i = 41
            '11. chkBeginn innerhalb Pbeginn und Pende und chkEnde gleich Pende
            If (DateValue(chkbeginn) > DateValue(Pbeginn) And (DateValue(chkbeginn) < DateValue(Pende)) And (DateValue(chkende) = DateValue(Pende))) Then i = 42
            '12. chkBeginn und chkEnde sind identisch mit Pbeginn und Pende
            If (DateValue(chkbeginn) = DateValue(Pbeginn) And (DateValue(chkende) = DateValue(Pende))) Then i = 43
            '13. chkBeginn nach Pbeginn und chkEnde vor Pende
            If (DateValue(chkbeginn) > DateValue(Pbeginn) And (DateValue(chkende) < DateValue(Pende))) Then i = 51
            ' The checks are not exclusive, so the last matching case wins. Example: P =
            ' 10.05–10.05, chk = 01.05–10.05 first matches case 3 (21), then case 6 (24), and the
            ' result is 24. Example: chk = 01.03–31.03 and P = 01.01–31.12 match only case 13 and
            ' give 51.
            chkDate = i
        Catch ex As Exception
            err.ProgrammName = "quariRa, in chkDate"
            err.VbStandardFehler(ex)
            chkDate = 0
        End Try
    End Function 'chkDate

    ''' <summary>
    ''' Items are appended without clearing, so repeated calls list every printer again.
    ''' </summary>
    Public Sub getPrinters(cmbPrinters As ComboBox) 'Hole alle lokalen Drucker
        Dim Drucker As String
        Dim Cnt As Integer   'zählvariabel
        Dim prtStdName As String
        Try
            For Cnt = 0 To PrinterSettings.InstalledPrinters.Count - 1 'hole alle vorhandenen Drucker
                Drucker = PrinterSettings.InstalledPrinters.Item(Cnt)
                cmbPrinters.Items.Add(Drucker) 'fülle Drucker in Combo-Box
            Next Cnt

            ' A new PrintDocument starts with the system's default printer, and its name is used
            ' to preselect that entry in the list.
            prtStdName = New System.Drawing.Printing.PrintDocument().PrinterSettings.PrinterName

            cmbPrinters.SelectedItem = prtStdName 'StandardDrucker in Combobox selektieren

        Catch ex As Exception
            err.ProgrammName = "quariRa, in getPrinters"
            err.VbStandardFehler(ex)
        End Try
    End Sub 'getPrinters

    ''' <summary>
    ''' Reads the data folder from the registry through regReader and always returns it with a
    ''' trailing backslash, so callers can append file names directly. If the read fails, the result
    ''' is Nothing.
    ''' </summary>
    Public Function getDatPath() As String
        Dim RegPath As String     'Hilfsvariabel
        Dim DatPath As String
        Try
            RegPath = "HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDATPath"
            DatPath = regReader.RegRead(RegPath)

            If Not DatPath.EndsWith("\") Then
                DatPath = DatPath + "\"
            End If
            Return DatPath

        Catch ex As Exception
            err.ProgrammName = "quariRa, in getDatPath"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function 'getDatPath

    Public Function getDokPath() As String
        Dim RegPath As String     'Hilfsvariabel
        Dim DokPath As String
        Try
            ' Fallback order: HVWDokPath, then HVWDATPath if that is empty, then the program
            ' folder if that directory does not exist. Only the fallback path is checked for
            ' existence.
            RegPath = "HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDokPath"
            DokPath = regReader.RegRead(RegPath)
            If DokPath = "" Then 'Dokumentenpfad vom Hausverwalter
                RegPath = "HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDATPath"
                DokPath = regReader.RegRead(RegPath)
                If Not IO.Directory.Exists(DokPath) Then
                    DokPath = Application.StartupPath
                End If
            End If
            If Not DokPath.EndsWith("\") Then
                DokPath = DokPath + "\"
            End If
            Return DokPath
        Catch ex As Exception
            err.ProgrammName = "quariRa, in getDokPath"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the whole AllgMandDaten table to the caller; the connection is disposed on return.
    ''' </summary>
    Public Function MandSelect(info As hvwZwInfo.hvwZwInfo) As DataTable
        Try
            Using AllgMandSelect As New hvwDBConNET
                AllgMandSelect.pfad = info.HvDbPfadMand
                Dim MandData As DataTable = AllgMandSelect.abfrageAusführen(
                                                                            "SELECT * FROM AllgMandDaten")
                Return MandData
            End Using
        Catch ex As Exception
            err.ProgrammName = "quariRa, in MandSelect"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function 'ManSelect


    ''' <summary>
    ''' Builds a key from the parts that are not zero, each joined by TrennZeichen. If
    ''' MaxObjNrLength were 4, then (7, 12, 3, "-", 1) gives "0007-0012-03-SubBn01". SubBnNr is
    ''' appended even when BnNr is 0.
    ''' </summary>
    Public Function FormatObjBeBn(ObjNr As Integer, Optional BeNr As Integer = 0, Optional BnNr As Integer = 0, Optional TrennZeichen As String = "-", Optional SubBnNr As Integer = 0) As String
        Try

            FormatObjBeBn = FormatierteObjNr(ObjNr)
            If BeNr <> 0 Then FormatObjBeBn = FormatObjBeBn + TrennZeichen + Format(BeNr, "0000")
            If BnNr <> 0 Then FormatObjBeBn = FormatObjBeBn + TrennZeichen + Format(BnNr, "00")
            If SubBnNr <> 0 Then FormatObjBeBn = FormatObjBeBn + TrennZeichen + "SubBn" + Format(SubBnNr, "00")
        Catch ex As Exception
            err.ProgrammName = "quariRa, in FormatObjBeBn"
            err.VbStandardFehler(ex)
            FormatObjBeBn = Nothing
        End Try
    End Function 'FormatObjBeBn

    Public Function FormatierteObjNr(ObjNr As Integer) As String
        ' PadLeft only pads: a number longer than MaxObjNrLength is returned unchanged.
        Return ObjNr.ToString.PadLeft(HvwProperties.hvwProperties.MaxObjNrLength, "0")
    End Function

    ''' <summary>
    ''' Rückgabe des Dateipfads zur wiederhergestellten Datenbank
    ''' </summary>
    ''' <param name="dbPfad">Übergebener Dateipfad zur Datenbank</param>
    Public Function GetPfadZurTempDb(dbPfad As String) As String
        ' Puts the file into a restore subfolder next to it: "daten\m1.mdb" becomes
        ' "daten\restore\m1.mdb". The folder is not created here.
        Return IO.Path.GetDirectoryName(dbPfad) + "\restore\" + IO.Path.GetFileName(dbPfad)
    End Function

    ''' <summary>
    ''' Alle "Input"-, "Listing"-, "Combo"-, "Button"- und "DataGridView"-Controls freischalten
    ''' </summary>
    ''' <param name="f">Formular in welchem die Controls gesucht werden</param>
    Public Sub Vollzugriff(f As Form)

        ' GetControls collects the controls matching each name prefix into ctl, and only those are
        ' enabled. Controls with other prefixes keep their state.
        Try
            Dim Prefixes As String() = {"inp",
                                        "lst",
                                        "cmb",
                                        "cmd",
                                        "grd"}
            Dim ctl As New List(Of Control)
            For Each Prefix In Prefixes
                If GetControls(f, Prefix, ctl, True) Then
                    For Each c As Control In ctl
                        c.Enabled = True
                    Next
                End If
            Next

            ' Only forms derived from hvwStandardForm have the toolbar. There the New, Delete and
            ' Save buttons are found by key, and a missing key ends in the Catch.
            Dim baseForm As hvwStandardForm = TryCast(f, hvwStandardForm)
            If baseForm Is Nothing Then Return
            baseForm.ToolBar.Items("tscmdNeu").Enabled = True
            baseForm.ToolBar.Items("tscmdLoeschen").Enabled = True
            baseForm.ToolBar.Items("tscmdSpeichern").Enabled = True

        Catch ex As Exception
            err.ProgrammName = "quariRa, in Vollzugriff"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Alle Controls eines Formulares auf Lesezugriff schalten (deaktivieren)
    ''' </summary>
    ''' <param name="f">Formular welches bearbeitet werden soll</param>
    Public Sub SwitchToLesezugriff(f As Form)
        Try

            ' GetNextControl walks the form's controls in tab order, nested ones included, and
            ' returns Nothing after the last one. Unlike Vollzugriff, every control is disabled,
            ' whatever its prefix.
            Dim ctl As Control = f.GetNextControl(CType(f, Control), True)
            While ctl IsNot Nothing
                ctl.Enabled = False
                ctl = f.GetNextControl(ctl, True)
            End While

        Catch ex As Exception
            err.ProgrammName = "quariRa, in SwitchToLesezugriff"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
