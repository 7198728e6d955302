' Helpers of the quariRa class that turn database rows and strings into display text and checks.
' The address methods point the shared AdrCon connection at Info.HvDbPfadMand before each query;
' getAdresse and getAnrschiftMahnDruckVerwZweck also overwrite the shared AdrData table. Version
' strings and a file's LastModified entry are turned into DateTime values, with 1 January 1900
' meaning "no date". CalendarWeek feeds DateToWeek, Ostern feeds Arbeitstag, and GetShCheckTable
' feeds SHCheck. FormÖffnen and BenutzerRechteFehler add and remove tab pages keyed by the same
' name.
Imports System.Windows.Forms
Imports combit.ListLabel24

Partial Public Class quariRa

    ''' <summary>
    ''' Reads the file line by line and stops at the first line containing "LastModified=". The text
    ''' after it must have the form "dd.MM.yyyy, HH:mm:ss". The result keeps hour and minute and
    ''' drops the seconds. A missing file, no such line, a date IsDate rejects, or any exception all
    ''' give 1 January 1900.
    ''' </summary>
    Private Function ListLabelDateiNeuerAlsClientProgVersion(ByVal clientVersionsDatum As DateTime, ByVal vollerDateiPfad As String) As DateTime
        Try
            If Not IO.File.Exists(vollerDateiPfad) Then Return #1/1/1900#

            Dim clientVersionDate As DateTime = #1/1/1900#
            Using sr As New IO.StreamReader(vollerDateiPfad)
                Dim line = ""
                ' Peek returns -1 at end of stream, so the loop ends after the last line even if
                ' no entry was found.
                While sr.Peek() <> -1
                    line = sr.ReadLine()
                    If line.IndexOf("LastModified=") >= 0 Then
                        Dim dtm As String = line.Substring(line.IndexOf("LastModified=") + "LastModified=".Length)
                        ' If the text has no ", " separator, IndexOf gives -1 and Substring
                        ' throws; the Catch below then returns the 1900 value.
                        Dim dt As String = dtm.Substring(0, dtm.IndexOf(", "))
                        Dim tm As String = dtm.Substring(dtm.IndexOf(", ") + 2)
                        ' IsDate and ParseExact with a Nothing provider both use the current
                        ' culture. Exiting here leaves clientVersionDate at the 1900 value.
                        If Not IsDate(dt) Then Exit While

                        Dim tmpDate = DateTime.ParseExact(dt, "dd.MM.yyyy", Nothing)
                        Dim tmpTime = DateTime.ParseExact(tm, "HH:mm:ss", Nothing)
                        ' Built from parts so the seconds are zeroed. For example "03.05.2021,
                        ' 14:07:33" becomes 3 May 2021 14:07:00.
                        Dim tmp2Date As New DateTime(tmpDate.Year, tmpDate.Month, tmpDate.Day, tmpTime.Hour, tmpTime.Minute, 0)

                        clientVersionDate = tmp2Date
                        Exit While
                    End If
                End While
            End Using

            If clientVersionDate = #1/1/1900# Then
                Return #1/1/1900#
            Else
                Return clientVersionDate
            End If

        Catch ex As Exception
            Return #1/1/1900#
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when both version strings give a real date, that is later than 1 January
    ''' 1900, and the client date is strictly later. Equal dates or any string without four parts
    ''' give False.
    ''' </summary>
    Public Function ClientUpdateIstNeu(ByVal clientProgVersion As String, ByVal kanzleiProgVersion As String) As Boolean
        Dim clientVersionsDatum As DateTime = BuildDateFromVersionsString(clientProgVersion)
        Dim kanzleiVersionsDatum As DateTime = BuildDateFromVersionsString(kanzleiProgVersion)

        If clientVersionsDatum > #1/1/1900# AndAlso kanzleiVersionsDatum > #1/1/1900# Then
            If clientVersionsDatum > kanzleiVersionsDatum Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Expects four dot-separated parts; the first part is ignored. The last two digits of part 1
    ''' are added as years to the year 2000. Part 2 is read as MMDD and part 3 as HHmm, each
    ''' zero-padded to four digits. For example "1.2023.315.1430" gives 2023 + month 03 + day 15 +
    ''' 14:30. Any other part count returns 1 January 1900. Non-numeric parts make Convert throw to
    ''' the caller.
    ''' </summary>
    Private Function BuildDateFromVersionsString(ByVal version As String) As DateTime
        Dim newversionsDatum As DateTime = #1/1/2000#

        Dim versMCH() As String = version.Split("."c)
        If versMCH.Length <> 4 Then Return #1/1/1900#

        'Jahr
        newversionsDatum = newversionsDatum.AddYears(Convert.ToInt32(versMCH(1).Substring(2)))

        'Monat; Tag
        Dim tmp As String = Format(Convert.ToInt32(versMCH(2)), "0000")
        ' Base is 1 January, so month and day are added minus one. A month of 13 rolls into
        ' January of the next year through AddMonths.
        newversionsDatum = newversionsDatum.AddMonths(Convert.ToInt32(tmp.Substring(0, 2)) - 1)
        newversionsDatum = newversionsDatum.AddDays(Convert.ToInt32(tmp.Substring(2)) - 1)

        'Stunde; Minute
        tmp = Format(Convert.ToInt32(versMCH(3)), "0000")
        ' Adding minutes before hours gives the same result as the reverse order, because both are
        ' plain time spans.
        newversionsDatum = newversionsDatum.AddMinutes(Convert.ToDouble(tmp.Substring(2)))
        newversionsDatum = newversionsDatum.AddHours(Convert.ToDouble(tmp.Substring(0, 2)))

        Return newversionsDatum
    End Function

    ''' <summary>
    ''' Builds a one-line address for a reminder's payment reference. The parts are street, then
    ''' non-empty block, staircase, floor and door joined by "/", then ", " and "nation-PLZ Ort".
    ''' Example: street "S", staircase "2", door "7", nation "N", PLZ "1234", Ort "O" gives "S/2/7,
    ''' N-1234 O". An unknown number returns an error text instead of throwing.
    ''' </summary>
    Public Function getAnrschiftMahnDruckVerwZweck(ByVal AdrNr As Integer,
                                                   ByVal Info As hvwZwInfo.hvwZwInfo) As String
        Dim slGetAnrede As String = ""

        ' Changes the path of the shared connection, and the query result replaces the shared
        ' AdrData table.
        AdrCon.pfad = Info.HvDbPfadMand
        AdrData = AdrCon.abfrageAusführen("SELECT * " &
                                          "FROM AdressStamm " &
                                          "WHERE ADRNummer = " & AdrNr)
        If AdrData.Rows.Count = 0 Then Return "Fehler in den Stammdaten; Adressnummer nicht gefunden."

        ' Only the first matching row is used.
        With AdrData.Rows(0)
            If IsDBNull(.Item("AdrStrasse")) = False Then
                slGetAnrede = RTrim(CStr(.Item("AdrStrasse")))
            End If
            If IsDBNull(.Item("AdrBlock")) = False Then
                If Len(RTrim(CStr(.Item("AdrBlock")))) > 0 Then
                    slGetAnrede = slGetAnrede & "/" & RTrim(CStr(.Item("AdrBlock")))
                End If
            End If
            If IsDBNull(.Item("AdrStiege")) = False Then
                If Len(RTrim(CStr(.Item("AdrStiege")))) > 0 Then
                    slGetAnrede = slGetAnrede & "/" & RTrim(CStr(.Item("AdrStiege")))
                End If
            End If
            If IsDBNull(.Item("AdrStock")) = False Then
                If Len(RTrim(CStr(.Item("AdrStock")))) > 0 Then
                    slGetAnrede = slGetAnrede & "/" & RTrim(CStr(.Item("AdrStock")))
                End If
            End If
            If IsDBNull(.Item("AdrTuerNr")) = False Then
                If Len(RTrim(CStr(.Item("AdrTuerNr")))) > 0 Then
                    slGetAnrede = slGetAnrede & "/" & RTrim(CStr(.Item("AdrTuerNr")))
                End If
            End If
            ' The comma separator is added even when the street part is empty.
            slGetAnrede = slGetAnrede & ", "
            If IsDBNull(.Item("AdrNation")) = False Then
                If Len(RTrim(CStr(.Item("AdrNation")))) > 0 Then
                    slGetAnrede = slGetAnrede & RTrim(CStr(.Item("AdrNation"))) & "-"
                End If
            End If
            If IsDBNull(.Item("AdrPLZ")) = False Then
                If Len(RTrim(CStr(.Item("AdrPLZ")))) > 0 Then
                    slGetAnrede = slGetAnrede & RTrim(CStr(.Item("AdrPLZ")))
                End If
            End If
            If IsDBNull(.Item("AdrOrt")) = False Then
                If Len(RTrim(CStr(.Item("AdrOrt")))) > 0 Then
                    slGetAnrede = slGetAnrede & " " & RTrim(CStr(.Item("AdrOrt")))
                End If
            End If
        End With
        Return slGetAnrede
    End Function

    ' Anschrift, PLZ und Ort eines Objekts, auf Wunsch mit Objektnummer davor und mehrzeilig
    Public Function getObjAdresse(ByVal Info As hvwZwInfo.hvwZwInfo, ByVal ObjNr As Integer, ByVal mitObjNr As Boolean, ByVal bNewline As Boolean) As String
        AdrCon.pfad = Info.HvDbPfadMand
        ' Loads all object rows and filters them in memory with DataTable.Select. The first match
        ' is used.
        Dim objekt() As DataRow = AdrCon.abfrageAusführen("SELECT * FROM ObjDaten").Select("ObjNummer = " & ObjNr)
        If objekt.Length = 0 Then Return "Adresse nicht gefunden"
        Return If(mitObjNr, FormatierteObjNr(ObjNr) & " ", "") & RTrim(objekt(0)("ObjAnschrift").ToString) & If(bNewline, vbCrLf, ", ") &
               RTrim(objekt(0)("ObjPlz").ToString) & " " & RTrim(objekt(0)("ObjOrt").ToString)
    End Function

    ' Anschrift einer Bestandseinheit (Straße und Tür, PLZ und Ort), auf Wunsch mit Objekt- und Einheitsnummer davor
    Public Function getBeAdresse(ByVal Info As hvwZwInfo.hvwZwInfo, ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal mitNummer As Boolean, ByVal bNewline As Boolean) As String
        AdrCon.pfad = Info.HvDbPfadMand
        ' Filters all unit rows in memory on object and unit number. RTrim below is applied to
        ' street plus door together, so a missing door leaves no trailing space.
        Dim be() As DataRow = AdrCon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten").Select("BeObjNr = " & ObjNr & " AND BeBeNr = " & BeNr)
        If be.Length = 0 Then Return "Adresse nicht gefunden"
        Return If(mitNummer, FormatObjBeBn(ObjNr, BeNr) & " ", "") & RTrim(be(0)("BeStrasse").ToString & " " & be(0)("BeTuerNr").ToString) &
               If(bNewline, vbCrLf, ", ") & RTrim(be(0)("BePlz").ToString) & " " & RTrim(be(0)("BeOrt").ToString)
    End Function

    ''' <summary>
    ''' Builds a multi-line postal address: name lines, then a street line, then a "nation-PLZ Ort"
    ''' line. With bNewline, missing name lines are filled with a single space so the result always
    ''' has five lines. In that mode block, staircase, floor and door are left out.
    ''' zahlscheinFenster joins those parts compactly with "/". Otherwise they are spelled out with
    ''' " /" separators and a "Tür: " label. An unknown number returns a two-line error text.
    ''' </summary>
    Public Function getAdresse(ByVal AdrNr As Integer,
                               ByVal Info As hvwZwInfo.hvwZwInfo,
              Optional zahlscheinFenster As Boolean = False,
              Optional bNewline As Boolean = False) As String

        Dim slGetAnrede As String = ""

        AdrCon.pfad = Info.HvDbPfadMand
        AdrData = AdrCon.abfrageAusführen("SELECT * " &
                                          "FROM AdressStamm " &
                                          "WHERE ADRNummer = " & AdrNr)
        If AdrData.Rows.Count = 0 Then Return "Fehler in den Stammdaten" & vbCrLf &
                                              "Adressnummer nicht gefunden."

        With AdrData.Rows(0)
            If IsDBNull(.Item("AdrName")) = False Then
                slGetAnrede = RTrim(CStr(.Item("AdrName")))
            Else
                ' A placeholder space keeps the first line non-empty when no name is stored.
                If bNewline Then slGetAnrede &= " "
            End If
            If IsDBNull(.Item("AdrName2")) = False Then
                If Len(RTrim(CStr(.Item("AdrName2")))) > 0 Then
                    slGetAnrede = slGetAnrede & vbCrLf & RTrim(CStr(.Item("AdrName2")))
                Else
                    If bNewline Then slGetAnrede &= vbCrLf & " "
                End If
            Else
                If bNewline Then slGetAnrede &= vbCrLf & " "
            End If
            If IsDBNull(.Item("AdrName3")) = False Then
                If Len(RTrim(CStr(.Item("AdrName3")))) > 0 Then
                    slGetAnrede = slGetAnrede & vbCrLf & RTrim(CStr(.Item("AdrName3")))
                Else
                    If bNewline Then slGetAnrede &= vbCrLf & " "
                End If
            Else
                If bNewline Then slGetAnrede &= vbCrLf & " "
            End If
            slGetAnrede &= vbCrLf
            ' An empty street still gets one space so the line exists.
            If IsDBNull(.Item("AdrStrasse")) = True OrElse Trim(.Item("AdrStrasse").ToString()).Length = 0 Then
                slGetAnrede &= " "
            Else
                slGetAnrede = slGetAnrede & RTrim(CStr(.Item("AdrStrasse")))
            End If

            ' Example without zahlscheinFenster: street "S 5", staircase "2", door "7". The street
            ' ends in a digit, so " /" is added, then " 2 /", giving "S 5 / 2 /". The door check
            ' sees "/" and adds " Tür: 7", giving "S 5 / 2 / Tür: 7".
            If bNewline = False Then
                If IsDBNull(.Item("AdrBlock")) = False Then
                    If Len(RTrim(CStr(.Item("AdrBlock")))) > 0 Then
                        If zahlscheinFenster = True Then
                            slGetAnrede = slGetAnrede & "/" & RTrim(CStr(.Item("AdrBlock")))
                        Else
                            ' Inserts a separator when the text so far ends in a digit, so a house
                            ' number does not run into the next part.
                            If IsNumeric(RTrim(slGetAnrede).Substring(slGetAnrede.Length - 1)) Then
                                slGetAnrede &= " /"
                            End If
                            slGetAnrede = slGetAnrede & " " &
                                          RTrim(CStr(.Item("AdrBlock"))) & " /"
                        End If
                    End If
                End If
                If IsDBNull(.Item("AdrStiege")) = False Then
                    If Len(RTrim(CStr(.Item("AdrStiege")))) > 0 Then
                        If zahlscheinFenster = True Then
                            slGetAnrede = slGetAnrede & "/" & RTrim(CStr(.Item("AdrStiege")))
                        Else
                            If IsNumeric(RTrim(slGetAnrede).Substring(slGetAnrede.Length - 1)) Then
                                slGetAnrede &= " /"
                            End If
                            slGetAnrede = slGetAnrede & " " &
                                          RTrim(CStr(.Item("AdrStiege"))) & " /"
                        End If
                    End If
                End If
                If IsDBNull(.Item("AdrStock")) = False Then
                    If Len(RTrim(CStr(.Item("AdrStock")))) > 0 Then
                        If zahlscheinFenster = True Then
                            slGetAnrede = slGetAnrede & "/" & RTrim(CStr(.Item("AdrStock")))
                        Else
                            If IsNumeric(RTrim(slGetAnrede).Substring(slGetAnrede.Length - 1)) Then
                                slGetAnrede &= " /"
                            End If
                            slGetAnrede = slGetAnrede & " " &
                                          RTrim(CStr(.Item("AdrStock"))) & " /"
                        End If
                    End If
                End If
                If IsDBNull(.Item("AdrTuerNr")) = False Then
                    If Len(RTrim(CStr(.Item("AdrTuerNr")))) > 0 Then
                        If zahlscheinFenster = True Then
                            slGetAnrede = slGetAnrede & "/" & RTrim(CStr(.Item("AdrTuerNr")))
                        Else
                            If IsNumeric(RTrim(slGetAnrede).Substring(slGetAnrede.Length - 1)) Then
                                slGetAnrede &= " /"
                            End If
                            slGetAnrede = slGetAnrede & " Tür: " & RTrim(CStr(.Item("AdrTuerNr")))
                        End If
                    End If
                End If
            End If

            ' The place line is built the same way as in getAnrschiftMahnDruckVerwZweck.
            slGetAnrede &= vbCrLf
            If IsDBNull(.Item("AdrNation")) = False Then
                If Len(RTrim(CStr(.Item("AdrNation")))) > 0 Then
                    slGetAnrede = slGetAnrede & RTrim(CStr(.Item("AdrNation"))) & "-"
                End If
            End If
            If IsDBNull(.Item("AdrPLZ")) = False Then
                If Len(RTrim(CStr(.Item("AdrPLZ")))) > 0 Then
                    slGetAnrede = slGetAnrede & RTrim(CStr(.Item("AdrPLZ")))
                End If
            End If
            If IsDBNull(.Item("AdrOrt")) = False Then
                If Len(RTrim(CStr(.Item("AdrOrt")))) > 0 Then
                    slGetAnrede = slGetAnrede & " " & RTrim(CStr(.Item("AdrOrt")))
                End If
            End If
        End With
        Return slGetAnrede
    End Function

    ''' <summary>
    ''' Returns the collective account value for the address, or "" when there is no row, the column
    ''' is null, or any exception occurs.
    ''' </summary>
    Public Function getAdrSubBnSammelkontonr(ByVal AdrNr As Integer, ByVal Info As hvwZwInfo.hvwZwInfo) As String
        Try
            ' The Using variable is a new local connection that hides the shared AdrCon. The
            ' shared connection's path is left as it was, and this connection is disposed on exit.
            Using AdrCon = New hvwDBCon.hvwDBConNET
                AdrCon.pfad = Info.HvDbPfadMand
                Dim SammelData As DataTable = AdrCon.abfrageAusführen("SELECT AdrNummer, AdrSubBnSammelkonto " &
                                                                      "FROM AdressStamm " &
                                                                      "WHERE AdrNummer = " & AdrNr)
                If SammelData Is Nothing OrElse SammelData.Rows.Count = 0 OrElse SammelData.Rows(0).IsNull("AdrSubBnSammelkonto") Then Return ""
                Return CStr(SammelData.Rows(0).Item("AdrSubBnSammelkonto"))
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the ISO 8601 week as "ww/yyyy". startLastYear is the Monday of week 1 of the date's
    ''' own year, and startThisYear is the same for the next year. Dates from the next year's start
    ''' return week 01 of that year. Dates before this year's start belong to the previous year's
    ''' last week. Otherwise full weeks since the start are counted: a date 18 days after the week-1
    ''' Monday gives 18 \ 7 + 1 = 3, so "03/yyyy".
    ''' </summary>
    Public Function DateToWeek(ByVal dDate As Date) As String
        Dim startLastYear = CalendarWeek(1, dDate.Year)
        Dim startThisYear = CalendarWeek(1, dDate.Year + 1)
        If dDate >= startThisYear Then Return "01 / " & dDate.Year + 1
        If dDate < startLastYear Then
            ' 28 December always lies in the last ISO week of its year, so its week number is that
            ' year's last week.
            Return DatePart(DateInterval.WeekOfYear, New Date(dDate.Year - 1, 12, 28), FirstDayOfWeek.Monday, FirstWeekOfYear.FirstFourDays) & "/" & (dDate.Year - 1)
        End If

        Return Format((dDate.Subtract(startLastYear).Days \ 7) + 1, "00") & "/" & dDate.Year
    End Function

    ''' <summary>
    ''' 4 January always lies in ISO week 1. iDayOfWeek maps .NET's Sunday = 0 to Monday = 1 …
    ''' Sunday = 7. Stepping back iDayOfWeek - 1 days reaches that week's Monday, then whole weeks
    ''' are added. Example: 4 January on a Thursday gives (4 + 6) Mod 7 + 1 = 4, so the start is 3
    ''' days earlier, on 1 January.
    ''' </summary>
    Private Function CalendarWeek(ByVal nWeek As Integer, ByVal nYear As Integer) As Date
        Dim dTmp As Date = New Date(nYear, 1, 4)
        Dim iDayOfWeek = (CInt(dTmp.DayOfWeek) + 6) Mod 7 + 1

        ' Rückgabewert
        Return dTmp.AddDays(1 - iDayOfWeek).AddDays((nWeek - 1) * 7)
    End Function

    ''' <summary>
    ''' Sums BuBetrag per S/H flag from the year-specific table ObjKanzleiBuchungen plus the year.
    ''' On any failure it returns Nothing after notifying the user or passing the error to
    ''' err.VbStandardFehler.
    ''' </summary>
    Public Function GetShCheckTable(ByVal SelectJahr As Integer, ByVal dbMandPfad As String) As DataTable
        Using ShCheck As New hvwDBCon.hvwDBConNET
            ShCheck.pfad = dbMandPfad
            ShCheck.isSHCheck = True
            Dim SHData As DataTable
            Try
                SHData = ShCheck.abfrageAusführen("SELECT BuSH, Sum(BuBetrag) AS SummevonBuBetrag " &
                                                  " FROM ObjKanzleiBuchungen" & SelectJahr &
                                                  " WHERE (BuSh = 'S' OR BuSh = 'H') " &
                                                  " GROUP BY BuSH;")
                ' Returning inside Using still disposes ShCheck.
                Return SHData
            Catch ex As Exception
                ' A message reporting a missing input table or query is shown as a message box.
                ' Other errors go to the general error handler.
                If ex.Message.Contains(" findet die Eingangstabelle oder Abfrage ") Then
                    MsgBox("Es wurde für das eingegebene Buchungsjahr " & SelectJahr &
                           " keine Tabelle gefunden. Soll/Haben-Prüfung nicht möglich.",
                           MsgBoxStyle.Critical, "Fehler")
                ElseIf ex.Message.Contains("Das Microsoft Jet-Datenbankmodul findet die Eingangstabelle oder Abfrage") Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler",
                                         "Für das ausgewählte Buchungsjahr bestehen keine Buchungen.",
                                         ToolTipIcon.[Error])
                Else
                    err.ProgrammName = "AllgFunktionen, in SHCheck"
                    err.VbStandardFehler(ex)
                End If
                Return Nothing
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Returns True when the two sums match or the user chooses to continue. It returns False when
    ''' the table could not be read, when reading fails, or when the user cancels. Row 0's sum goes
    ''' to SumH and row 1's to TmpDecimal. No rows leaves both at 0, which counts as balanced. A
    ''' single row makes Rows(1) throw, so the Catch reports it and returns False.
    ''' </summary>
    Public Function SHCheck(ByVal SelectJahr As Integer, ByVal FehlerText As String, ByVal dbMandPfad As String) As Boolean
        Dim TmpDecimal As Decimal = 0.0
        Dim SumH As Decimal = 0.0
        Dim SHDiff As Decimal = 0.0

        Dim SHData As DataTable = GetShCheckTable(SelectJahr, dbMandPfad)
        If SHData Is Nothing Then
            Return False
        End If
        Try
            If SHData.Rows.Count > 0 Then
                If Not SHData.Rows(0).IsNull(1) Then
                    SumH = CDec(SHData.Rows(0)(1))
                End If
                If Not SHData.Rows(1).IsNull(1) Then
                    TmpDecimal = CDec(SHData.Rows(1)(1))
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "AllgFunktionen, in SHCheck"
            err.VbStandardFehler(ex)
            Return False
        End Try
        ' Example: row 0 = 100.00 and row 1 = 90.00 give a difference of -10.00, which is shown to
        ' the user.
        SHDiff = TmpDecimal - SumH
        If SHDiff = 0 Then Return True

        ' Yes means cancel and returns False; No means continue and returns True.
        If MsgBox(FehlerText & " im Jahr: " & SelectJahr & " ergibt Soll/Haben-Ungleichheit." & vbNewLine & vbNewLine &
                  "Summe Soll:     " & Format(TmpDecimal, "#,##0.00") & vbNewLine &
                  "Summe Haben: " & Format(SumH, "#,##0.00") & vbNewLine &
                  "Differenz: " & Format(SHDiff, "#,##0.00") & vbNewLine & vbNewLine &
                  "Überprüfen Sie die Ursache." &
           vbNewLine & vbNewLine &
           "Abbrechen ... ""JA"" klicken" & vbNewLine &
           "Weiterverarbeitung ... ""NEIN"" klicken",
                  MsgBoxStyle.[Critical] + MsgBoxStyle.YesNo,
                  "Soll-/Haben-Differenz festgestellt:") = MsgBoxResult.Yes Then

            Return False
        End If

        Return True
    End Function

    Public Sub cmbAnredeFüllen(ByVal cmbAnrede As Object)

    End Sub

    ''' <summary>
    ''' Computes Easter Sunday for year x with Gauss's Easter formula. A is the century and B and C
    ''' are century corrections. F is the year's place in the 19-year lunar cycle. OsterVoll is the
    ''' March day of the paschal full moon, and Ostersonntag with OsterAdd moves it to the following
    ''' Sunday. Osterdatum is the offset from 1 March. Example for 2024: D = 4 and E = 0 give
    ''' OsterVoll 25, and OsterAdd 6 gives offset 30, so the result is 31 March.
    ''' </summary>
    Public Function Ostern(ByVal x As Integer) As DateTime
        Dim A As Integer
        A = Int(x / 100)
        Dim B As Integer
        B = 15 + Int((3 * A + 3) / 4) - Int((8 * A + 13) / 25)
        Dim C As Integer
        C = 2 - Int((3 * A + 3) / 4)
        Dim D, E As Integer
        Dim F As Integer
        F = x Mod 19
        D = (19 * F + B) Mod 30
        E = Int(D / 29) + (Int(D / 28) - Int(D / 29)) * Int(F / 11)
        Dim OsterVoll As Integer
        OsterVoll = 21 + D - E
        Dim Ostersonntag, Osterdatum, OsterAdd As Integer
        Ostersonntag = 7 - (x + Int(x / 4) + C) Mod 7
        OsterAdd = 7 - (OsterVoll - Ostersonntag) Mod 7
        Osterdatum = OsterVoll + OsterAdd - 1

        Dim DatumOsterAlsDouble As Double
        Dim ersterMärzText As String

        ' The string is converted with the current culture, so "01.03." is read as 1 March under a
        ' dd.MM culture.
        ersterMärzText = "01.03." & x
        ersterMärzText = CType(CType(ersterMärzText, Date), String)
        DatumOsterAlsDouble = CType(ersterMärzText, Date).ToOADate()
        DatumOsterAlsDouble = CDbl(DatumOsterAlsDouble)
        ' OLE Automation dates count whole days, so adding Osterdatum moves 1 March forward by
        ' that many days.
        DatumOsterAlsDouble = DatumOsterAlsDouble + Osterdatum
        DatumOsterAlsDouble = DateTime.FromOADate(DatumOsterAlsDouble).ToOADate()
        Ostern = DateTime.FromOADate(DatumOsterAlsDouble)

    End Function

    ''' <summary>
    ''' Returns False for Saturday, Sunday, or one of 14 holidays of the given year, and True
    ''' otherwise. Index 0 of the array is unused. The movable holidays are offsets from Easter
    ''' Sunday: -2, +1, +39, +50 and +60 days. The fixed ones are assigned from "dd.MM.yyyy" strings
    ''' through culture-dependent conversion. The equality test compares full DateTime values, so a
    ''' date carrying a time of day never matches a holiday.
    ''' </summary>
    Public Function Arbeitstag(ByVal x As Date) As Boolean
        Dim Feiertage(14) As Date
        Dim year = CInt(Format(x, "yyyy"))
        ' With vbSunday as the first day, 1 is Sunday and 7 is Saturday.
        Dim x3 = Weekday(x, vbSunday)
        Arbeitstag = True
        If x3 = 1 Or x3 = 7 Then
            Arbeitstag = False
        Else
            Feiertage(1) = Ostern(year).AddDays(-2)
            Feiertage(2) = Ostern(year).AddDays(1)
            Feiertage(3) = Ostern(year).AddDays(50)
            Feiertage(4) = Ostern(year).AddDays(39)
            Feiertage(5) = Ostern(year).AddDays(60)
            Feiertage(6) = "01.01." & year     'Neujahr
            Feiertage(7) = "06.01." & year     'Hl.3 Könige
            Feiertage(8) = "01.05." & year     'Staatsfeiertag
            Feiertage(9) = "15.08." & year     'Maria Himmelfahrt
            Feiertage(10) = "26.10." & year    'Nationalfeiertag
            Feiertage(11) = "01.11." & year    'Allerheiligen
            Feiertage(12) = "08.12." & year    'Mariä Empfängnis
            Feiertage(13) = "25.12." & year    'Weihnacht
            Feiertage(14) = "26.12." & year    'Stephanstag

            Dim i As Long
            For i = 1 To 14
                If x = Feiertage(i) Then
                    Arbeitstag = False
                    Exit For
                End If
            Next i
        End If

    End Function

    ''' <summary>
    ''' Shows the missing-rights message, then removes the tab page whose key equals the text, as
    ''' FormÖffnen creates it. The tab control is hidden once no pages remain.
    ''' </summary>
    Public Sub BenutzerRechteFehler(ByVal text As String, ByVal tabForms As TabControl)
        MsgBox("Sie besitzen nicht genügend Rechte zum Ausführen des Programms """ &
               text & """!" & vbNewLine &
               "Bitte wenden Sie sich an einen Administrator.",
               MsgBoxStyle.Critical, "Fehler")
        tabForms.TabPages.RemoveByKey(text)
        If tabForms.TabPages.Count = 0 Then tabForms.Visible = False
    End Sub

    ''' <summary>
    ''' Tab pages are keyed by the name passed to FormÖffnen, so this tells whether that form is
    ''' already shown.
    ''' </summary>
    Public Function IstFormOffen(ByVal tabForms As TabControl, ByVal name As String) As Boolean
        If tabForms.TabPages.ContainsKey(name) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Hosts a form inside a new tab page keyed by name, showing and filling the tab control on
    ''' first use. If a page with that key already exists, it is only selected and the passed form
    ''' is neither initialised nor shown. Errors are passed to err after err.init(Info).
    ''' </summary>
    Public Sub FormÖffnen(ByVal Info As hvwZwInfo.hvwZwInfo, ByVal tabForms As TabControl, ByVal frm As hvwStandardForm, ByVal name As String, Optional ByVal imageIndex As Integer = -1)
        Try
            If tabForms.Visible = False Then
                tabForms.Visible = True
                tabForms.Dock = DockStyle.Fill
            End If
            If Not tabForms.TabPages.ContainsKey(name) Then
                tabForms.TabPages.Add(name, name & "           ")
            Else
                tabForms.SelectTab(name)
                Exit Sub
            End If

            If imageIndex > -1 Then
                tabForms.TabPages(name).ImageIndex = imageIndex
            End If

            ' The form is initialised before it is embedded and shown.
            frm.init(Info)

            ' Windows Forms does not allow a top-level form in a control collection, so TopLevel
            ' must be cleared before Controls.Add.
            frm.TopLevel = False

            tabForms.TabPages(name).Controls.Add(frm)
            tabForms.SelectTab(name)

            frm.Dock = DockStyle.Fill
            frm.WindowState = FormWindowState.Maximized
            frm.FormBorderStyle = FormBorderStyle.None
            frm.Text = name

            frm.Show()
        Catch ex As Exception
            err.init(Info)
            err.ProgrammName = "hvwHauptbild, in FormÖffnen"
            err.VbStandardFehler(ex)
        End Try


    End Sub

End Class
