' Narrows a requested calculation window (StartDatum to EndeDatum) to the validity dates of an
' object, an optional BeNr and a position, and decides whether any of the window is left.
' KalkulationIstValid drives the check. SetVonDatumObj and SetBisDatumObj each combine dates from
' three tables, read through getObjData, getBeData and GetObjEntgPoData. Those cache the last
' query result in objData, beData and objEntgPoData and query again only when the cached rows
' belong to another key. The _abbrechen flag carries an inactive BeNr or a caught error back to
' KalkulationIstValid, which clears it first. Most lookup failures end in the fixed dates
' 30.12.1899 or 31.12.2099.
Imports System.Data.SqlClient
Imports hvwDbAccessor
Imports hvwAllgError
Imports quariRa
Imports hvwZwInfo
Imports hvwEventLogging


Public Class VoKalkDatum
    Private _dbMandant As DbAccessor
    Private Info As New hvwZwInfo.hvwZwInfo

    ''' <summary>
    ''' Cached query results: objData holds the ObjDaten row, beData the BestandseinheitsDaten row
    ''' and objEntgPoData every position of one object. Each stays until a lookup for another key
    ''' replaces it.
    ''' </summary>
    Private objData, beData, objEntgPoData As DataTable

    ''' <summary>
    ''' Set to True by SetVonDatumObj or SetBisDatumObj when the BeNr is inactive or an exception is
    ''' caught. KalkulationIstValid resets it before each run and returns False when it is set.
    ''' </summary>
    Private _abbrechen As Boolean = False

    ''' <summary>
    ''' Requested start. KalkulationIstValid overwrites it with the narrowed start, so StartDatum
    ''' then reads the effective start, and a second call begins from that narrowed value.
    ''' </summary>
    Private erwuenschterStart As DateTime
    Public Property StartDatum() As System.DateTime
        Get
            Return erwuenschterStart
        End Get
        Set(ByVal value As System.DateTime)
            erwuenschterStart = value
        End Set
    End Property

    ''' <summary>
    ''' Requested end. KalkulationIstValid lowers it in the same way, so EndeDatum reads the
    ''' effective end after a call.
    ''' </summary>
    Private erwuenschtesEnde As DateTime
    Public Property EndeDatum() As System.DateTime
        Get
            Return erwuenschtesEnde
        End Get
        Set(ByVal value As System.DateTime)
            erwuenschtesEnde = value
        End Set
    End Property

    ''' <summary>
    ''' This overload stores only the info object and leaves _dbMandant unset. If info is Nothing, a
    ''' message box appears and the default info object is kept.
    ''' </summary>
    Public Sub New(ByVal _info As hvwZwInfo.hvwZwInfo)

        If IsNothing(_info) = True Then
            MsgBox("Das Info Feld wurde mit NOTHING übergeben. Es wird definitiv zu Fehlern kommen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Info Feld NOTHING")
            Exit Sub
        Else
            Info = _info
            Connect()
        End If


    End Sub

    ''' <summary>
    ''' If either object is Nothing, a message box appears and the constructor returns before any
    ''' field is assigned, including both dates.
    ''' </summary>
    Public Sub New(ByVal _info As hvwZwInfo.hvwZwInfo,
                   ByVal dbAccess As hvwDbAccessor.DbAccessor,
                   ByVal vonDatum As DateTime, ByVal bisDatum As DateTime)

        If _info Is Nothing = True Then
            MsgBox("Das Info Feld wurde mit NOTHING übergeben. Es wird definitiv zu Fehlern kommen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Info Feld NOTHING")
            Exit Sub
        Else
            If dbAccess Is Nothing = True Then
                MsgBox("Das DbAccessor Objekt wurde als NOTHING übergeben. Es wird definitiv zu Fehlern kommen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "DbAccessor NOTHING")
                Exit Sub
            Else

                _dbMandant = dbAccess
                Info = _info
                Connect()
                erwuenschterStart = vonDatum
                erwuenschtesEnde = bisDatum
            End If
        End If

    End Sub

    Private Sub Connect()

    End Sub


    ''' <summary>
    ''' Example: window 01.01.2020 to 31.12.2020, object valid from 01.03.2020 with no end date, and
    ''' a position starting 01.01.2019. The start is raised to 01.03.2020, the end stays 31.12.2020
    ''' and the result is True.
    ''' </summary>
    Public Function KalkulationIstValid(ByVal objNr As Integer, ByVal beNr As Integer, ByVal poNr As Integer, ByVal bRollungJN As Boolean) As Boolean
        Dim bVorhVonDatum As DateTime
        Dim bVorhBisDatum As DateTime

        _abbrechen = False

        ' The start is settled first, because the end check below compares against the possibly
        ' raised erwuenschterStart.
        bVorhVonDatum = Me.SetVonDatumObj(objNr, beNr, poNr, erwuenschterStart)
        If _abbrechen = True Then
            Return False
        Else
            'Wenn der VON Datum des Vorhaben größer BIS Datum ist -> Abbruch der Vohaben-Kalkulation 
            If DateTime.Compare(bVorhVonDatum, erwuenschtesEnde) > 0 Then
                Return False
            Else
                'Wenn der VON Datum des Vorhaben größer VON Datum ist -> VON Datum Vorhaben für KALKULATION weiter unten ist aus alt Daten, KALKULATION erst ab positionDatenVon ausführen 
                If DateTime.Compare(bVorhVonDatum, erwuenschterStart) > 0 Then
                    erwuenschterStart = bVorhVonDatum
                End If
            End If
        End If

        bVorhBisDatum = Me.SetBisDatumObj(objNr, beNr, poNr, erwuenschtesEnde, bRollungJN)
        If _abbrechen = True Then
            Return False
        Else
            'Wenn der BIS Datum des Vorhaben kleiner VON Datum ist -> Abbruch der Vorhaben-Kalkulation 
            If DateTime.Compare(bVorhBisDatum, erwuenschterStart) < 0 Then
                Return False
            Else
                'Wenn der BIS Datum des Vorhaben kleiner PositionsBIS Datum ist -> BIS Datum Vorhaben für KALKULATION weiter oben ist in alt Daten, KALKULATION erst ab positionBis Datum ausführen
                If DateTime.Compare(bVorhBisDatum, erwuenschtesEnde) < 0 Then
                    erwuenschtesEnde = bVorhBisDatum
                End If
            End If
        End If


        ' Neither narrowing step compares the requested start with the requested end, so this
        ' catches a window whose start already lay after its end.
        If DateTime.Compare(erwuenschterStart, erwuenschtesEnde) > 0 Then
            Return False
        End If


        Return True
    End Function


#Region "Datum bzw-Status berechnung"

    ''' <summary>
    ''' A BeNr counts as inactive when no row is found, when BeArt equals 99, or when the lookup
    ''' throws. A DBNull BeArt counts as active.
    ''' </summary>
    Private Function IstBeInaktiv(ByVal objNr As Integer, ByVal beNr As Integer) As Boolean

        Try
            getBeData(objNr, beNr)

            If beData.Rows.Count = 0 Then
                Return True
            End If

            If IsDBNull(beData.Rows(0)("BeArt")) = True Then
                Return False
            Else
                If beData.Rows(0)("BeArt") = 99 Then
                    Return True
                End If
            End If

            Return False

        Catch ex As Exception
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Returns the later of vonDatum and the object, BeNr and position start dates. Example:
    ''' vonDatum 01.01.2020, object from 01.03.2020 and BeNr from 01.05.2020 gives 01.05.2020.
    ''' </summary>
    Public Function SetVonDatumObj(ByVal objNr As Integer,
                                       ByVal beNr As Integer,
                                       ByVal poNr As Integer,
                                       ByVal vonDatum As DateTime) As System.DateTime
        ' tmpDatum starts as DateTime.MinValue, so when beNr is 0 or less the BeNr step below
        ' never wins the comparison.
        Dim tmpDatum As New System.DateTime
        Dim vonDatumObj As DateTime

        ' Fallback returned for an inactive BeNr or a missing object row.
        vonDatumObj = CDate("30.12.1899")

        Try

            If beNr > 0 Then
                If (Me.IstBeInaktiv(objNr, beNr)) = True Then
                    _abbrechen = True
                    Return vonDatumObj
                End If
            End If


            getObjData(objNr)

            If objData.Rows.Count = 0 Then
                Return vonDatumObj
            End If


            ' A missing object start date returns the requested date at once and skips the BeNr
            ' and position dates.
            If IsDBNull(objData.Rows(0)("ObjGueltigAbDatum")) = True Then
                Return vonDatum
            Else
                If objData.Rows(0)("ObjGueltigAbDatum") <= vonDatum Then
                    vonDatumObj = vonDatum
                Else
                    vonDatumObj = CDate(objData.Rows(0)("ObjGueltigAbDatum"))
                End If
            End If

            If beNr > 0 Then
                tmpDatum = Me.SetVonDatumBe(objNr, beNr, vonDatumObj)
            End If


            If DateTime.Compare(tmpDatum, vonDatumObj) > 0 Then
                vonDatumObj = tmpDatum
            End If

            ' Position dates are consulted even when beNr is 0.
            tmpDatum = Me.SetVonDatumObjPoEntg(objNr, poNr, vonDatumObj)

            If DateTime.Compare(tmpDatum, vonDatumObj) > 0 Then
                vonDatumObj = tmpDatum
            End If


            Return vonDatumObj

        Catch ex As Exception
            ' Any exception aborts the calculation through the flag.
            _abbrechen = True

            Return CDate("30.12.1899")
        End Try

    End Function

    ''' <summary>
    ''' Returns the later of vonDatum and BeGueltigAbDatum. For a missing row or date it returns
    ''' 30.12.1899, so SetVonDatumObj keeps its own value unless that value lies before 30.12.1899.
    ''' </summary>
    Private Function SetVonDatumBe(ByVal objNr As Integer,
                                       ByVal beNr As Integer,
                                       ByVal vonDatum As DateTime) As System.DateTime
        Dim vonDatumBe As DateTime

        Try
            getBeData(objNr, beNr)

            If beData.Rows.Count = 0 Then
                Return CDate("30.12.1899")
            End If

            If IsDBNull(beData.Rows(0)("BeGueltigAbDatum")) = True Then
                Return CDate("30.12.1899")
            Else
                If beData.Rows(0)("BeGueltigAbDatum") <= vonDatum Then
                    Return vonDatum
                End If
            End If

            vonDatumBe = CDate(beData.Rows(0)("BeGueltigAbDatum"))

            Return vonDatumBe

        Catch ex As Exception
            Return CDate("30.12.1899")
        End Try

    End Function

    ''' <summary>
    ''' Takes the position row with the latest ObjPoAbDatum for poNr and returns the later of that
    ''' date and vonDatum. No matching row or a DBNull date gives 30.12.1899.
    ''' </summary>
    Private Function SetVonDatumObjPoEntg(ByVal objNr As Integer, ByVal poNr As Integer, ByVal vonDatum As DateTime) As System.DateTime
        Dim tmpDatumEntg As DateTime

        Try
            GetObjEntgPoData(objNr)

            If objData.Rows.Count = 0 Then
                Return CDate("30.12.1899")
            End If

            Dim filteredListe() As DataRow

            ' The filter is built from the integer poNr. The DESC sort puts the newest period of
            ' the position first, and only that row is read.
            filteredListe = objEntgPoData.Select("ObjPoNr = " & poNr, "ObjPoAbDatum DESC")

            If filteredListe.Length = 0 Then
                Return CDate("30.12.1899")
            End If

            If IsDBNull(filteredListe(0)("ObjPoAbDatum")) = True Then
                Return CDate("30.12.1899")
            End If

            If filteredListe(0)("ObjPoAbDatum") <= vonDatum Then
                Return vonDatum
            End If

            tmpDatumEntg = CDate(filteredListe(0)("ObjPoAbDatum"))

            Return tmpDatumEntg

        Catch ex As Exception
            Return CDate("30.12.1899")
        End Try

    End Function

    ''' <summary>
    ''' Counterpart of SetVonDatumObj for the end. It returns the earlier of bisDatum, the object
    ''' end and the position end. bRollungJN shifts the object comparison by one month.
    ''' </summary>
    Public Function SetBisDatumObj(ByVal objNr As Integer,
                                       ByVal beNr As Integer,
                                       ByVal poNr As Integer,
                                       ByVal bisDatum As DateTime,
                                       ByVal bRollungJN As Boolean) As DateTime
        Dim tmpDatum As New System.DateTime
        Dim bisDatumObj As DateTime

        ' Fallback for an inactive BeNr or a missing object row. On this side the BeNr has no end
        ' date of its own.
        bisDatumObj = CDate("31.12.2099")

        Try

            If beNr > 0 Then
                If (Me.IstBeInaktiv(objNr, beNr)) = True Then
                    _abbrechen = True
                    Return bisDatumObj
                End If
            End If
            getObjData(objNr)

            If objData.Rows.Count = 0 Then
                Return bisDatumObj
            End If

            ' No object end date means no limit, and the position end is then not consulted
            ' either.
            If IsDBNull(objData.Rows(0)("ObjGueltigBisDatum")) = True Then
                Return bisDatum
            End If

            Dim hFunk As New quariRa.quariRa

            ' With rollover the object must reach at least one month past bisDatum to leave it
            ' unchanged. Example: bisDatum 31.12.2020 with object end 15.01.2021 falls short of
            ' 31.01.2021, so the object end is used.
            If bRollungJN = True Then
                If objData.Rows(0)("ObjGueltigBisDatum") >= DateAdd(DateInterval.Month, 1, bisDatum) Then
                    Return bisDatum
                End If
            Else
                If objData.Rows(0)("ObjGueltigBisDatum") >= bisDatum Then
                    Return bisDatum
                End If
            End If


            ' The object end goes through quariRa's dhLastDayinMonth. With rollover the result
            ' moves back one month, e.g. 31.01.2021 becomes 31.12.2020.
            bisDatumObj = hFunk.dhLastDayinMonth(CDate(objData.Rows(0)("ObjGueltigBisDatum")))

            If bRollungJN = True Then
                bisDatumObj = DateAdd(DateInterval.Month, -1, bisDatumObj)
            End If


            ' The position end is compared with the original bisDatum, not with bisDatumObj, and
            ' the earlier of the two results is kept.
            tmpDatum = Me.SetBisDatumObjPoEntg(objNr, poNr, bisDatum)

            If DateTime.Compare(tmpDatum, bisDatumObj) < 0 Then
                bisDatumObj = tmpDatum
            End If

            Return bisDatumObj

        Catch ex As Exception
            _abbrechen = True

            ' Together with _abbrechen, this early date makes KalkulationIstValid return False.
            Return CDate("30.12.1899")
        End Try

    End Function

    ''' <summary>
    ''' Reads ObjPoBisDatum of the same newest-start row that SetVonDatumObjPoEntg uses. A DBNull
    ''' end returns 31.12.2099, which never lowers the end. A missing row returns 30.12.1899, which
    ''' SetBisDatumObj then keeps as the earlier date, usually putting the end before the start.
    ''' </summary>
    Private Function SetBisDatumObjPoEntg(ByVal objNr As Integer, ByVal poNr As Integer, ByVal bisDatum As DateTime) As DateTime
        Dim tmpDatumEntg As DateTime

        Try
            GetObjEntgPoData(objNr)

            If objData.Rows.Count = 0 Then
                Return CDate("30.12.1899")
            End If

            Dim filteredListe() As DataRow

            filteredListe = objEntgPoData.Select("ObjPoNr = " & poNr, "ObjPoAbDatum DESC")

            If filteredListe.Length = 0 Then
                Return CDate("30.12.1899")
            End If


            If IsDBNull(filteredListe(0)("ObjPoBisDatum")) = True Then
                Return CDate("31.12.2099")
            End If

            If filteredListe(0)("ObjPoBisDatum") >= bisDatum Then
                Return bisDatum
            End If

            tmpDatumEntg = CDate(filteredListe(0)("ObjPoBisDatum"))

            Return tmpDatumEntg

        Catch ex As Exception
            Return CDate("30.12.1899")
        End Try

    End Function

#End Region


    ''' <summary>
    ''' A failed query only shows the message and clears objData.
    ''' </summary>
    Private Sub ObjSelect(ByVal objNr As Integer)
        Dim sql As String
        Try
            sql = "SELECT ObjNummer, ObjGueltigAbDatum, ObjGueltigBisDatum  " &
                "FROM ObjDaten " &
                "WHERE ObjNummer = " & objNr
            objData = _dbMandant.GetDatenAsDataTable(sql)
        Catch ex As Exception
            objData = Nothing
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' On failure only a message is shown, and beData keeps its previous rows.
    ''' </summary>
    Private Sub BeSelect(ByVal objNr As Integer, ByVal beNr As Integer)
        Dim sql As String
        Try
            sql = "SELECT BeObjNr, BeBeNr, BeArt, BeGueltigAbDatum " &
                    "FROM BestandseinheitsDaten  " &
                    "WHERE BeObjNr = " & objNr & " AND BeBeNr = " & beNr
            beData = _dbMandant.GetDatenAsDataTable(sql)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every position of the object in one query. The position methods then filter by
    ''' position number in memory.
    ''' </summary>
    Private Sub ObjEntgPoSelect(ByVal objNr As Integer)
        Dim sql As String
        Try

            sql = "SELECT ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum " &
                "FROM ObjEntgPoDaten  " &
                "WHERE ObjPoObjNr = " & objNr & " " &
                "ORDER BY ObjPoNr;"
            objEntgPoData = _dbMandant.GetDatenAsDataTable(sql)


        Catch ex As Exception
            objEntgPoData = Nothing
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Queries again when there is no cache, the cache is empty, or its first row is for another
    ''' object; otherwise the cached row is reused. An empty result is therefore queried again on
    ''' every call.
    ''' </summary>
    Private Sub getObjData(ByVal objNr As Integer)

        If IsNothing(objData) = True Then
            ObjSelect(objNr)
            Exit Sub
        Else
            If objData.Rows.Count = 0 Then
                ObjSelect(objNr)
                Exit Sub
            Else
                If objData.Rows(0)("ObjNummer") <> objNr Then
                    ObjSelect(objNr)
                    Exit Sub
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same caching rule as getObjData, except that both objNr and beNr must match the cached row.
    ''' </summary>
    Private Sub getBeData(ByVal objNr As Integer, ByVal beNr As Integer)

        If IsNothing(beData) = True Then
            BeSelect(objNr, beNr)
            Exit Sub
        Else
            If beData.Rows.Count = 0 Then
                BeSelect(objNr, beNr)
                Exit Sub
            Else
                If beData.Rows(0)("BeObjNr") <> objNr Or beData.Rows(0)("BeBeNr") <> beNr Then
                    BeSelect(objNr, beNr)
                    Exit Sub
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same caching rule, keyed on the object number alone, since the table holds all of the
    ''' object's positions.
    ''' </summary>
    Private Sub GetObjEntgPoData(ByVal objNr As Integer)

        If IsNothing(objEntgPoData) = True Then
            ObjEntgPoSelect(objNr)
            Exit Sub
        Else
            If objEntgPoData.Rows.Count = 0 Then
                ObjEntgPoSelect(objNr)
                Exit Sub
            Else
                If objEntgPoData.Rows(0)("ObjPoObjNr") <> objNr Then
                    ObjEntgPoSelect(objNr)
                    Exit Sub
                End If
            End If
        End If

    End Sub

    Public Sub Destroy()

    End Sub

End Class
