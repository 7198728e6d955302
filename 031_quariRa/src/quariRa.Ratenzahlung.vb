' Partial class members that handle installment arrangements (Ratenzahlung) for tenants, plus a
' few related helpers. They read and edit the additional-text and installment-text link tables,
' activate and close arrangements in RatenzahlungsDaten, and compute a remaining arrears from the
' tenant's booking rows. Each query shown here opens its own hvwDBConNET on a path passed in or
' taken from info/Info, runs one concatenated SQL string and disposes the connection through
' Using, so calls share no connection state. Lookups mostly turn an empty or missing result into
' an empty dictionary, Nothing, False, 0 or a sentinel date. The other helpers write the mandant's
' default printer into the List & Label project file, build document-folder paths, read user and
' mandant settings, and detect vacancy and sub-tenancies for a month.
Imports JetOleDb

Imports hvwZwInfo.hvwZwInfo
Imports hvwDBCon
Imports hvwAllgError.hvwAllgError
Imports hvwAuswahlhilfen.hvwAuswahlhilfen
Imports hvwEventLogging.hvwEventLogging

Imports System.Math
Imports System.Runtime.InteropServices
Imports combit.ListLabel24
Imports System.Drawing.Printing

Partial Public Class quariRa

#Region "Öffentliche Funktionen und Prozeduren"
    ''' <summary>
    ''' Copies the mandant's stored default printer into the List &amp; Label list project file
    ''' named by info.ListLabel.AutoProjectFile. If no installed printer matches that name, the
    ''' project file is left unchanged.
    ''' </summary>
    Public Sub SetStandardDrucker(ByVal info As hvwZwInfo.hvwZwInfo)
        Dim neuerStandard As String = Me.GetStandardDruckerFromUser(info)
        ' A blank or whitespace-only name means no default is configured, so the project file is
        ' not touched.
        If Trim(neuerStandard).Length = 0 Then
            Exit Sub
        End If
        Dim drucker As New PrinterSettings
        Dim i As Integer
        ' The match is an exact, case-sensitive string comparison against the installed printer
        ' names. The loop stops at the first match.
        For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
            If PrinterSettings.InstalledPrinters(i) = neuerStandard Then
                drucker.PrinterName = PrinterSettings.InstalledPrinters(i)
                ' The printer is written with printer index -1 and the PrinterSettings whose
                ' PrinterName was just set.
                info.ListLabel.Core.LlSetPrinterInPrinterFile(LlProject.List, info.ListLabel.AutoProjectFile, _
                                                              CType(-1, LlPrinterIndex), drucker)
                Exit For
            End If
        Next
    End Sub

    ' Der im Mandanten hinterlegte Standarddrucker (AllgMandDaten.StandardDrucker), sonst ""
    Private Function GetStandardDruckerFromUser(ByVal info As hvwZwInfo.hvwZwInfo) As String
        Using db As New hvwDBConNET With {.pfad = info.HvDbPfadMand}
            Dim mandant As DataTable = db.abfrageAusführen("SELECT StandardDrucker FROM AllgMandDaten")
            ' With no table or no row the result is an empty string, which SetStandardDrucker
            ' treats as "nothing to set". A DBNull column also yields an empty string, because
            ' DBNull.ToString returns String.Empty.
            If mandant Is Nothing OrElse mandant.Rows.Count = 0 Then Return ""
            Return mandant.Rows(0)("StandardDrucker").ToString
        End Using
    End Function

    ''' <summary>
    ''' Reads general setting 389 from the mandant database. A missing table or row defaults to
    ''' True. Otherwise the result is True only when the stored value is exactly "1".
    ''' </summary>
    Public Function QrCodeMitDrucken(ByVal info As hvwZwInfo.hvwZwInfo) As Boolean

        Using db As New hvwDBConNET With {.pfad = info.HvDbPfadMand}
            Dim loginDs As DataTable = db.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 389;")
            If loginDs Is Nothing Then
                Return True
            ElseIf loginDs.Rows.Count = 0 Then
                Return True
            Else
                Return loginDs.Rows(0)("AllgEinstWert").ToString = "1"
            End If

        End Using

    End Function

    Public Function GetPdfPfadAusDokuVerwaltung(ByVal info As hvwZwInfo.hvwZwInfo, ByVal objNr As Integer, Optional ByVal beHeNr As Integer = 0, _
                                                Optional ByVal bnNr As Integer = 0, Optional ByVal istEinHe As Boolean = False) As String
        Dim pfad As String = getDokPath()
        pfad = pfad & info.MandantNummer.ToString & "\" & objNr.ToString
        ' Without a unit number the object folder is returned, and bnNr and istEinHe are ignored.
        If beHeNr = 0 Then Return pfad & "\"
        If istEinHe Then pfad = pfad & "\HE"
        pfad = pfad & "\" & beHeNr.ToString
        ' The tenant subfolder is added only for ordinary units. For HE paths a bnNr is ignored.
        If bnNr > 0 And Not istEinHe Then pfad = pfad & "\" & bnNr.ToString
        Return pfad & "\"
    End Function

    ''' <summary>
    ''' Ermittelt die Zusatztexte die für diesen Bn hinterlegt sind. Der Dictionary Key= TxtZusVoNr 
    ''' und Value = TxtZusVoArt
    ''' </summary>
    ''' <param name="mdbPfad"></param>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="bnNr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetZusatzTexteFürBn(ByVal mdbPfad As String, ByVal objNr As Integer, ByVal beNr As Integer, _
                                        ByVal bnNr As Integer, Optional ByVal texte As Boolean = False) As Dictionary(Of Integer, String)
        Dim retValue As New Dictionary(Of Integer, String)
        Using db As New hvwDBConNET() With {.pfad = mdbPfad}
            ' Joins the tenant's text links to the system texts so that each row carries
            ' TxtZusVoNr together with its type and text. Rows are ordered by text number.
            Dim ds As DataTable = db.abfrageAusführen("SELECT *  FROM BestandnehmerDatenZS INNER JOIN TexteSysZusatztexte ON BestandnehmerDatenZS.BnTxtZusNr = TexteSysZusatztexte.TxtZusVoNr " & _
                                                      " WHERE BnZsObjNr = " & objNr & " AND BnZsBeNr = " & beNr & " AND BnZsBnNr = " & bnNr & " ORDER BY BnTxtZusNr")
            If ds Is Nothing OrElse ds.Rows.Count = 0 Then
                Return retValue
            End If
            ' The dictionary key is TxtZusVoNr. If the join returns the same number twice,
            ' Dictionary.Add throws, and nothing in this method catches it.
            For Each mRow As DataRow In ds.Rows
                If texte Then
                    ' With texte = True the caller gets the text itself instead of its type
                    ' (TxtZusVoArt) under the same key.
                    retValue.Add(mRow.Item("TxtZusVoNr"), mRow.Item("TxtZusVoText"))
                Else
                    retValue.Add(mRow.Item("TxtZusVoNr"), mRow.Item("TxtZusVoArt"))
                End If

            Next
            Return retValue
        End Using
    End Function
    ''' <summary>
    ''' Zusatztext für Bn einpflegen.
    ''' </summary>
    ''' <param name="mdbPfad"></param>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="bnNr"></param>
    ''' <param name="txtNr"></param>
    ''' <remarks></remarks>
    Public Sub AddZusatzTexteFürBn(ByVal mdbPfad As String, ByVal objNr As Integer, ByVal beNr As Integer, _
                             ByVal bnNr As Integer, ByVal txtNr As Integer)
        ' The INSERT has no column list, so these four values must follow the table's column
        ' order: object, unit, tenant, text number. Nothing here checks for an existing identical
        ' row.
        Dim str As String = objNr.ToString & ", " & beNr.ToString & ", " & bnNr.ToString & ", " & txtNr.ToString
        Using db As New hvwDBConNET() With {.pfad = mdbPfad}
            db.abfrageAusführen("INSERT INTO BestandnehmerDatenZS " & " VALUES(" & str & ")")
        End Using
    End Sub
    ''' <summary>
    ''' Zusatztext für Bn löschen.
    ''' </summary>
    ''' <param name="mdbPfad"></param>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="bnNr"></param>
    ''' <param name="txtNr"></param>
    ''' <remarks></remarks>
    Public Sub RemoveZusatzTexteFürBn(ByVal mdbPfad As String, ByVal objNr As Integer, ByVal beNr As Integer, _
                               ByVal bnNr As Integer, ByVal txtNr As Integer)
        Using db As New hvwDBConNET() With {.pfad = mdbPfad}
            ' Removes only the link row that matches all four keys. The system text in
            ' TexteSysZusatztexte is left as it is.
            db.abfrageAusführen("DELETE FROM BestandnehmerDatenZS " & " WHERE BnZsObjNr = " & objNr & " AND BnZsBeNr = " & beNr & _
                                " AND BnZsBnNr = " & bnNr & " AND BnTxtZusNr = " & txtNr)
        End Using
    End Sub


    ''' <summary>
    ''' Ermittelt die Ratenzahlungsdauerangabe (bzw. - ausnahme) die für diesen Bn hinterlegt ist. 
    ''' Der Dictionary Key= BnTxtRzPosition und Value = TxtRzText
    ''' </summary>
    ''' <param name="mdbPfad"></param>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="bnNr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRatenzTexteFürBn(ByVal mdbPfad As String, ByVal objNr As Integer, ByVal beNr As Integer, _
                                        ByVal bnNr As Integer) As Dictionary(Of Integer, String)
        Dim retValue As New Dictionary(Of Integer, String)
        Try
            Using db As New hvwDBConNET() With {.pfad = mdbPfad}
                ' Same join shape as the additional texts, but keyed by the tenant's display
                ' position (BnTxtRzPosition) and ordered by it.
                Dim ds As DataTable = db.abfrageAusführen("SELECT *  FROM BestandnehmerDatenRZ INNER JOIN TexteSysRatenvereinbarung " & _
                                                          " ON BestandnehmerDatenRZ.BnTxtRzNr = TexteSysRatenvereinbarung.TxtRzNr " & _
                                                          " WHERE BnTxtRzObjNr = " & objNr & " AND BnTxtRzBeNr = " & beNr & _
                                                          " AND BnTxtRzBnNr = " & bnNr & " ORDER BY BnTxtRzPosition")

                If ds Is Nothing OrElse ds.Rows.Count = 0 Then
                    Return retValue
                End If
                For Each mRow As DataRow In ds.Rows

                    ' Position is the key, so two links at the same position make Add throw.
                    retValue.Add(mRow.Item("BnTxtRzPosition"), mRow.Item("TxtRzText"))

                Next
                Return retValue
            End Using
        Catch ex As Exception
            ' Any error, including a duplicate position, returns whatever was collected up to that
            ' point, which may be a partly filled dictionary.
            Return retValue
        End Try

    End Function
    ''' <summary>
    ''' Ermittelt die Ratenzahlungstexte in BestandnehmerDatenRZ für diesen Bn
    ''' </summary>
    ''' <param name="mdbPfad"></param>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="bnNr"></param>
    ''' <returns>DataTable mit den Ratenzahlungstexten für diesen Bn
    '''          Nothing: es gibt KEINE Ratenzahlungstexte für diesen Bn oder ein Fehler ist aufgetreten</returns>
    ''' <remarks></remarks>
    Public Function GetRatenzTextTable(ByVal mdbPfad As String, ByVal objNr As Integer, _
                                        ByVal beNr As Integer, _
                                        ByVal bnNr As Integer) As DataTable
        Try
            Using db As New hvwDBConNET() With {.pfad = mdbPfad}
                ' Same query as GetRatenzTexteFürBn, but the caller gets the full joined rows
                ' instead of a position-to-text map.
                Dim ds As DataTable = db.abfrageAusführen("SELECT *  FROM BestandnehmerDatenRZ INNER JOIN TexteSysRatenvereinbarung " & _
                                                          " ON BestandnehmerDatenRZ.BnTxtRzNr = TexteSysRatenvereinbarung.TxtRzNr " & _
                                                          " WHERE BnTxtRzObjNr = " & objNr & " AND BnTxtRzBeNr = " & beNr & _
                                                          " AND BnTxtRzBnNr = " & bnNr & " ORDER BY BnTxtRzPosition")
                ' Empty results and errors both come back as Nothing, so a caller cannot tell the
                ' two cases apart.
                If ds Is Nothing OrElse ds.Rows.Count = 0 Then
                    Return Nothing
                End If
                Return ds
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function GetRatenzStandardTexte(ByVal mdbPfad As String) As Dictionary(Of Integer, String)
        Dim retValue As New Dictionary(Of Integer, String)
        Try
            Using db As New hvwDBConNET() With {.pfad = mdbPfad}
                ' Only system texts with TxtRzEbene = 0 are loaded, keyed by TxtRzNr. As in the
                ' methods above, an error returns the entries read so far.
                Dim ds As DataTable = db.abfrageAusführen("SELECT *  FROM TexteSysRatenvereinbarung " & _
                                                         "  WHERE TxtRzEbene = 0 " & _
                                                          " ORDER BY TxtRzNr")

                If ds Is Nothing OrElse ds.Rows.Count = 0 Then
                    Return retValue
                End If
                For Each mRow As DataRow In ds.Rows

                    retValue.Add(mRow.Item("TxtRzNr"), mRow.Item("TxtRzText"))

                Next
                Return retValue
            End Using
        Catch ex As Exception
            Return retValue
        End Try

    End Function
    ''' <summary>
    ''' Ratenzahlungs-Text für Bn einpflegen.
    ''' </summary>
    ''' <param name="mdbPfad"></param>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="bnNr"></param>
    ''' <param name="txtNr"></param>
    ''' <param name="position"></param>
    ''' <remarks></remarks>
    Public Sub AddRatenzTexteFürBn(ByVal mdbPfad As String, ByVal objNr As Integer, ByVal beNr As Integer, _
                             ByVal bnNr As Integer, ByVal txtNr As Integer, ByVal position As Integer)
        ' Positional INSERT in the column order object, unit, tenant, text number, position. The
        ' caller chooses the position, and nothing here checks whether it is already taken.
        Dim str As String = objNr.ToString & ", " & beNr.ToString & ", " & bnNr.ToString & ", " & txtNr.ToString _
                            & ", " & position.ToString
        Using db As New hvwDBConNET() With {.pfad = mdbPfad}
            db.abfrageAusführen("INSERT INTO BestandnehmerDatenRZ " & " VALUES(" & str & ")")
        End Using
    End Sub
    ''' <summary>
    ''' Ratenzahlungs-Text für Bn löschen. (Gleichzeitig wird dieser Eintrag aus der Stammtabelle entfernt und
    ''' alle anderen Einträge, die weiter hinten gereiht sind, aufrücken)
    ''' </summary>
    ''' <param name="mdbPfad"></param>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="bnNr"></param>
    ''' <param name="position"></param>
    ''' <remarks></remarks>
    Public Sub RemoveRatenzTexteFürBn(ByVal mdbPfad As String, ByVal objNr As Integer, ByVal beNr As Integer, _
                               ByVal bnNr As Integer, ByVal position As Integer)
        Using db As New hvwDBConNET() With {.pfad = mdbPfad}
            ' The DELETE must run before the renumbering. If the UPDATE ran first, the row at
            ' position+1 would move onto the deleted position and be removed as well.
            db.abfrageAusführen("DELETE FROM BestandnehmerDatenRZ " & " WHERE BnTxtRzObjNr = " & objNr & " AND BnTxtRzBeNr = " & beNr & _
                                " AND BnTxtRzBnNr = " & bnNr & " AND BnTxtRzPosition = " & position)

            ' Closes the gap left by the deletion. Example: with positions 1,2,3,4, removing 2
            ' deletes that row, and 3 and 4 become 2 and 3.
            db.abfrageAusführen("UPDATE BestandnehmerDatenRZ SET BnTxtRzPosition = BnTxtRzPosition - 1 " & _
                                " WHERE BnTxtRzObjNr = " & objNr & " AND BnTxtRzBeNr = " & beNr & _
                                    " AND BnTxtRzBnNr = " & bnNr & " AND BnTxtRzPosition > " & position)
        End Using
    End Sub

    ''' <summary>
    ''' prüft ob der EHE noch aktive Ratenvereinbarungen hat
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="bnNr"></param>
    ''' <param name="mdbPfad"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HatAktiveRatenzahlung(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer, _
                                          ByVal mdbPfad As String) As Boolean
        Using db As New hvwDBConNET() With {.pfad = mdbPfad}
            ' Any arrangement row for this tenant with RzdAbgeschlossen = 0 counts as active. The
            ' ORDER BY does not change the True/False result.
            Dim ds As DataTable = db.abfrageAusführen("SELECT * FROM RatenzahlungsDaten " & _
                                                      " WHERE RzdObjNr = " & objNr & " AND RzdBeNr = " & beNr & _
                                                      " AND RzdBnNr = " & bnNr & " AND RzdAbgeschlossen = 0 " & _
                                                      " ORDER BY RzdAbDatum DESC;")

            If ds Is Nothing OrElse ds.Rows.Count = 0 Then
                Return False
            End If
            Return True
        End Using
    End Function

    ''' <summary>
    ''' prüft das Datum zu dem die Ratenzahlung aktiviert werden könnte
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="bnNr"></param>
    ''' <param name="mdbPfad"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRatenzahlungsAbDatum(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer, _
                                          ByVal mdbPfad As String, ByVal periode As Date) As Date
        Using db As New hvwDBConNET() With {.pfad = mdbPfad}
            ' Picks the latest open arrangement that starts on or before the given period. The
            ' period is inserted as the current culture's short date string and parsed again by
            ' DATEVALUE.
            Dim ds As DataTable = db.abfrageAusführen("SELECT * FROM RatenzahlungsDaten " & _
                                                      " WHERE RzdObjNr = " & objNr & " AND RzdBeNr = " & beNr & _
                                                      " AND RzdBnNr = " & bnNr & " AND RzdAbgeschlossen = 0 " & _
                                                      " AND RzdAbDatum <= DATEVALUE('" & periode.ToShortDateString & "') " & _
                                                      " ORDER BY RzdAbDatum DESC;")
            ' Sentinel returned when there is no open arrangement, or when its start date is
            ' empty. Callers have to compare against this same value.
            Dim retValue As Date = CDate("30.12.1899")

            ' Rows are sorted by RzdAbDatum descending, so row 0 holds the most recent start date
            ' that qualifies.
            If ds Is Nothing OrElse ds.Rows.Count = 0 OrElse ds.Rows(0).IsNull("RzdAbDatum") Then Return retValue
            retValue = CDate(ds.Rows(0).Item("RzdAbDatum"))
            Return retValue
        End Using
    End Function


    ''' <summary>
    ''' Beendet die Ratenvereinbarung für Bestandnehmer 
    ''' </summary>
    ''' <param name="objNr">ObjektNummer</param>
    ''' <param name="beNr">BestandeinheitNummer</param>
    ''' <param name="bnNr">BestandnehmerNummer</param>
    ''' <param name="mdbPfad">Datenbankpfad</param>
    ''' <remarks></remarks>
    Public Sub RatenvereinbarungBeenden(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer, _
                                        ByVal mdbPfad As String)
        Using db As New hvwDBConNET() With {.pfad = mdbPfad}

            ' Closes and deactivates every open arrangement of this tenant in one statement;
            ' arrangements already closed are left alone. Afterwards HatAktiveRatenzahlung returns
            ' False for this tenant.
            db.abfrageAusführen("UPDATE RatenzahlungsDaten SET RzdAbgeschlossen = 1, " _
                                & " RzdAktiviert = 0 " _
                                & " WHERE RzdObjNr = " & objNr & " AND RzdBeNr = " & beNr & " AND RzdBnNr = " & bnNr _
                                & " AND RzdAbgeschlossen = 0 ")

        End Using
    End Sub
    ''' <summary>
    ''' Ermittelt für Bestandnehmer aus den vorhandenen Daten den Stand der Ratenzahlung
    ''' Verwendet GetBnBuDaten
    ''' </summary>
    ''' <param name="objNr">ObjektNummer</param>
    ''' <param name="beNr">BestandeinheitNummer</param>
    ''' <param name="bnNr">BestandnehmerNummer</param>
    ''' <param name="mdbPfad">DatenbankPfad</param>
    ''' <returns>Detailrückstand
    ''' 0 =  Fehler oder kein Rückstand 
    ''' oder: Rückstand aus Ratenzahlung Übertrag &lt; als Rückstand im Zeitraum der Ratenvereinbarung reduziert um Zahlungen aus der Ratenzahlung</returns>
    ''' <remarks></remarks>
    Public Function LadeRückstandBn(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer, ByVal mdbPfad As String) As Decimal
        Dim buDaten As DataTable
        ' GetBnBuDaten returns the rows ordered by BbDatum. The loop below relies on that order
        ' both for the one-time conversion and for reading the last row as the latest booking.
        buDaten = Me.GetBnBuDaten(objNr, beNr, bnNr, mdbPfad)
        If buDaten Is Nothing Then
            Return 0
        End If
        Dim strSteuer As String = "Bb"
        Dim Soll As Decimal
        Dim Haben As Decimal
        ' Set once the first booking after the changeover cutoff is reached. It makes sure the
        ' running balance is divided only once.
        Dim uebertragWertUmgerechnet As Boolean = False
        Dim rzGesamtRückstand As Decimal
        Dim rzGesamtIstZahlung As Decimal
        Dim resRückstand As Decimal
        Try
            For i As Integer = 0 To buDaten.Rows.Count - 1
                If Not uebertragWertUmgerechnet And buDaten.Rows(i).Item(strSteuer & "Datum") > DateValue("31.12.2001") Then
                    ' einmalige Umrechnung des Betragsübertrags in Euro
                    uebertragWertUmgerechnet = True
                    ' Example: debits before the cutoff totalling 1376.03 become a balance of 100
                    ' when the first later row is reached. Later rows then add their amounts
                    ' unconverted.
                    rzGesamtRückstand = rzGesamtRückstand / 13.7603
                End If

                ' Debit rows raise the balance and the debit total. All other rows count as
                ' credits, lowering the balance and raising the credit total.
                If buDaten.Rows(i).Item(strSteuer & "SH") = "S" Then
                    Soll = buDaten.Rows(i).Item(strSteuer & "Betrag")
                    ' A pre-cutoff amount is converted for the totals only when the latest booking
                    ' lies after the cutoff. If every booking predates it, the totals stay
                    ' unconverted.
                    If buDaten.Rows(i).Item(strSteuer & "Datum") < DateValue("01.01.2002") And buDaten.Rows(buDaten.Rows.Count - 1).Item(strSteuer & "Datum") > DateValue("01.01.2002") Then
                        rzGesamtIstZahlung = rzGesamtIstZahlung + Soll / 13.7603
                    Else
                        rzGesamtIstZahlung = rzGesamtIstZahlung + Soll
                    End If
                    Haben = 0
                    rzGesamtRückstand = rzGesamtRückstand + Soll
                Else
                    Haben = buDaten.Rows(i).Item(strSteuer & "Betrag")
                    If buDaten.Rows(i).Item(strSteuer & "Datum") < DateValue("01.01.2002") And buDaten.Rows(buDaten.Rows.Count - 1).Item(strSteuer & "Datum") > DateValue("01.01.2002") Then
                        resRückstand = resRückstand + Haben / 13.7603
                    Else
                        resRückstand = resRückstand + Haben
                    End If
                    Soll = 0
                    rzGesamtRückstand = rzGesamtRückstand - Haben
                End If
            Next
            ' Balances within one cent of zero are treated as settled and return 0.
            If rzGesamtRückstand > -0.01 And rzGesamtRückstand < 0.01 Then
                Return 0
            End If
            ' The balance is returned only while total credits stay below total debits. Example:
            ' debits 100 and 50 with a credit of 120 give 30; a credit of 160 gives 0.
            If resRückstand < rzGesamtIstZahlung Then
                Return rzGesamtRückstand
            Else
                ' keine Reduktion wenn weitere Zahlungen einlangen
                Return 0
            End If

        Catch ex As Exception
            err.ProgrammName = "quariRa, in LadeRückstandBn"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function
    Public Sub RatenvereinbarungAktivieren(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer, _
                                           ByVal mdbPfad As String, ByVal monatsStatus As Date)
        Using db As New hvwDBConNET() With {.pfad = mdbPfad}

            ' Open arrangements that start in the status month get RzdAktiviert = 1.
            db.abfrageAusführen("UPDATE RatenzahlungsDaten SET RzdAktiviert = 1 " _
                                & " WHERE RzdObjNr = " & objNr & " AND RzdBeNr = " & beNr & " AND RzdBnNr = " & bnNr _
                                & " AND RzdAbgeschlossen = 0 " _
                                & " AND (MONTH(RzdAbDatum) = " & monatsStatus.Month & " AND YEAR(RzdAbDatum) = " & monatsStatus.Year & ") ")
            ' DateAdd rolls across year boundaries, so for a January status month both the MONTH
            ' and the YEAR test point to December of the previous year.
            Dim vormonat As Date = DateAdd(DateInterval.Month, -1, monatsStatus)
            ' Open arrangements that started in the previous month and have zero capital or zero
            ' term get RzdAktiviert = 2. Other arrangements from that month keep their value.
            db.abfrageAusführen("UPDATE RatenzahlungsDaten SET RzdAktiviert = 2 " _
                                & " WHERE RzdObjNr = " & objNr & " AND RzdBeNr = " & beNr & " AND RzdBnNr = " & bnNr _
                                & " AND RzdAbgeschlossen = 0 " _
                                & " AND (RzdGesamtkapital = 0 " _
                                & " OR RzdLaufzeitInMonate = 0) " _
                                & " AND (MONTH(RzdAbDatum) = " & vormonat.Month & " AND YEAR(RzdAbDatum) = " & vormonat.Year & ") ")

        End Using
    End Sub

    ''' <summary>
    ''' ermittelt alle Buchungssätze eines Bestandnehmers
    ''' </summary>
    ''' <param name="objNr">ObjektNummer</param>
    ''' <param name="beNr">BestandeinheitNummer</param>
    ''' <param name="bnNr">BestandnehmerNummer</param>
    ''' <param name="mdbPfad">DatenbankPfad</param>
    ''' <returns>dataTable aller BestandnaehmerBuchungssätze (ursprüngliche LadeBnBu Funktion)</returns>
    ''' <remarks></remarks>
    Private Function GetBnBuDaten(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer, ByVal mdbPfad As String) As DataTable
        Dim ds As DataTable
        Try
            'SQL statement erzeugen
            Dim strSQL As String = "SELECT * FROM BestandnehmerBuchungen"
            Dim strWhere As String = " WHERE BbObjNr = " & objNr & " AND BbBeNr = " & beNr & " AND BbBnNr = " & bnNr

            Using db As New hvwDBConNET() With {.pfad = mdbPfad}
                ' Sorting by BbDatum is required by LadeRückstandBn. On an error the problem is
                ' reported through err and Nothing is returned, which LadeRückstandBn turns into
                ' 0.
                ds = db.abfrageAusführen(strSQL & strWhere & _
                                             " ORDER BY BbObjNr, BbBeNr, BbBnNr, BbDatum")
                Return ds
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBnRatenzahlung, in LadeRückstandBn"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    '''  stellt fest ob vormals eine adresse/Name einer auszuwählenden bestandeinheit zugeordnet war
    ''' </summary>
    ''' <param name="bnName">von getHistorischeBeName (subFunktion von bnNameFindenBeidenVermietern)</param>
    ''' <param name="adrNr">von getHistorischeBeName (subFunktion von bnNameFindenBeidenVermietern)</param>
    ''' <returns>Rückgabewert: True oder False</returns>
    ''' <remarks>verwendet AdressNummer oder Name (veraltet)
    ''' verwendet in: GetHistBeNameAusBNFiByAdrNr, bnNameFindenBeidenVermietern</remarks>
    Public Function IstLeerstand(ByVal bnName As String, ByVal adrNr As Integer, ByVal info As hvwZwInfo.hvwZwInfo) As Boolean
        ' A name containing "LEER", in any letter case, counts as vacant without any address
        ' lookup.
        If InStr(UCase(bnName), "LEER") <> 0 Then Return True
        ' Address number 0 also counts as vacant, so getAdressName is never called with 0.
        If adrNr = 0 Then Return True

        Dim Vermieter As String
        ' Otherwise the address name is fetched and tested for "LEER" in the same case-insensitive
        ' way.
        Vermieter = getAdressName(adrNr, info, False, True, False)
        Return Vermieter.ToUpper.Contains("LEER")
    End Function

    ''' <summary>
    ''' stellt fest ob es an der Beb. bereits SubBn gibt (bez in Func_Global)
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="auswMonStatus"></param>
    ''' <param name="periodeBisDatum"></param>
    ''' <returns>true wenn es mindestens eine halbvermietung an der Beb. gibt</returns>
    ''' <remarks></remarks>
    Public Function HatSubBn(ByVal objNr As Integer, ByVal beNr As Integer, ByVal auswMonStatus As Date, _
                                Optional ByVal periodeBisDatum As Date = #12:00:00 AM#) As Boolean
        Try
            ' The period end defaults to the last day of the status month. A periodeBisDatum later
            ' than Date.MinValue, which is the optional default, replaces it.
            Dim monatsEnde As Date = dhLastDayinMonth(auswMonStatus)
            If periodeBisDatum > Date.MinValue Then monatsEnde = periodeBisDatum
            Dim dsSubBns As DataTable

            Using db As New hvwDBConNET() With {.pfad = Info.HvDbPfadMand}
                ' A sub-tenant counts if they moved in on or before the status date and either
                ' move out on or after the period end, or have a move-out equal to the value built
                ' from CDate("00:00:00"). The database path comes from the class's Info, not from
                ' a parameter.
                dsSubBns = db.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten WHERE SubBnObjNr = " & objNr & " AND SubBnBeNr = " & beNr _
                                                & " AND SubBnBezugsDatum <= DATEVALUE('" & auswMonStatus & "')" _
                                                & " AND (SubBnAuszugsDatum >= DATEVALUE('" & monatsEnde & "')" _
                                                & " OR SubBnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "'))")
                If dsSubBns IsNot Nothing AndAlso dsSubBns.Rows.Count > 0 Then Return True

            End Using
            Return False
        Catch ex As Exception
            err.ProgrammName = "quariRa, in HatSubBn"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    Public Function GetSubBnsProVermieter(ByVal vermieterAdrNr As Integer, ByVal auswMonStatus As Date, _
                                        Optional ByVal periodeBisDatum As Date = #12:00:00 AM#) As DataTable
        Try
            Dim monatsEnde As Date = dhLastDayinMonth(auswMonStatus)
            If periodeBisDatum > Date.MinValue Then monatsEnde = periodeBisDatum
            Dim dsSubBns As DataTable

            Using db As New hvwDBConNET() With {.pfad = Info.HvDbPfadMand}
                ' Joins sub-tenants to the main tenants of the same object and unit, keeps only
                ' main tenants with this address number, and applies the same active-in-period
                ' test to both sides. Results are ordered by object, unit and sub-tenant number.
                dsSubBns = db.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten INNER JOIN BestandnehmerDaten ON (SubBestandnehmerDaten.SubBnBeNr = BestandnehmerDaten.BnBeNr) " & vbCrLf & _
                                                   "                 AND (SubBestandnehmerDaten.SubBnObjNr = BestandnehmerDaten.BnObjNr)" & vbCrLf & _
                                                   "                 WHERE BestandnehmerDaten.AdrNr = " & vermieterAdrNr & _
                                                   " AND (SubBnBezugsDatum <= DATEVALUE('" & auswMonStatus & "')" & _
                                                   " AND (SubBnAuszugsDatum >= DATEVALUE('" & monatsEnde & "')" & _
                                                   " OR SubBnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "'))) " & _
                                                   " AND (BnBezugsDatum <= DATEVALUE('" & auswMonStatus & "')" & _
                                                   " AND (BnAuszugsDatum >= DATEVALUE('" & monatsEnde & "')" & _
                                                   " OR BnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "'))) " & _
                                                   " ORDER BY SubBestandnehmerDaten.SubBnObjNr, SubBestandnehmerDaten.SubBnBeNr, SubBestandnehmerDaten.SubBnSubBnNr;")
                ' Empty results and errors both return Nothing; errors are also reported through
                ' err.
                If dsSubBns Is Nothing OrElse dsSubBns.Rows.Count = 0 Then Return Nothing
                Return dsSubBns
            End Using

        Catch ex As Exception
            err.ProgrammName = "quariRa, in GetSubBnsProVermieter"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Ermitteln ob für diesen User Tipps angezeigt werden sollen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TippsAnzeigen(ByVal userNummer As Integer) As Boolean
        ' Reads user setting 6 from the general database at Info.HvDbPfadAllg rather than from the
        ' mandant database.
        Using db As New hvwDBConNET() With {.pfad = Info.HvDbPfadAllg}
            Dim loginDs As System.Data.DataTable = db.abfrageAusführen("SELECT * FROM UserSettings WHERE UserNr = " & userNummer _
                                                                 & " AND UserEinstNr = 6;")

            ' A missing table, a missing row or a NULL value gives False; only a stored "1" gives
            ' True. The default is the opposite of QrCodeMitDrucken, which defaults to True.
            If loginDs IsNot Nothing AndAlso loginDs.Rows.Count <> 0 AndAlso Not loginDs.Rows(0).IsNull("UserEinstWert") Then
                Return loginDs.Rows(0).Item("UserEinstWert").ToString = "1"
            End If
            Return False

        End Using
    End Function

#End Region
End Class
