Imports JetOleDb
Imports hvwDBCon
Imports hvwAllgError
Imports hvwZwInfo
Imports hvwAuswahlhilfen
Imports hvwEventLogging

Imports System.Environment
Partial Public Class quariRa

    '''<summary>returns the Anschrift für eine Adressnummer, die übergeben wird, in einer einzigen rows-zeile
    '''</summary>
    '''<param name="AdrNr">Adressnummer (integer), für die die Anschrift ausgegeben wenn Druck - Adressetikett wird AdrNr übergeben
    '''</param>
    '''<returns>DataRow</returns>
    Function getAnschriftAsTab(ByVal AdrNr As Integer, ByVal Info As hvwZwInfo.hvwZwInfo, ByRef NewRowEc As DataTable) As DataRow
        'zu den Anschriften, siehe auch Details in ENUM_Anredeformen
        Dim s As String = ""
        Dim v As String

        'table brin
        Dim NewTempRow As DataRow
        ' NewRow only builds a detached row with NewRowEc's columns; it is returned, not added to
        ' the table. Every column name set below must exist in NewRowEc, or the assignment throws.
        NewTempRow = NewRowEc.NewRow()

        'In AdrData gehts rein
        AdrCon.pfad = Info.HvDbPfadMand
        ' AdrData is a field, so each call replaces the result of the previous lookup.
        AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdrNr)
        If AdrData.Rows.Count = 0 Then
            ' Unlike the string variants, an unknown number yields Nothing rather than an error
            ' text, so callers must check before using the row.
            Return Nothing
        End If

        ' Only the first matching row is used; any further rows with the same number are ignored.
        Dim row = AdrData.Rows(0)
        'Als erstes die Kopfdaten
        If Not IsDBNull(row("AdrName")) Then
            ' Name is set even when it trims to empty, while Name2 and Name3 are only set when
            ' non-blank.
            v = RTrim(row("AdrName"))
            NewTempRow("Name") = v
        End If
        If Not IsDBNull(row("AdrName2")) Then
            If Len(RTrim(row("AdrName2"))) > 0 Then
                'neu, damit immer die Gleiche Formatierung
                'vorname name in VW , ebensso in HVWin
                NewTempRow("Name2") = RTrim(row("AdrName2"))
            End If
        End If
        If Not IsDBNull(row("AdrName3")) Then
            If Len(RTrim(row("AdrName3"))) > 0 Then
                NewTempRow("Name3") = RTrim(row("AdrName3"))
            End If
        End If
        If Not IsDBNull(row("AdrStrasse")) Then  'Strasse nicht immer gefüllt
            s = RTrim(row("AdrStrasse"))
        End If
        ' The single space also keeps s.Length at least 1, so Substring(s.Length - 1) below never
        ' gets a negative index. With s = " ", RTrim gives "" and Substring(0) returns "", which
        ' is not numeric.
        If s.Length = 0 Then s = " " 'Leerzeichen in der Strasse gebraucht für LL
        If Not IsDBNull(row("AdrBlock")) Then
            If Len(RTrim(row("AdrBlock"))) > 0 Then
                ' The last character of the line so far decides the separator. If the street ends
                ' in a digit, " /" first closes the house number. For example, "Hauptstraße 5"
                ' with block "A", Stiege "2", Stock "3" and Tür "7" becomes "Hauptstraße 5 / A / 2
                ' / 3 / Tür: 7", because every later part sees a trailing "/" rather than a digit.
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " " & RTrim(row("AdrBlock")) & " /"
            End If
        End If
        If Not IsDBNull(row("AdrStiege")) Then
            If Len(RTrim(row("AdrStiege"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " " & RTrim(row("AdrStiege")) & " /"
            End If
        End If
        If Not IsDBNull(row("AdrStock")) Then
            If Len(RTrim(row("AdrStock"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " " & RTrim(row("AdrStock")) & " /"
            End If
        End If
        If Not IsDBNull(row("AdrTuerNr")) Then
            If Len(RTrim(row("AdrTuerNr"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " Tür: " & RTrim(row("AdrTuerNr"))
            End If
        End If
        NewTempRow("Strasse") = s
        'Länder-Reihung hat man sich wohl anders vorgestellt :) Österreich obwohl in Österreich, immer noch Österreich.
        'hält sich aber an den Weltpostverein; kann man auch in der Adresseneingabe so einstellen; muss man nur wissen ;)
        If Not IsDBNull(row("AdrNation")) Then
            If Len(RTrim(row("AdrNation"))) > 0 Then
                ' The trailing "-" lets the postcode follow directly, e.g. "X" and "1010" give
                ' "X-1010" in the label.
                NewTempRow("Land") = RTrim(row("AdrNation")) & "-"
            End If
        End If
        If Not IsDBNull(row("AdrPLZ")) Then
            If Len(RTrim(row("AdrPLZ"))) > 0 Then
                NewTempRow("PostLz") = RTrim(row("AdrPLZ"))
            End If
        End If
        If Not IsDBNull(row("AdrOrt")) Then
            If Len(RTrim(row("AdrOrt"))) > 0 Then
                NewTempRow("Ort") = RTrim(row("AdrOrt"))
            End If
        End If
        If Not IsDBNull(row("AdrEMail")) Then
            If Len(RTrim(row("AdrEMail"))) > 0 Then
                NewTempRow("EMail") = RTrim(row("AdrEMail"))
            End If
        End If
        If Not IsDBNull(row("AdrTelefonNr")) Then
            If Len(RTrim(row("AdrTelefonNr"))) > 0 Then
                NewTempRow("TelefonNr") = RTrim(row("AdrTelefonNr"))
            End If
        End If
        If Not IsDBNull(row("AdrMobilNr")) Then
            If Len(RTrim(row("AdrMobilNr"))) > 0 Then
                NewTempRow("MobilNr") = RTrim(row("AdrMobilNr"))
            End If
        End If
        If Not IsDBNull(row("AdrFaxNr")) Then
            If Len(RTrim(row("AdrFaxNr"))) > 0 Then
                NewTempRow("FaxNr") = RTrim(row("AdrFaxNr"))
            End If
        End If

        'Anrede auch mitschicken:
        NewTempRow("AnredeL") = AnredeBildenAdrNr(Info, AdrNr, True)
        'Anrede Kurz:
        NewTempRow("AnredeK") = AnredeBildenAdrNr(Info, AdrNr, False)

        'table back
        Return NewTempRow
    End Function

    '''<summary>returns the Anschrift für eine Adressnummer, die übergeben wird
    '''<para>Trennung der Adresszeilen mit einem CR+LF; ohne Anrede; Adresse zu einer Adressnummer aus der AdressStamm Tabelle</para></summary>
    '''<param name="AdrNr">Adressnummer (integer), für die die Anschrift ausgegeben wird</param>
    Function getAnschriftMehrzeilig(ByVal AdrNr As Integer, ByVal Info As hvwZwInfo.hvwZwInfo) As String
        Dim s As String = ""
        Dim v As String
        'In AdrData gehts rein
        AdrCon.pfad = Info.HvDbPfadMand
        AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdrNr)
        If AdrData.Rows.Count = 0 Then
            ' The error text comes back as an ordinary string, so a caller can tell it from an
            ' address only by its content.
            Return "Fehler in den Stammdaten; Adressnummer nicht gefunden."
        End If
        Dim row = AdrData.Rows(0)
        If Not IsDBNull(row("AdrStrasse")) Then  'Strasse nicht immer gefüllt
            s = RTrim(row("AdrStrasse"))
        End If
        If s.Length = 0 Then s = " " 'Leerzeichen in der Strasse gebraucht für LL
        If Not IsDBNull(row("AdrBlock")) Then
            If Len(RTrim(row("AdrBlock"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " " & RTrim(row("AdrBlock")) & " /"
            End If
        End If
        If Not IsDBNull(row("AdrStiege")) Then
            If Len(RTrim(row("AdrStiege"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " " & RTrim(row("AdrStiege")) & " /"
            End If
        End If
        If Not IsDBNull(row("AdrStock")) Then
            If Len(RTrim(row("AdrStock"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " " & RTrim(row("AdrStock")) & " /"
            End If
        End If
        If Not IsDBNull(row("AdrTuerNr")) Then
            If Len(RTrim(row("AdrTuerNr"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " Tür: " & RTrim(row("AdrTuerNr"))
            End If
        End If
        ' CR+LF splits the street line from the town line. If nation, postcode and town are all
        ' blank, the result ends in CR+LF.
        s &= vbCrLf  'Strasse für LL
        'Länder-Reihung hat man sich wohl anders vorgestellt :) Österreich obwohl in Österreich, immer noch Österreich.
        'hält sich aber an den Weltpostverein; kann man auch in der Adresseneingabe so einstellen; muss man nur wissen ;)
        If Not IsDBNull(row("AdrNation")) Then
            If Len(RTrim(row("AdrNation"))) > 0 Then
                v = RTrim(row("AdrNation"))
                s &= v & "-"
            End If
        End If
        If Not IsDBNull(row("AdrPLZ")) Then
            If Len(RTrim(row("AdrPLZ"))) > 0 Then
                v = RTrim(row("AdrPLZ"))
                s &= v
            End If
        End If
        If Not IsDBNull(row("AdrOrt")) Then
            If Len(RTrim(row("AdrOrt"))) > 0 Then
                v = RTrim(row("AdrOrt"))
                s = s & " " & v
            End If
        End If
        Return s
    End Function

    Function getAnschriftPLZ(ByVal AdrNr As Integer, ByVal Info As hvwZwInfo.hvwZwInfo) As String
        Dim s As String = ""
        Dim v As String

        'In AdrData gehts rein
        AdrCon.pfad = Info.HvDbPfadMand
        AdrData = Me.AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdrNr)
        If AdrData.Rows.Count = 0 Then
            Return "Fehler in den Stammdaten; Adressnummer nicht gefunden."
        End If

        Dim row = AdrData.Rows(0)
        If Not IsDBNull(row("AdrPLZ")) Then
            If Len(RTrim(row("AdrPLZ"))) > 0 Then
                v = RTrim(row("AdrPLZ"))
                s &= v
            End If
        End If
        Return s
    End Function

    Function getAnschriftOrt(ByVal AdrNr As Integer, ByVal Info As hvwZwInfo.hvwZwInfo) As String
        Dim s As String = ""
        Dim v As String

        'In AdrData gehts rein
        AdrCon.pfad = Info.HvDbPfadMand
        AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdrNr)
        If AdrData.Rows.Count = 0 Then
            Return "Fehler in den Stammdaten; Adressnummer nicht gefunden."
        End If

        Dim row = AdrData.Rows(0)
        If Not IsDBNull(row("AdrOrt")) Then
            If Len(RTrim(row("AdrOrt"))) > 0 Then
                v = RTrim(row("AdrOrt"))
                ' A town always comes back with a leading space, e.g. " Graz"; a blank town gives
                ' "".
                s = s & " " & v
            End If
        End If
        Return s
    End Function

    Function getAnschriftOhnePlzOrt(ByVal AdrNr As Integer, ByVal Info As hvwZwInfo.hvwZwInfo, Optional ByVal bStrasseOnly As Boolean = False) As String
        Dim s As String = ""

        'In AdrData gehts rein
        AdrCon.pfad = Info.HvDbPfadMand
        AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdrNr)
        If AdrData.Rows.Count = 0 Then
            Return "Fehler in den Stammdaten; Adressnummer nicht gefunden."
        End If

        Dim row = AdrData.Rows(0)
        If Not IsDBNull(row("AdrStrasse")) Then  'Strasse nicht immer gefüllt
            s = RTrim(row("AdrStrasse"))
        End If

        'nur Strasse, ohne Block, Stiege, Tür
        If bStrasseOnly = True Then
            ' This returns before the blank-street substitution, so an empty street comes back as
            ' "" here, not " ".
            Return s
        End If

        If s.Length = 0 Then s = " " 'Leerzeichen in der Strasse gebraucht für LL
        If Not IsDBNull(row("AdrBlock")) Then
            If Len(RTrim(row("AdrBlock"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " " & RTrim(row("AdrBlock")) & " /"
            End If
        End If
        If Not IsDBNull(row("AdrStiege")) Then
            If Len(RTrim(row("AdrStiege"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " " & RTrim(row("AdrStiege")) & " /"
            End If
        End If
        If Not IsDBNull(row("AdrStock")) Then
            If Len(RTrim(row("AdrStock"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " " & RTrim(row("AdrStock")) & " /"
            End If
        End If
        If Not IsDBNull(row("AdrTuerNr")) Then
            If Len(RTrim(row("AdrTuerNr"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " Tür: " & RTrim(row("AdrTuerNr"))
            End If
        End If

        Return s
    End Function

    ''' <summary>
    ''' returns the Anschrift für eine Adressnummer, die übergeben wird
    ''' </summary>
    ''' <param name="AdrNr">Adressnummer (integer), für die die Anschrift ausgegeben wird</param>
    ''' <param name="Info">hvwZwInfo mit den infos</param>
    ''' <returns>String</returns>
    Function getAnschriftEinzeilig(ByVal AdrNr As Integer, ByVal Info As hvwZwInfo.hvwZwInfo, Optional ByVal bFuerAdressBlock As Boolean = False) As String
        Dim s As String = ""
        Dim v As String

        'In AdrData gehts rein
        AdrCon.pfad = Info.HvDbPfadMand
        AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdrNr)
        If AdrData.Rows.Count = 0 Then
            Return "Fehler in den Stammdaten; Adressnummer nicht gefunden."
        End If

        Dim row = AdrData.Rows(0)
        If Not IsDBNull(row("AdrStrasse")) Then  'Strasse nicht immer gefüllt
            s = RTrim(row("AdrStrasse"))
        End If
        If s.Length = 0 Then s = " " 'Leerzeichen in der Strasse gebraucht für LL
        If Not IsDBNull(row("AdrBlock")) Then
            If Len(RTrim(row("AdrBlock"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " " & RTrim(row("AdrBlock")) & " /"
            End If
        End If
        If Not IsDBNull(row("AdrStiege")) Then
            If Len(RTrim(row("AdrStiege"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " " & RTrim(row("AdrStiege")) & " /"
            End If
        End If
        If Not IsDBNull(row("AdrStock")) Then
            If Len(RTrim(row("AdrStock"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " " & RTrim(row("AdrStock")) & " /"
            End If
        End If
        If Not IsDBNull(row("AdrTuerNr")) Then
            If Len(RTrim(row("AdrTuerNr"))) > 0 Then
                If IsNumeric(RTrim(s).Substring(s.Length - 1)) Then s &= " /"
                s = s & " Tür: " & RTrim(row("AdrTuerNr"))
            End If
        End If
        ' For the address block only the street line is returned, without the separator, nation,
        ' postcode or town.
        If bFuerAdressBlock = True Then
            Return s
        End If
        ' The ", " is added even when nation, postcode and town are all blank, so the result can
        ' end in ", ".
        s = s & ", "
        'Länder-Reihung hat man sich wohl anders vorgestellt :) Österreich obwohl in Österreich, immer noch Österreich.
        'hält sich aber an den Weltpostverein; kann man auch in der Adresseneingabe so einstellen; muss man nur wissen ;)
        If Not IsDBNull(row("AdrNation")) Then
            If Len(RTrim(row("AdrNation"))) > 0 Then
                v = RTrim(row("AdrNation"))
                s = s & v & "-"
            End If
        End If
        If Not IsDBNull(row("AdrPLZ")) Then
            If Len(RTrim(row("AdrPLZ"))) > 0 Then
                v = RTrim(row("AdrPLZ"))
                s &= v
            End If
        End If
        If Not IsDBNull(row("AdrOrt")) Then
            If Len(RTrim(row("AdrOrt"))) > 0 Then
                v = RTrim(row("AdrOrt"))
                s = s & " " & v
            End If
        End If
        Return s
    End Function


    Public Function GetHvwUpdateVersion(hvDbPfadAllg As String) As String
        'Zugriff auf die Tabelle AllgFirmenDaten; Spalte FiUpdateVersion

        Using AllgCon As New hvwDBConNET
            AllgCon.pfad = hvDbPfadAllg
            Dim dt As DataTable = AllgCon.abfrageAusführen("SELECT FiUpdateVersion FROM AllgFirmenDaten")

            ' An empty string means no recorded version: no table, no row, or a null column.
            ' IstAlteProgrammVersion then skips the age check.
            If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse dt.Rows(0).IsNull("FiUpdateVersion") Then
                Return ""

            End If
            ' Only the first row of AllgFirmenDaten is read.
            Return dt.Rows(0)("FiUpdateVersion").ToString
        End Using

    End Function

    Public Function IstAlteProgrammVersion(nf As hvwZwInfo.hvwZwInfo) As Boolean
        '1. clientProgVersion
        '2. kanzleiProgVersion
        '3. DB-Version in nf.DBVersion
        '4. HVWin als Parameter listLabelDateiPfad; entweder HauptFormularBild oder TextKonstanten(aktuell bei mir)
        '5. Ein Parameter bSilent braucht man auch für Zwecke der Anzeige im Update-Monitor.
        Dim clientProgVersion As String = nf.ProgrammVersionClient
        Dim hvDbPfadAllg As String = nf.HvDbPfadAllg
        ' This overwrites nf.ProgrammVersionServer with the value read, so callers see the
        ' recorded version after the call.
        nf.ProgrammVersionServer = GetHvwUpdateVersion(hvDbPfadAllg)

        If nf.ProgrammVersionServer.Length > 0 Then
            ' With bSilent True, an older build date is enough to return True. No message is shown
            ' and the List & Label file date is not checked.
            If ClientUpdateIstAlt(clientProgVersion, nf.ProgrammVersionServer, nf.DBVersion, "HAUPTBILD", True) = True Then
                Return True
            End If
        End If
        ' This also runs when no version is recorded. If it reports the client as newer, the
        ' recorded office version is replaced by the client's.
        If ClientUpdateIstNeu(clientProgVersion, nf.ProgrammVersionServer) = True Then
            'fall C
            '******************************************************************
            '*          korrektur der geuschten Build VErsion clientseitig
            '******************************************************************
            AktualisiereKanzleiVersion(nf, clientProgVersion)
        End If
        Return False

    End Function

    Private Sub AktualisiereKanzleiVersion(nf As hvwZwInfo.hvwZwInfo, clientProgVersion As String)
        ' While a debugger is attached the recorded version is never written.
        If Debugger.IsAttached = True Then Exit Sub
        Using AllgCon As New hvwDBConNET
            AllgCon.pfad = nf.HvDbPfadAllg
            ' Doubling single quotes keeps the version one SQL literal. Without a WHERE clause
            ' every row of AllgFirmenDaten gets the new value.
            Dim tmp As DataTable = AllgCon.abfrageAusführen("UPDATE AllgFirmenDaten  SET FiUpdateVersion = '" & Replace(clientProgVersion, "'", "''") & "';")
            ' The in-memory server version is kept equal to what was just written.
            nf.ProgrammVersionServer = clientProgVersion
        End Using
    End Sub

    Public Function ClientUpdateIstAlt(clientProgVersion As String, kanzleiProgVersion As String, dbVersion As Integer, listLabelDateiPfad As String, Optional bSilent As Boolean = False) As Boolean
        ' Database versions below 110 never count as outdated.
        If dbVersion < 110 Then
            Return False
        End If
        If kanzleiProgVersion Is Nothing Then
            Return False
        End If

        Dim clientDatum As DateTime = BuildDateFromVersionsString(clientProgVersion)
        Dim kanzleiDatum As DateTime = BuildDateFromVersionsString(kanzleiProgVersion)

        ' If either build date is not after the 1900 cut-off, no comparison is made and the result
        ' is False.
        If clientDatum > #1/1/1900# AndAlso kanzleiDatum > #1/1/1900# Then
            If clientDatum < kanzleiDatum Then
                If bSilent = True Then
                    Return True
                End If
                Dim listLabelDatum As DateTime = ListLabelDateiNeuerAlsClientProgVersion(clientDatum, listLabelDateiPfad)
                ' When not silent, an older client is only blocked if the List & Label file date
                ' is later than the client build date. Otherwise the result stays False.
                If listLabelDatum > clientDatum Then
                    MsgBox("Die auf diesem PC installierte Programmversion ist vom : " & vbCrLf & vbCrLf & vbTab & clientDatum & vbCrLf & vbCrLf & " und ist somit älter als die Druckdatei : " & vbCrLf & vbCrLf & vbTab & listLabelDatum & vbCrLf & vbCrLf & "Bitte aktualisieren Sie HVWin10." & vbCrLf & "Verarbeitung wird abgebrochen... ", MsgBoxStyle.Exclamation, "Druck derzeit gesperrt")
                    Return True
                End If
            End If
        End If
        Return False
    End Function

End Class
